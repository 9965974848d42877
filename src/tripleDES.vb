Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Triple DES with the project's own key and IV. The result is written as hexadecimal, so it
''' can go into a URL query unencoded, and Decrypt takes that same form back.
''' </summary>
Public Class tripleDES
    Private ReadOnly key As Byte() = {28, 15, 135, 114, 29, 245, 56, 74, 233, 104, 243, 164, 244, 52, 154, 137, 139, 215, 98, 98, 154, 8, 208, 223}
    Private ReadOnly iv As Byte() = {178, 202, 92, 183, 14, 126, 62, 147}

    Public Function Encrypt(ByVal plainText As String) As String
        Using des As New TripleDESCryptoServiceProvider
            Dim data As Byte() = Encoding.UTF8.GetBytes(plainText)
            Dim cipher As Byte() = des.CreateEncryptor(key, iv).TransformFinalBlock(data, 0, data.Length)
            Return BitConverter.ToString(cipher).Replace("-", "")
        End Using
    End Function

    Public Function Decrypt(ByVal cipherText As String) As String
        Dim cipher(cipherText.Length \ 2 - 1) As Byte
        For i As Integer = 0 To cipher.Length - 1
            cipher(i) = Convert.ToByte(cipherText.Substring(i * 2, 2), 16)
        Next
        Using des As New TripleDESCryptoServiceProvider
            Return Encoding.UTF8.GetString(des.CreateDecryptor(key, iv).TransformFinalBlock(cipher, 0, cipher.Length))
        End Using
    End Function
End Class
