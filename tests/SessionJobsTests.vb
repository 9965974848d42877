Imports System.IO
Imports Xunit

' Settings, login on open, work offline, print, help and download reports.
Public Class SessionJobsTests
    ''' <summary>
    ''' This is in the same yyyyMMdd form as the day files the program writes, so it can build the
    ''' expected names such as Golf/&lt;today&gt;.xml.
    ''' </summary>
    Private ReadOnly today As String = Date.Today.ToString("yyyyMMdd")

    <Fact>
    Public Sub SettingsLoadSaveEveryKeyAndMoveTheArchive()
        Using site As New SiteStandIn
            Dim oldBackups As String = Path.Combine(NewFolder(), "Archive")
            Directory.CreateDirectory(oldBackups)
            System.IO.File.WriteAllText(Path.Combine(oldBackups, "notes.txt"), "kept")
            ' Nothing removes ImportTodayPOS and CustomExportType from the file, so the dialog
            ' must cope with missing keys. The 28 asserted below is the full Configure set of 28,
            ' which means saving writes both keys back.
            Dim file As String = Configure(site, oldBackups, "enablePOSHeader", "-1", "ImportTodayPOS", Nothing, "CustomExportType", Nothing)
            Dim form = StartMainForm()
            Dim newBackups As String = Path.Combine(NewFolder(), "Moved")
            Dim loaded As New List(Of Object)
            Dim browsed As New List(Of String)
            Dim shown As New List(Of String)
            ' Click on settingsBtn returns only after the modal dialog closes, so the Settings
            ' watch acts from inside that dialog's own message loop. The message watch answers any
            ' box that appears meanwhile.
            Using answers As Watch = Messages(shown), settingsWatch As New Watch("Settings",
                Sub(dialog)
                    ' The expected values are site.Url, "clubadmin", True because golf is "-1",
                    ' True because enablePOSHeader is "-1", and False because enablePOSDetail is
                    ' "0".
                    loaded.AddRange({Ctl(Of TextBox)(dialog, "url").Text, Ctl(Of TextBox)(dialog, "userID").Text, Ctl(Of CheckBox)(dialog, "chkGolf").Checked,
                                     Ctl(Of TextBox)(dialog, "txtPOSHeader").Enabled, Ctl(Of TextBox)(dialog, "txtPOSDetail").Enabled})
                    Click(Ctl(Of CheckBox)(dialog, "chkPOSDetail"))
                    ' Ticking the POS detail box is expected to enable its text box, which adds
                    ' the final True in the expected list.
                    loaded.Add(Ctl(Of TextBox)(dialog, "txtPOSDetail").Enabled)
                    ' The path box is cleared, and the folder is made and chosen in the dialog.
                    Ctl(Of TextBox)(dialog, "backups").Text = ""
                    ' This inner watch runs inside the Browse click's modal loop. It makes the
                    ' folder, puts it into the dialog's fbd component and closes the chooser with
                    ' OK.
                    Using New Watch("DialogForm",
                        Sub(folders)
                            browsed.Add(folders.Text)
                            Directory.CreateDirectory(newBackups)
                            Ctl(Of FolderBrowserDialog)(dialog, "fbd").SelectedPath = newBackups
                            folders.DialogResult = DialogResult.OK
                        End Sub)
                        Click(Ctl(Of Button)(dialog, "Browse"))
                    End Using
                    Click(Ctl(Of Button)(dialog, "saveBtn"))
                End Sub)
                Click(Ctl(Of Button)(form, "settingsBtn"))
            End Using
            ' The save must finish without any message box.
            Assert.Empty(shown)
            Assert.Equal({site.Url, "clubadmin", True, True, False, True}, loaded)
            Assert.Single(browsed)
            Assert.Equal(newBackups, Setting(file, "Backups"))
            Assert.Equal("-1", Setting(file, "enablePOSDetail"))
            ' The "-1" that was loaded comes back as "True", so this key is saved as a Boolean's
            ' text.
            Assert.Equal("True", Setting(file, "WebKitEnabled"))
            Assert.Equal("0", Setting(file, "reservations"))
            ' ImportTodayPOS was absent when the dialog opened and is saved as "0".
            Assert.Equal("0", Setting(file, "ImportTodayPOS"))
            Assert.Equal(28, XDocument.Load(file).Root.Elements().Count())
            ' The archive moved, and the main window works from the new folder.
            Assert.False(Directory.Exists(oldBackups))
            ' The moved folder keeps the unrelated notes.txt next to the day file and roster that
            ' the start-up wrote. Files lowers the case, so "Golf" is compared as "golf".
            Assert.Equal({"golf/" & today & ".xml", "golf/roster.xml", "notes.txt"}, Files(newBackups))
            Assert.Equal(newBackups, Field(form, "Backups"))

            ' Cancel closes without writing, also on a file of an older version that lacks the login switch.
            Dim older As XDocument = XDocument.Load(file)
            ' Dropping ReqLogin makes the file look like one written before that key existed.
            older.Root.Element("ReqLogin").Remove()
            older.Save(file)
            Using New Watch("Settings",
                Sub(dialog)
                    ' This URL would reach the file if Cancel saved anything; the unchanged URL
                    ' asserted after the click proves it did not.
                    Ctl(Of TextBox)(dialog, "url").Text = "http://elsewhere.example"
                    Click(Ctl(Of Button)(dialog, "cancelbtn"))
                End Sub)
                Click(Ctl(Of Button)(form, "settingsBtn"))
            End Using
            Assert.Equal(site.Url, Setting(file, "URL"))
            Finish(form)
        End Using
    End Sub

    <Fact>
    Public Sub LoginOnOpenStartsTheSessionWithTheTypedAccount()
        Using site As New SiteStandIn
            Dim backups As String = NewFolder()
            ' The stored account "office"/"stored" does not match the site's account, so only the
            ' typed "clubadmin"/"fairway" can pass the site's token check. A golf day file holding
            ' <Module>Golf</Module> therefore proves the typed account was used.
            Configure(site, backups, "ReqLogin", "-1", "userID", "office", "password", "stored")
            Dim form = StartMainForm()
            ' The main window stays disabled while the Login window is open.
            Assert.False(form.Enabled)
            Dim login = Application.OpenForms.OfType(Of Global.NetcaddyOffline.Login)().Single()
            Ctl(Of TextBox)(login, "userID").Text = "clubadmin"
            Ctl(Of TextBox)(login, "password").Text = "fairway"
            Click(Ctl(Of Button)(login, "okBtn"))
            Assert.True(form.Enabled)
            Assert.False(login.Visible)
            Assert.False(Ctl(Of Button)(form, "settingsBtn").Enabled)
            ' Only the typed account can fetch the day from the site.
            Assert.Contains("<Module>Golf</Module>", System.IO.File.ReadAllText(Path.Combine(backups, "Golf", today & ".xml")))
            Finish(form)

            ' Leaving the Login window without OK ends the program.
            form = StartMainForm()
            ' Login_FormClosed sees that OK was never pressed, enables the main window and closes
            ' it. The main window is then expected to be disposed.
            Application.OpenForms.OfType(Of Global.NetcaddyOffline.Login)().Single().Close()
            Pump()
            Assert.True(form.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub WorkOfflineDownloadsNothingAndKeepsToTheBackups()
        Using site As New SiteStandIn
            Dim backups As String = NewFolder()
            Directory.CreateDirectory(Path.Combine(backups, "Golf"))
            ' This cached day stands in the backups before start-up. Working offline, the viewer
            ' must show it instead of fetching the day.
            System.IO.File.WriteAllText(Path.Combine(backups, "Golf", today & ".xml"), "<?xml version=""1.0"" ?><Netcaddy><Date>cached</Date></Netcaddy>")
            ' The program's temp folder sits beside settings.xml under the new settings home.
            Dim temp As String = Path.Combine(Path.GetDirectoryName(Configure(site, backups, "WorkOffline", "-1", "enablePOSHeader", "-1")), "temp")
            Dim shown As New List(Of String)
            Using Messages(shown)
                Dim form = StartMainForm()
                Assert.Contains("<Date>cached</Date>", System.IO.File.ReadAllText(Path.Combine(temp, "viewFile.xml")))
                ' DocumentCompleted never fires here, so the viewer-ready step is run by hand
                ' before the next navigation.
                ViewerLoaded(form)
                Click(Ctl(Of Button)(form, "bkCalBtn"))
                ' Offline there is no file for the previous day, so the view gets an empty
                ' Netcaddy document. That document is also written to the backups, as the file
                ' list below shows.
                Assert.EndsWith("<Netcaddy></Netcaddy>", System.IO.File.ReadAllText(Path.Combine(temp, "viewFile.xml")))

                Click(Ctl(Of Button)(form, "dashBoard"))
                ' The offline dashboard click shows the one expected message and leaves the
                ' dashboard set to "backup".
                Assert.Equal("backup", Field(form, "dashBackSelected"))
                ' OnTick is invoked directly rather than waiting for the interval. The backup runs
                ' on the thread kept in getXMLThread, which is awaited for up to 60 seconds.
                Run(Ctl(Of Timer)(form, "backupTimer"), "OnTick", EventArgs.Empty)
                Dim backup As Threading.Thread = Field(form, "getXMLThread")
                Assert.True(PumpUntil(Function() Not backup.IsAlive, 60000))
                Finish(form)
            End Using
            Assert.Equal({"Dashboard unavailable. Working offline."}, shown)
            ' Only the two golf day files exist, although enablePOSHeader is on, so an offline
            ' backup writes no POS files.
            Assert.Equal({"golf/" & Date.Today.AddDays(-1).ToString("yyyyMMdd") & ".xml", "golf/" & today & ".xml"}, Files(backups))
            ' Every site log line holds the request URL, so no line with "token=" means no account
            ' data ever went to the site.
            Assert.DoesNotContain(site.Requests(), Function(r) r.Contains("token="))
        End Using
    End Sub

    <Fact>
    Public Sub PrintOpensTheViewersPrintDialog()
        Using site As New SiteStandIn
            Configure(site, NewFolder())
            Dim form = StartMainForm()
            ' Mono's engine-less WebBrowser has no print dialog: it throws where the dialog would open.
            Dim noDialog = Assert.Throws(Of NotImplementedException)(Sub() Click(Ctl(Of Button)(form, "btnPrint")))
            Assert.Contains("WebBrowser.ShowPrintDialog", noDialog.StackTrace)
            Finish(form)
        End Using
    End Sub

    <Fact>
    Public Sub HelpAndDownloadReportsOpenTheSupportPages()
        Using site As New SiteStandIn
            Configure(site, NewFolder())
            Dim form = StartMainForm()
            ' The browser's first child is the read-only text box that Load fills, beginning with
            ' the address it was sent to.
            Dim browser As Control = Ctl(Of Control)(form, "dashboardBrowser")
            Click(Ctl(Of Button)(form, "help"))
            Assert.True(browser.Visible)
            Assert.StartsWith("http://support.brinodor.example/default.aspx?p=dynamicmodule&pageid=271468&", browser.Controls(0).Text)
            Click(Ctl(Of Button)(form, "getReports"))
            ' Help and reports open the same support page with different pageid values.
            Assert.StartsWith("http://support.brinodor.example/default.aspx?p=dynamicmodule&pageid=271467&", browser.Controls(0).Text)
            Finish(form)

            ' With WebKit off the viewer opens them.
            Configure(site, NewFolder(), "WebKitEnabled", "0")
            form = StartMainForm()
            Click(Ctl(Of Button)(form, "help"))
            Assert.True(Ctl(Of WebBrowser)(form, "xmlViewer").Visible)
            Assert.False(Ctl(Of Control)(form, "dashboardBrowser").Visible)
            Finish(form)
        End Using
    End Sub
End Class
