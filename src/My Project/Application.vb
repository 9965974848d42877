Namespace My
    ' The start: the VB application framework opens the main window. Mono shares no named mutex
    ' between processes, so the framework's single-instance setting keeps the program to one.
    Partial Friend Class MyApplication
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = True
        End Sub

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.NetcaddyOffline.NetcaddyOffline
        End Sub
    End Class
End Namespace
