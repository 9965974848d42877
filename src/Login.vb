Public Class Login
    Public parentFrm As NetcaddyOffline
    Private loggedIn As Boolean = False

    Private Sub okBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles okBtn.Click
        loggedIn = True
        parentFrm.reloginForm(userID.Text, password.Text)
        Me.Close()
    End Sub

    ' The main window stays disabled while this one is open, so leaving it without OK ends the program.
    ' Mono closes no disabled window, so it is enabled first.
    Private Sub Login_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        If Not loggedIn Then
            parentFrm.Enabled = True
            parentFrm.Close()
        End If
    End Sub
End Class
