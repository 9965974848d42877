Imports System.IO
Imports System.Net

''' <summary>
''' A passive-mode FTP session on the framework's FtpWebRequest: Login checks the account on the
''' server, DownloadFile fetches one file of the remote path.
''' </summary>
Public Class FTPState
    Public m_bLoggedIn As Boolean = False
    Private m_sHost As String
    Private m_sRemotePath As String
    Private m_credentials As NetworkCredential
    Private m_iPort As Integer
    Private m_bBinary As Boolean = True

    Public Sub New(ByVal host As String, ByVal remotePath As String, ByVal user As String, ByVal password As String, ByVal port As Integer)
        m_sHost = host
        ' Leading and trailing slashes are stripped here so that CreateRequest can join the path
        ' with exactly one slash. For example, "/backups/" is kept as "backups".
        m_sRemotePath = remotePath.Trim("/")
        m_credentials = New NetworkCredential(user, password)
        m_iPort = port
    End Sub

    Private Function CreateRequest(ByVal fileName As String, ByVal method As String) As FtpWebRequest
        Dim path As String = m_sRemotePath
        ' With an empty remote path, "" & "/" & "a.xml" gives "/a.xml", and TrimStart leaves
        ' "a.xml", so the URL never gets a double slash. An empty fileName addresses the remote
        ' path itself.
        If fileName <> "" Then path = (path & "/" & fileName).TrimStart("/")
        Dim request As FtpWebRequest = WebRequest.Create("ftp://" & m_sHost & ":" & m_iPort & "/" & path)
        request.Method = method
        request.Credentials = m_credentials
        request.UsePassive = True
        ' The mode is read each time a request is built, so SetBinaryMode affects only requests
        ' created after it.
        request.UseBinary = m_bBinary
        Return request
    End Function

    Public Function Login() As Boolean
        ' The working-directory command only proves that the account is accepted. A rejected login
        ' or an unreachable host makes GetResponse throw, so Login either returns True or
        ' propagates that exception.
        Using response As FtpWebResponse = CreateRequest("", WebRequestMethods.Ftp.PrintWorkingDirectory).GetResponse()
            m_bLoggedIn = True
        End Using
        Return m_bLoggedIn
    End Function

    Public Sub SetBinaryMode(ByVal binary As Boolean)
        m_bBinary = binary
    End Sub

    Public Sub DownloadFile(ByVal remoteFile As String, ByVal localFile As String, ByVal [resume] As Boolean)
        Dim request As FtpWebRequest = CreateRequest(remoteFile, WebRequestMethods.Ftp.DownloadFile)
        Dim mode As FileMode = FileMode.Create
        If [resume] AndAlso File.Exists(localFile) Then
            ' On resume, the offset is the local length, so the server starts sending at that
            ' byte. For example, a 4096-byte partial file asks for byte 4096 onward, and the rest
            ' is appended.
            request.ContentOffset = New FileInfo(localFile).Length
            mode = FileMode.Append
        End If
        ' Without resume, or when no local file exists, FileMode.Create truncates, so a partial
        ' earlier file is overwritten.
        Using response As FtpWebResponse = request.GetResponse(), remote As Stream = response.GetResponseStream(), local As New FileStream(localFile, mode)
            remote.CopyTo(local)
        End Using
    End Sub

    Public Sub CloseConnection()
        ' Only the flag is reset. Each call builds its own FtpWebRequest, so no connection object
        ' is kept between calls to close.
        m_bLoggedIn = False
    End Sub
End Class
