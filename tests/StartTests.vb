Imports System.IO
Imports Xunit

Public Class StartTests

    <Fact>
    Public Sub TokensRoundTripAndStayUrlSafe()
        ' Encryption and decryption go through the same instance, so any key it holds stays the
        ' same for the round trip.
        Dim crypt As New Global.NetcaddyOffline.tripleDES
        ' The payload mixes characters that URLs treat specially (space, plus, slash, equals,
        ' question mark, ampersand, percent) to check they survive encryption unchanged.
        Dim payload As String = "siteid=1234&date=12%2f15%2f2026&id=club admin&pw=p+w/=?&ip=127.0.0.1&ts=1"
        Dim token As String = crypt.Encrypt(payload)
        ' An uppercase hex token needs no escaping in a query string.
        Assert.Matches("^[0-9A-F]+$", token)
        Assert.Equal(payload, crypt.Decrypt(token))
    End Sub

    <Fact>
    Public Sub FirstStartSeedsSettingsAndOpensThem()
        Dim file As String = NewConfig()
        Dim shown As New List(Of String)
        Using Messages(shown)
            Dim form = StartMainForm()
            Try
                Assert.Equal("Netcaddy Pro", form.Text)
                Assert.Equal("http://www.brinodor.example", Setting(file, "URL"))
                Assert.Equal("-1", Setting(file, "Primary"))
                Assert.True(Directory.Exists(Setting(file, "Backups")))
                Assert.Contains(Application.OpenForms.Cast(Of Form)(), Function(f) f.Text = "Netcaddy Pro - Settings" AndAlso f.Visible)
                ' No proxy and no network here: the update page can't be read.
                Assert.Equal({"Unable to connect to the internet. Netcaddy Pro is working offline."}, shown)
            Finally
                ' Finally ensures the form is closed even when an assertion fails.
                Finish(form)
            End Try
        End Using

        ' A file of an older version lacks a switch: only what is missing is seeded, into the same file.
        Using site As New SiteStandIn
            file = Configure(site, NewFolder(), "dining", Nothing, "ImportTodayPOS", Nothing)
            Using Messages(shown)
                Finish(StartMainForm())
            End Using
            ' The URL and siteid already in the file are kept, while dining reads as "0" and
            ' ImportTodayPOS as empty.
            Assert.Equal({site.Url, "1234", "0", ""}, {"URL", "siteid", "dining", "ImportTodayPOS"}.Select(Function(key) Setting(file, key)))
        End Using
    End Sub

    <Fact>
    Public Sub OnlyOneInstanceRuns()
        Using site As New SiteStandIn
            Configure(site, NewFolder())
            Dim first As Process = StartProgram()
            ' A request naming AutoUpdate shows the first instance is running; the wait gives up
            ' after 30000 ms.
            Assert.True(PumpUntil(Function() site.Requests().Any(Function(r) r.Contains("AutoUpdate")), 30000))
            Assert.True(Ends(StartProgram()))
            ' With no wait, this checks that the first process is still alive after the second one
            ' exits.
            Assert.False(Ends(first, 0))
        End Using
    End Sub
End Class
