' Stand-in for CefSharp's ChromiumWebBrowser: the real control embeds Chromium, whose native
' libraries are Windows-only and not served here. This one shows the address it was sent to and
' the text of the page fetched from it (or the error), so the dashboard request can be seen.
Imports System.Net
Imports System.Windows.Forms

Namespace CefSharp.WinForms
    Public Class ChromiumWebBrowser
        Inherits Control

        Private ReadOnly page As New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both, .Dock = DockStyle.Fill}
        Private address As String

        Public Sub New(address As String)
            Controls.Add(page)
            If address <> "" Then Load(address)
        End Sub

        Public Sub Load(url As String)
            address = url
            page.Text = url
            Dim client As New WebClient
            AddHandler client.DownloadStringCompleted,
                Sub(sender, e)
                    ' Only the page last asked for is shown.
                    If url = address Then page.Text = url & vbCrLf & vbCrLf & If(e.Error Is Nothing, e.Result, e.Error.Message)
                    client.Dispose()
                End Sub
            client.DownloadStringAsync(New Uri(url))
        End Sub
    End Class
End Namespace
