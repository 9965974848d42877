Imports System.IO
Imports Xunit

' The jobs that talk to the site, run against the site stand-in of stubs/.
Public Class SiteJobsTests
    Private ReadOnly today As Date = Date.Today

    <Fact>
    Public Sub ModuleListsComeFromTheSiteAndAreCachedForOffline()
        Dim file As String
        Dim form As Global.NetcaddyOffline.NetcaddyOffline
        Using site As New SiteStandIn
            ' Turning on reservations and dining makes the start-up ask the site for those
            ' modules' lists.
            file = Configure(site, NewFolder(), "reservations", "-1", "dining", "-1")
            form = StartMainForm()
            Finish(form)
        End Using
        ' The site's lists are cached in settings as "name:id" pairs joined by commas, for example
        ' "Tennis Courts:11,Squash Courts:12".
        Assert.Equal("Tennis Courts:11,Squash Courts:12", Setting(file, "reservationModules"))
        Assert.Equal("Main Dining Room:21", Setting(file, "diningModules"))

        ' The site is gone: the next start lists the modules from the cache.
        Dim shown As New List(Of String)
        ' The site process has ended, so any error boxes raised while the lists fail to download
        ' are answered here.
        Using Messages(shown)
            form = StartMainForm()
        End Using
        ' Value is read late-bound on each ListItem, and all three modules are still listed from
        ' the cached settings.
        Assert.Equal({"Golf", "Reservations", "Dining"}, Ctl(Of ComboBox)(form, "type").Items.Cast(Of Object)().Select(Function(i) CStr(i.Value)))
        Ctl(Of ComboBox)(form, "type").SelectedIndex = 1
        ' Index 1 selects Reservations. The resource box then shows the cached names through
        ' ListItem.ToString, which returns Text.
        Assert.Equal({"Tennis Courts", "Squash Courts"}, Ctl(Of ComboBox)(form, "reservationType").Items.Cast(Of Object)().Select(Function(i) i.ToString()))
        Finish(form)
    End Sub

    <Fact>
    Public Sub ViewerShowsTheChosenDayWithTheChosenReport()
        Using site As New SiteStandIn
            Dim backups As String = NewFolder()
            Directory.CreateDirectory(Path.Combine(backups, "Golf"))
            For Each name As String In {"Default", "Tee Sheet"}
                ' Each .xsl file in the module folder becomes a report entry whose value is the
                ' file name.
                System.IO.File.WriteAllText(Path.Combine(backups, "Golf", name & ".xsl"), "<xsl/>")
            Next
            Dim temp As String = Path.Combine(Path.GetDirectoryName(Configure(site, backups)), "temp")
            Dim form = StartMainForm()
            ViewerLoaded(form)
            Dim report As ComboBox = Ctl(Of ComboBox)(form, "report")
            ' Picking the report rewrites viewFile.xml with that stylesheet named in its href, and
            ' copies the .xsl and the roster into temp.
            report.SelectedIndex = report.Items.Cast(Of Object)().ToList().FindIndex(Function(i) i.Value = "Tee Sheet.xsl")
            Dim view As String = System.IO.File.ReadAllText(Path.Combine(temp, "viewFile.xml"))
            Assert.Contains("href=""Tee Sheet.xsl""", view)
            ' The day's <Date> echoes the date the program sent in its token, in MM/dd/yyyy form.
            Assert.Contains("<Date>" & today.ToString("MM/dd/yyyy") & "</Date>", view)
            Assert.True(System.IO.File.Exists(Path.Combine(temp, "Tee Sheet.xsl")))
            Assert.Contains("Ann Baker", System.IO.File.ReadAllText(Path.Combine(temp, "roster.xml")))

            ViewerLoaded(form)
            Click(Ctl(Of Button)(form, "bkCalBtn"))
            ' The previous day is fetched from the site and saved under its yyyyMMdd name, and the
            ' view moves to it.
            Assert.Contains("<Date>" & today.AddDays(-1).ToString("MM/dd/yyyy") & "</Date>", System.IO.File.ReadAllText(Path.Combine(backups, "Golf", today.AddDays(-1).ToString("yyyyMMdd") & ".xml")))
            Assert.Contains(today.AddDays(-1).ToString("MM/dd/yyyy"), System.IO.File.ReadAllText(Path.Combine(temp, "viewFile.xml")))

            ' A day that can't be downloaded gets an empty Netcaddy document.
            site.Dispose()
            ViewerLoaded(form)
            ' Setting the picker's value loads that day. With no site, both the backup file and
            ' the view get the empty Netcaddy document.
            Ctl(Of DateTimePicker)(form, "datePicker").Value = today.AddDays(3)
            Assert.EndsWith("<Netcaddy></Netcaddy>", System.IO.File.ReadAllText(Path.Combine(backups, "Golf", today.AddDays(3).ToString("yyyyMMdd") & ".xml")))
            Assert.EndsWith("<Netcaddy></Netcaddy>", System.IO.File.ReadAllText(Path.Combine(temp, "viewFile.xml")))
            Finish(form)
        End Using
    End Sub

    <Fact>
    Public Sub DashboardShowsTheSitePageForTheTokenAndModule()
        Using site As New SiteStandIn
            Configure(site, NewFolder(), "reservations", "-1")
            Dim form = StartMainForm()
            ViewerLoaded(form)
            ' This is the browser's text box, which Load fills with the address and later with the
            ' fetched page or its error.
            Dim page As Control = Ctl(Of Control)(form, "dashboardBrowser").Controls(0)
            Click(Ctl(Of Button)(form, "dashBoard"))
            ' The page is fetched asynchronously by WebClient, so the test pumps until the text
            ' arrives. On failure, the page text becomes the assert's message.
            Assert.True(PumpUntil(Function() page.Text.Contains("Golf dashboard")), page.Text)
            Assert.Contains("/a_master/net/netcaddy/adminside/teesheetadmin/dashboard.aspx?token=", page.Text)
            Assert.Contains("User: clubadmin", page.Text)

            Ctl(Of ComboBox)(form, "type").SelectedIndex = 1
            Ctl(Of ComboBox)(form, "reservationType").SelectedIndex = 1
            ' Index 1 of each box selects Reservations, then Squash Courts with id 12. The site
            ' prints that id as the class and names the module from the request path.
            Assert.True(PumpUntil(Function() page.Text.Contains("Class: 12")), page.Text)
            Assert.Contains("Reservations dashboard", page.Text)
            Finish(form)
        End Using
    End Sub

    <Fact>
    Public Sub BackgroundBackupFetchesEveryModuleDayAndFile()
        Using site As New SiteStandIn
            Dim backups As String = NewFolder()
            ' These formats use every placeholder. For course 2, "South Course", on the previous
            ' day, the header becomes POS/Golf/H2_South Course_<MMddyy>.CLB.
            Configure(site, backups, "reservations", "-1", "dining", "-1", "enablePOSHeader", "-1", "enablePOSDetail", "-1", "enableCustomExport", "-1",
                      "POSHeaderFormat", backups & "\POS\##RES_TYPE##\H##COURSEID##_##COURSENAME##_##MM####DD####YY##.CLB",
                      "CustomExportFormat", backups & "\Export\##RES_TYPE##\##EXPORTTYPE##_##RESOURCETYPEID##_##RESOURCETYPENAME##_##YYYY####MM####DD##.TXT")
            Dim form = StartMainForm()
            ViewerLoaded(form)
            ' As under a debugger on Windows: a control touched off the window's thread throws.
            Control.CheckForIllegalCrossThreadCalls = True
            Dim shown As New List(Of String)
            ' Every status text is recorded, and the backup must report one starting with
            ' "Updated: ".
            AddHandler Ctl(Of Label)(form, "status").TextChanged, Sub(status, e) shown.Add(CType(status, Label).Text)
            Try
                Run(Ctl(Of Timer)(form, "backupTimer"), "OnTick", EventArgs.Empty)
                Dim backup As Threading.Thread = Field(form, "getXMLThread")
                Assert.True(PumpUntil(Function() Not backup.IsAlive, 60000))
                Assert.Contains(shown, Function(text) text.StartsWith("Updated: "))
            Finally
                Control.CheckForIllegalCrossThreadCalls = False
            End Try

            Dim expected As New List(Of String)
            ' Each of the three days, from yesterday to tomorrow, gives 8 files: 3 module day
            ' files, plus 5 exports for the dining room, the two golf courses and the two resource
            ' types.
            For Each day As Date In {today.AddDays(-1), today, today.AddDays(1)}
                expected.Add("golf/" & day.ToString("yyyyMMdd") & ".xml")
                expected.Add("reservations/" & day.ToString("yyyyMMdd") & ".xml")
                expected.Add("dining/" & day.ToString("yyyyMMdd") & ".xml")
                ' In these names ##EXPORTTYPE## and ##RES_TYPE## become the resource name with
                ' underscores. Golf keeps the course name's space, as in "north course".
                expected.Add("export/main_dining_room/main_dining_room_21_main_dining_room_" & day.ToString("yyyyMMdd") & ".txt")
                expected.Add("export/golf/golf_1_north course_" & day.ToString("yyyyMMdd") & ".txt")
                expected.Add("export/golf/golf_2_south course_" & day.ToString("yyyyMMdd") & ".txt")
                expected.Add("export/tennis_courts/tennis_courts_11_tennis_courts_" & day.ToString("yyyyMMdd") & ".txt")
                expected.Add("export/squash_courts/squash_courts_12_squash_courts_" & day.ToString("yyyyMMdd") & ".txt")
            Next
            Dim yesterday As Date = today.AddDays(-1)
            ' POS files cover only yesterday. Resource and dining headers have course id 0 and an
            ' empty course name ("h0__"), and no detail file is expected for dining. With the 3
            ' rosters, the total is 24 + 3 + 8 = 35 files.
            expected.AddRange({"golf/roster.xml", "reservations/roster.xml", "dining/roster.xml", "pos/dining/h0__" & yesterday.ToString("MMddyy") & ".clb",
                               "pos/golf/h1_north course_" & yesterday.ToString("MMddyy") & ".clb",
                               "pos/golf/h2_south course_" & yesterday.ToString("MMddyy") & ".clb",
                               "pos/tennis_courts/h0__" & yesterday.ToString("MMddyy") & ".clb",
                               "pos/squash_courts/h0__" & yesterday.ToString("MMddyy") & ".clb",
                               "pos/golf/d" & yesterday.ToString("MMdd") & ".clb",
                               "pos/tennis_courts/d" & yesterday.ToString("MMdd") & ".clb",
                               "pos/squash_courts/d" & yesterday.ToString("MMdd") & ".clb"})
            Assert.Equal(expected.OrderBy(Function(f) f), Files(backups))
            ' The site echoes the token's request type, date, module, class and course id, so this
            ' header shows no class and course 2.
            Assert.StartsWith("Headers," & yesterday.ToString("MM/dd/yyyy") & ",Golf,,2,", System.IO.File.ReadAllText(Path.Combine(backups, "POS", "Golf", "H2_South Course_" & yesterday.ToString("MMddyy") & ".CLB")))
            ' For tennis the class is the resource id 11.
            Assert.StartsWith("Details," & yesterday.ToString("MM/dd/yyyy") & ",Reservations,11,", System.IO.File.ReadAllText(Path.Combine(backups, "POS", "Tennis_Courts", "D" & yesterday.ToString("MMdd") & ".CLB")))
            Assert.StartsWith("Headers," & yesterday.ToString("MM/dd/yyyy") & ",Dining,,", System.IO.File.ReadAllText(Path.Combine(backups, "POS", "Dining", "H0__" & yesterday.ToString("MMddyy") & ".CLB")))
            Finish(form)
        End Using
    End Sub

    <Fact>
    Public Sub ScheduledRunDownloadsWithoutUpdateCheckAndExits()
        Using site As New SiteStandIn
            Dim backups As String = NewFolder()
            Configure(site, backups, "reservations", "-1")
            ' A /AUTO run must exit by itself within Ends' 60 seconds; otherwise Ends kills it and
            ' returns False.
            Assert.True(Ends(StartProgram("/AUTO")))
            ' The expected 8 files are golf and reservations for three days each (6), plus their
            ' two rosters.
            Assert.Equal(8, Files(backups).Length)
            Assert.Contains("reservations/" & today.AddDays(1).ToString("yyyyMMdd") & ".xml", Files(backups))
            ' The scheduled run must never request the update page.
            Assert.DoesNotContain(site.Requests(), Function(r) r.Contains("AutoUpdate"))

            ' A login error ends the scheduled run too, and clears the stored password.
            Dim file As String = Configure(site, NewFolder(), "password", "wrong")
            Assert.True(Ends(StartProgram("/AUTO")))
            Assert.Equal("", Setting(file, "password"))
        End Using

        ' No course list: a POS format that names the course gets no file, and the run goes on to the exports.
        Using site As New SiteStandIn(courses:=False)
            Dim backups As String = NewFolder()
            Configure(site, backups, "enablePOSHeader", "-1", "POSHeaderFormat", backups & "\H##COURSEID##.CLB", "enableCustomExport", "-1")
            Assert.True(Ends(StartProgram("/AUTO")))
            ' The default export format ##EXPORTTYPE##_##MM####DD## gives golf_<MMdd>.txt. This
            ' file shows the run went on past the missing POS header.
            Assert.Contains("export/golf/golf_" & today.ToString("MMdd") & ".txt", Files(backups))
        End Using
    End Sub

    <Fact>
    Public Sub UpdateCheckOffersOnlyANewerMajorVersion()
        ' With "3.0.0" the upgrade question is expected, and with "2.1.8", the default announced
        ' version, none is expected.
        For Each announced As String In {"3.0.0", "2.1.8"}
            Using site As New SiteStandIn(announced)
                Configure(site, NewFolder())
                Dim shown As New List(Of String)
                ' Answering No keeps the run from acting on the offered upgrade.
                Using Messages(shown, DialogResult.No)
                    Finish(StartMainForm())
                End Using
                ' The update page is requested in both cases; only the answer's version decides
                ' whether the question is shown.
                Assert.Contains(site.Requests(), Function(r) r.Contains("/sites/a_master/AutoUpdate/AutoUpdate.htm"))
                If announced.StartsWith("3") Then
                    Assert.Equal({"A new version of Netcaddy Pro is now available. Would you like to upgrade to the latest version of Netcaddy Pro?"}, shown)
                Else
                    Assert.Empty(shown)
                End If
            End Using
        Next
    End Sub

    <Fact>
    Public Sub LoginErrorClearsThePasswordAndWarnsOnce()
        Using site As New SiteStandIn
            ' The site answers "Login Error" for this password.
            Dim file As String = Configure(site, NewFolder(), "password", "wrong")
            Dim shown As New List(Of String)
            Using Messages(shown)
                Dim form = StartMainForm()
                ViewerLoaded(form)
                Click(Ctl(Of Button)(form, "btnRefresh"))
                Finish(form)
            End Using
            Assert.Equal("", Setting(file, "password"))
            ' Over the start-up and the refresh together, only one warning is shown.
            Assert.Single(shown)
            Assert.StartsWith("The user account settings need to be updated.", shown(0))
        End Using
    End Sub
End Class
