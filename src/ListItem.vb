''' <summary>
''' An entry of the combo boxes: they show its text, and the code reads its value.
''' </summary>
Public Class ListItem
    Public Text As String
    Public Value As String

    Public Sub New(ByVal text As String, ByVal value As String)
        Me.Text = text
        Me.Value = value
    End Sub

    Public Overrides Function ToString() As String
        Return Text
    End Function
End Class
