Imports System.IO
Imports System.Net
Imports System.Threading
Imports System.Text
Imports System.Web
Imports System.Xml
Imports CefSharp
Imports CefSharp.WinForms


''' <summary>
''' Keeps local copies of booking data fetched from a web server for golf, reservation and dining
''' modules, shows them through XSL reports in a browser control, and can also show the server's
''' dashboard pages. Settings live in an XML file in the roaming application-data folder, read and
''' written by ReadRegistry and WriteRegItem, and InitializeApplicationSettings copies them into the
''' fields. getLists then builds the type and module lists, and the selection handlers feed
''' dashBack, which raises loadXMLEvent or loadDashEvent depending on dashBackSelected. A timer
''' starts getLatestBackups on a worker thread to download a window of days plus optional POS and
''' custom export files. Those downloads share the WebClient in getPage and report progress through
''' currentAction, which marshals to the window's thread. When the last command-line argument is
''' /AUTO, the window runs one download pass and closes, and a named mutex closes any second window
''' at startup.
''' </summary>
Public Class NetcaddyOffline
    Private Const debug As Boolean = False

    ''' <summary>
    ''' Folder under the roaming application-data path where loadXML stages the stylesheet,
    ''' roster.xml and viewFile.xml that the viewer opens; set at the end of
    ''' InitializeApplicationSettings and created if missing.
    ''' </summary>
    Private tempFiles As String
    ''' <summary>
    ''' Root of the downloaded archive; each type gets a subfolder named after its list value (Golf,
    ''' Reservations, Dining) holding roster.xml, the .xsl reports and one yyyymmdd.xml per date.
    ''' </summary>
    Private Backups As String
    Private url As String
    Private userID As String
    Private password As String
    ''' <summary>
    ''' Credentials put into every request token; they equal the stored userID and password unless
    ''' login is required, in which case loadLogin clears them and reloginForm sets them from what
    ''' was entered.
    ''' </summary>
    Private runUserID As String
    Private runPassword As String
    ''' <summary>
    ''' Path patterns with ##TOKEN## placeholders that getPOSHeader, getPOSDetail and
    ''' getCustomExport expand into the file each download is written to.
    ''' </summary>
    Private POSHeaderFormat As String
    Private POSDetailFormat As String
    Private customExportFormat As String
    Private customExportType As String
    Private proxyDomain As String
    Private proxyUser As String
    Private proxyPassword As String
    Private proxyIP As String
    Private proxyPort As String
    Private siteid As Integer
    Private facid As Integer
    ''' <summary>
    ''' Half-width of the download window: getLatestBackups fetches from this many days back to this
    ''' many days ahead, so 7 means 15 dates per module.
    ''' </summary>
    Private futureDays As Integer
    Private golf As Boolean
    Private reservations As Boolean
    Private dining As Boolean
    ''' <summary>
    ''' Set in Load for an unattended start; in that mode a login error in getPage closes the window
    ''' and getLatestBackups skips reloading the view.
    ''' </summary>
    Private Auto As Boolean
    ''' <summary>
    ''' getLatestBackups downloads anything only when Auto or Primary is True; otherwise it just
    ''' rearms the timer and reloads the current view.
    ''' </summary>
    Private Primary As Boolean
    Private ReqLogin As Boolean
    Private enablePOSHeader As Boolean
    Private enablePOSDetail As Boolean
    Private enableCustExport As Boolean
    Private typeFolderPath As String
    ''' <summary>
    ''' View mode, either "backup" (local XML through a report) or "dashboard" (server page);
    ''' dashBack, the selection handlers and btnRefresh branch on it.
    ''' </summary>
    Private dashBackSelected As String = "backup"
    Private helpURL As String = "http://support.brinodor.example/default.aspx?p=dynamicmodule&pageid=271468&ns=true&nomp=true"
    Private downloadReportsURL As String = "http://support.brinodor.example/default.aspx?p=dynamicmodule&pageid=271467&ns=true&nomp=true"
    ''' <summary>
    ''' Held in a field so the mutex acquired in Load stays referenced while the window lives.
    ''' </summary>
    Private singleInstanceMutex As Mutex
    ''' <summary>
    ''' Update session details used by the FTP download methods; authenticateUpdate fills it from
    ''' the server reply and sets rsID to 0.
    ''' </summary>
    Public Structure sessionStruct
        Public rsID As Integer
        Public sessionID As Integer
        Public ftpUN As String
        Public ftpPW As String
        Public ftpPath As String
        Public ftpPort As String
        Public key As Byte()
        Public iv As Byte()
    End Structure

    ''' <summary>
    ''' Worker started by backupTimer_Tick to run getLatestBackups; each tick aborts the previous
    ''' worker before starting a new one.
    ''' </summary>
    Private getXMLThread As Thread
    Private actionThread As Thread
    ''' <summary>
    ''' Comma-separated 'label:value' entries, e.g. 'Tennis:3,Squash:4' gives list items Tennis with
    ''' value 3 and Squash with value 4; the value is what the server receives as the class.
    ''' getLists fills these from the server or the cached setting.
    ''' </summary>
    Private reservationsModulesStr As String
    Private diningModulesStr As String
    Private ipfull As String
    ''' <summary>
    ''' Once True, getXMLFile returns at once, getLatestBackups skips its downloads and dashBack
    ''' refuses the dashboard; it comes from settings, a failed update check, or a Nothing reply
    ''' seen in getXMLFile.
    ''' </summary>
    Private WorkOffline As Boolean
    Private IPVerify As Boolean
    ''' <summary>
    ''' 0 or 1 after InitializeApplicationSettings; it is added to the upper bound of the POS loop
    ''' in getLatestBackups, so 1 takes in today.
    ''' </summary>
    Private ImportTodayPOS As Integer
    ''' <summary>
    ''' False while the window is minimized (see NetcaddyOffline_Resize), which stops
    ''' getLatestBackups from reloading the view.
    ''' </summary>
    Private allowTimerRefresh As Boolean = True
    Private useWebkit As Boolean = True
    ''' <summary>
    ''' Limits the login-error message in getPage to one per load; reloadForm resets it.
    ''' </summary>
    Private pwWarningShown As Boolean = False
    ''' <summary>
    ''' Built on first use by getPage and reused for every later request, so the proxy settings in
    ''' effect at that first call are the ones it keeps.
    ''' </summary>
    Private bkgndWebClient As WebClient = Nothing
    Private updateUrl As String = ""
    ''' <summary>
    ''' Failure flag of the update steps; authenticateUpdate returns it and runUpdaterUpdate runs
    ''' each step only while it is False.
    ''' </summary>
    Private gotError As Boolean = False
    Private debugMe As Boolean = False
    Private SyncSession As sessionStruct

    ''' <summary>
    ''' Startup order matters: culture and the single-instance check come first, then settings, then
    ''' either one unattended download pass or the interactive view.
    ''' </summary>
    Private Sub NetcaddyOffline_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Process-wide protocol choice for outgoing requests, set before getPage makes its first
        ' one.
        System.Net.ServicePointManager.SecurityProtocol = SecurityProtocolType.Ssl3 Or SecurityProtocolType.Tls Or SecurityProtocolType.Tls11 Or SecurityProtocolType.Tls12
        ''instantiate the named mutex
        Dim mutexName As String = "5af95962-67bf-4138-bc5a-b0f986d8l995"
        Dim instanceExists As Boolean = True


        ' A fixed culture keeps the string-to-number and string-to-Boolean conversions of stored
        ' settings, and the date formatting, the same on every machine; backupTimer_Tick gives the
        ' worker thread the same culture.
        System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
        System.Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("en-US")

        Try
            ' Requests initial ownership; instanceExists receives True only if this call created
            ' the named mutex, so a second copy sees False. If the constructor throws,
            ' instanceExists keeps its initial True and startup goes on.
            singleInstanceMutex = New Mutex(True, mutexName, instanceExists)
        Catch
        End Try

        Try
            ' Another running copy already holds the name, so this window closes before reading
            ' any settings.
            If Not instanceExists Then
                Me.Close()
                Exit Sub
            End If
        Catch
            Me.Close()
        End Try


        VersionLabel.Text = "Version " & My.Application.Info.Version.ToString

        ' Must run before checkForUpdates and getLists, which download through getPage and need
        ' the site address and proxy fields that it fills.
        InitializeApplicationSettings()
        If checkForUpdates() Then
            Me.Close()
            Exit Sub
        ElseIf InStr(UCase(scheduled()), "/AUTO") > 0 Then
            Auto = True
            runUserID = userID
            runPassword = password
            ' Without a stored password the unattended run stops here, before any download.
            If password = "" Then Exit Sub
            ' getLists runs first so the module strings are set before getLatestBackups loops over
            ' them; the window closes after this single pass.
            getLists()
            getLatestBackups()
            Me.Close()
            Exit Sub
        End If

        ' With ReqLogin nothing is loaded yet: loadLogin clears the run credentials and disables
        ' this window, and reloginForm later sets them, enables it and loads the lists.
        If ReqLogin Then
            RaiseEvent loadLoginEvent()
        Else
            runUserID = userID
            runPassword = password
            getLists()
            primeViewer()
        End If

    End Sub

    ''' <summary>
    ''' Re-reads settings and rebuilds the lists and view; clearing pwWarningShown lets a login
    ''' error under the new credentials be reported again.
    ''' </summary>
    Public Sub reloadForm()
        pwWarningShown = False
        InitializeApplicationSettings()
        getLists()
        primeViewer()
    End Sub

    Public Sub reloginForm(ByVal un As String, ByVal pw As String)
        runUserID = un
        runPassword = pw
        Me.Enabled = True
        ' Settings stays available unless both the entered user and the entered password differ
        ' from the stored ones; matching either one keeps the button enabled.
        If runUserID <> userID And runPassword <> password Then
            settingsBtn.Enabled = False

        Else
            settingsBtn.Enabled = True
        End If

        getLists()
        primeViewer()
    End Sub

    ''' <summary>
    ''' Rebuilds the type list from the golf, reservations and dining switches. Module lists are
    ''' fetched from the server and cached in settings when the reply is non-blank; a blank reply,
    ''' as from a failed request, falls back to the last cached list. Selecting index 0 at the end
    ''' fires type_SelectedIndexChanged, which loads the first view.
    ''' </summary>
    Private Sub getLists()
        type.Items.Clear()
        If golf Then
            type.Items.Add(New ListItem("Netcaddy Golf", "Golf"))
        End If

        If reservations Then
            ' A reply that is blank after trimming is not cached, so a failed request never
            ' overwrites the last good list.
            Dim modulesUrl As String = url.TrimEnd("/", vbNullChar) & "/a_master/net/ResourceBookingMgr/backupXML/delivery.aspx?req=EnabledModules&siteid=" & siteid
            reservationsModulesStr = getPage(modulesUrl, "")
            If Trim(reservationsModulesStr) <> "" Then
                Try
                    WriteRegItem("reservationModules", reservationsModulesStr)
                Catch
                End Try

            End If

            Try
                If Trim(reservationsModulesStr) = "" Then reservationsModulesStr = ReadRegistry("reservationModules")
            Catch ex As Exception
            End Try

            reservationType.Items.Clear()
            If Trim(reservationsModulesStr) <> "" Then
                Dim modules As String() = Split(reservationsModulesStr, ",")
                For Each moduleEntry As String In modules
                    Try
                        ' An entry without a colon throws on index 1 and the empty Catch skips it;
                        ' e.g. 'Tennis:3,bad' adds only Tennis.
                        Dim moduleFields As String() = Split(moduleEntry, ":")
                        reservationType.Items.Add(New ListItem(moduleFields(0), moduleFields(1)))
                    Catch
                    End Try
                Next
                If reservationType.Items.Count > 0 Then
                    type.Items.Add(New ListItem("Netcaddy Reservations", "Reservations"))
                    reservationType.SelectedIndex = 0
                Else
                    ' When no entry parsed, the reservations switch is turned off until settings
                    ' are read again, which also stops getLatestBackups from fetching it.
                    reservations = False
                End If
            End If
        End If

        If dining Then
            Dim modulesUrl As String = url.TrimEnd("/", vbNullChar) & "/a_master/net/DiningBookingMgr/backupXML/delivery.aspx?req=EnabledModules&siteid=" & siteid
            diningModulesStr = getPage(modulesUrl, "")
            If Trim(diningModulesStr) <> "" Then
                Try
                    WriteRegItem("diningModules", diningModulesStr)
                Catch
                End Try

            End If

            Try
                If Trim(diningModulesStr) = "" Then diningModulesStr = ReadRegistry("diningModules")
            Catch ex As Exception
            End Try

            ' Dining fills the shared module list only when reservations left it empty;
            ' type_SelectedIndexChanged rebuilds the list for each type anyway.
            If reservationType.Items.Count <= 0 Then
                reservationType.Items.Clear()
                If Trim(diningModulesStr) <> "" Then
                    Dim modules As String() = Split(diningModulesStr, ",")
                    For Each moduleEntry As String In modules
                        Try
                            Dim moduleFields As String() = Split(moduleEntry, ":")
                            reservationType.Items.Add(New ListItem(moduleFields(0), moduleFields(1)))
                        Catch
                        End Try
                    Next
                End If
            End If

            ' Unlike reservations, dining is listed whenever its string is non-blank, even if no
            ' entry parsed.
            If Trim(diningModulesStr) <> "" Then
                type.Items.Add(New ListItem("Netcaddy Dining", "Dining"))
                reservationType.SelectedIndex = 0
            Else
                dining = False
            End If
        End If

        If type.Items.Count > 0 Then
            ' Items.Clear above reset the selection to -1, so this assignment changes it and fires
            ' type_SelectedIndexChanged.
            type.SelectedIndex = 0
        End If
    End Sub


    ''' <summary>
    ''' Points typeFolderPath at the chosen type's archive folder, lists its .xsl reports, rebuilds
    ''' the module list for that type and loads the view for the current mode.
    ''' </summary>
    Private Sub type_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles type.SelectedIndexChanged
        typeFolderPath = Backups.TrimEnd("\") & "\" & type.SelectedItem.value
        ' A folder created here has no reports yet, so the report list is left as it was;
        ' otherwise each .xsl becomes an item shown without its extension, e.g. 'Daily.xsl' is
        ' shown as Daily with the value 'Daily.xsl'.
        If Not Directory.Exists(typeFolderPath) Then
            Directory.CreateDirectory(typeFolderPath)
        Else
            report.Items.Clear()
            ' While the wait box reads as visible, loadXML ignores requests, including those
            ' raised by the report selection set below.
            waitBox.Visible = True
            For Each f As String In Directory.GetFiles(typeFolderPath, "*.xsl")
                report.Items.Add(New ListItem(Path.GetFileNameWithoutExtension(f), Path.GetFileName(f)))
            Next
            If report.Items.Count > 0 Then
                report.SelectedIndex = 0
            End If
            waitBox.Visible = False
        End If



        Select Case dashBackSelected
            Case "backup"
                ' The module list follows the chosen type: Reservations gets the reservation
                ' modules and any other type the dining ones; dashBack hides the list in backup
                ' mode.
                Select Case LCase(type.SelectedItem.value)
                    Case "reservations"
                        reservationType.Items.Clear()
                        If Trim(reservationsModulesStr).Length > 0 Then
                            Dim modules As String() = Split(reservationsModulesStr, ",")
                            For Each moduleEntry As String In modules
                                Try
                                    Dim moduleFields As String() = Split(moduleEntry, ":")
                                    reservationType.Items.Add(New ListItem(moduleFields(0), moduleFields(1)))
                                Catch
                                End Try
                            Next
                            reservationType.SelectedIndex = 0
                        End If

                    Case Else
                        reservationType.Items.Clear()
                        If Trim(diningModulesStr).Length > 0 Then
                            Dim modules As String() = Split(diningModulesStr, ",")
                            For Each moduleEntry As String In modules
                                Try
                                    Dim moduleFields As String() = Split(moduleEntry, ":")
                                    reservationType.Items.Add(New ListItem(moduleFields(0), moduleFields(1)))
                                Catch
                                End Try
                            Next
                            reservationType.SelectedIndex = 0
                        End If

                End Select
                RaiseEvent loadXMLEvent()
            Case "dashboard"
                Select Case LCase(type.SelectedItem.value)
                    Case "golf"
                        ' Golf has no modules, so the module selector is hidden.
                        reservationType.Visible = False
                    Case Else
                        Select Case LCase(type.SelectedItem.value)
                            Case "reservations"
                                reservationType.Items.Clear()
                                For Each moduleEntry As String In Split(reservationsModulesStr, ",")
                                    Try
                                        Dim moduleFields As String() = Split(moduleEntry, ":")
                                        reservationType.Items.Add(New ListItem(moduleFields(0), moduleFields(1)))
                                    Catch
                                    End Try
                                Next
                                reservationType.Visible = True
                                reservationType.SelectedIndex = 0
                            Case Else
                                reservationType.Items.Clear()
                                For Each moduleEntry As String In Split(diningModulesStr, ",")
                                    Try
                                        Dim moduleFields As String() = Split(moduleEntry, ":")
                                        reservationType.Items.Add(New ListItem(moduleFields(0), moduleFields(1)))
                                    Catch
                                    End Try
                                Next
                                reservationType.Visible = True
                                reservationType.SelectedIndex = 0
                        End Select
                End Select
                RaiseEvent loadDashEvent()
        End Select
        ' Last, so that the dashboard reads the new module's list, not the one before.
        dashBack()
    End Sub


    ''' <summary>
    ''' Report and date changes reapply the mode through dashBack, which raises its own load, and
    ''' then raise loadXMLEvent again.
    ''' </summary>
    Private Sub report_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles report.SelectedIndexChanged
        dashBack()
        RaiseEvent loadXMLEvent()
    End Sub

    Private Sub datePicker_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles datePicker.ValueChanged
        dashBack()
        RaiseEvent loadXMLEvent()
    End Sub

    Private Sub reservationType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles reservationType.SelectedIndexChanged
        ' Only a visible selector counts, so filling it while it is hidden (backup mode or Golf)
        ' doesn't trigger a load.
        If reservationType.Visible Then
            dashBack()
            Select Case dashBackSelected
                Case "backup"
                    RaiseEvent loadXMLEvent()
                Case "dashboard"
                    RaiseEvent loadDashEvent()
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Raising one of these runs its handler at once on the raising thread; the Handles clauses
    ''' below connect them to loadDash, loadXML, loadLogin and loadSettings.
    ''' </summary>
    Protected Event loadDashEvent()
    Protected Event loadXMLEvent()
    Protected Event loadLoginEvent()
    Protected Event loadSettingsEvent()
    ''' <summary>
    ''' Shows the selected date's archived XML through the selected report. The file is downloaded
    ''' only if absent, and a failed download leaves a placeholder with an empty root so the viewer
    ''' still opens. The text goes to viewFile.xml in tempFiles with the stylesheet and roster.xml
    ''' copied beside it, so relative references in the document resolve in that folder.
    ''' </summary>
    Private Sub loadXML() Handles Me.loadXMLEvent
        Try
            ' The wait box acts as a busy flag: a request that arrives while it reads as visible
            ' is dropped, and xmlViewer_DocumentCompleted or the Catch below hides it again.
            If Not waitBox.Visible Then
                waitBox.Visible = True
                waitBox.Refresh()
                ' Archive name is the date as yyyymmdd; e.g. month 3, day 5 ends in '0305.xml'.
                Dim xmlFile As String = typeFolderPath.TrimEnd("\") & "\" & formatStrDate(datePicker.Value) & ".xml"
                ' An existing file is shown as it is; only a missing one triggers getXMLFile, and
                ' the placeholder is written only when that returns False.
                If Not System.IO.File.Exists(xmlFile) AndAlso Not getXMLFile(datePicker.Value, type.SelectedItem.value) Then
                    Dim strmWriter As New StreamWriter(xmlFile, False)
                    strmWriter.Write("<?xml version=" & ControlChars.Quote & "1.0" & ControlChars.Quote & " encoding=" & ControlChars.Quote & "utf-8" & ControlChars.Quote & " ?><?xml-stylesheet type=" & ControlChars.Quote & "text/xsl" & ControlChars.Quote & " href=" & ControlChars.Quote & "Default.xsl" & ControlChars.Quote & " ?><Netcaddy></Netcaddy>")
                    strmWriter.Close()
                    waitBox.Visible = False
                    waitBox.Refresh()
                End If
                Dim strmReader As New StreamReader(xmlFile)
                Dim xmlRead As String = strmReader.ReadToEnd
                strmReader.Close()
                strmReader = Nothing
                If Not report.SelectedItem Is Nothing Then
                    ' Every 'Default.xsl' in the text becomes the selected report's file name, so
                    ' a document that names Default.xsl is rendered with the chosen stylesheet.
                    xmlRead = xmlRead.Replace("Default.xsl", report.SelectedItem.value)
                    ' Copies overwrite older ones in tempFiles; a missing source is simply not
                    ' copied.
                    If File.Exists(typeFolderPath.TrimEnd("\") & "\" & report.SelectedItem.value) Then File.Copy(typeFolderPath.TrimEnd("\") & "\" & report.SelectedItem.value, tempFiles.TrimEnd("\") & "\" & report.SelectedItem.value, True)
                    If File.Exists(typeFolderPath.TrimEnd("\") & "\roster.xml") Then File.Copy(typeFolderPath.TrimEnd("\") & "\roster.xml", tempFiles.TrimEnd("\") & "\" & "roster.xml", True)
                Else
                    If File.Exists(typeFolderPath.TrimEnd("\") & "\Default.xsl") Then File.Copy(typeFolderPath.TrimEnd("\") & "\Default.xsl", tempFiles.TrimEnd("\") & "\" & "Default.xsl", True)
                    If File.Exists(typeFolderPath.TrimEnd("\") & "\roster.xml") Then File.Copy(typeFolderPath.TrimEnd("\") & "\roster.xml", tempFiles.TrimEnd("\") & "\" & "roster.xml", True)
                End If

                ' viewFile.xml is rewritten on each load, so only one document is staged at a
                ' time.
                Dim strmwrite2 As New StreamWriter(tempFiles.TrimEnd("\") & "\viewFile.xml", False)
                strmwrite2.Write(xmlRead)
                xmlRead = Nothing
                strmwrite2.Close()

                xmlViewer.Visible = True
                dashboardBrowser.Visible = False

                xmlViewer.Url = New System.Uri(tempFiles.TrimEnd("\") & "\" & "viewFile.xml")
                xmlViewer.Update()

            End If
        Catch ex As Exception
            ' Hiding the box here matters, because a box left showing would make every later
            ' loadXML return at once.
            waitBox.Visible = False
            waitBox.Refresh()
        End Try
    End Sub

    ''' <summary>
    ''' Opens the server dashboard for the selected type in whichever browser is in use. The token
    ''' is the tripleDES encryption of user, password, address and a UTC file-time stamp, rebuilt on
    ''' each call so each load carries a new time; reservations and dining also pass the selected
    ''' module value as class.
    ''' </summary>
    Private Sub loadDash() Handles Me.loadDashEvent
        Dim dashUrl As String = ""
        Dim payload As String = "id=" & runUserID & "&pw=" & runPassword & "&ip=" & myIPAddress() & "&ts=" & System.DateTime.Now.ToFileTimeUtc
        Dim strCrypt As New tripleDES
        payload = strCrypt.Encrypt(payload)

        If Not type.SelectedItem Is Nothing Then
            Select Case LCase(type.SelectedItem.value)
                Case "golf"
                    dashUrl = url.TrimEnd("/", vbNullChar) & "/a_master/net/netcaddy/adminside/teesheetadmin/dashboard.aspx?token=" & payload
                Case "reservations"
                    dashUrl = url.TrimEnd("/", vbNullChar) & "/a_master/net/resourcebookingmgr/adminside/resbookingadmin/dashboard.aspx?token=" & payload & "&class=" & reservationType.SelectedItem.value
                Case "dining"
                    dashUrl = url.TrimEnd("/", vbNullChar) & "/a_master/net/diningbookingmgr/adminside/resbookingadmin/dashboard.aspx?token=" & payload & "&class=" & reservationType.SelectedItem.value
            End Select


            Dim bSetVisibility As Boolean = False
            If dashBackSelected = "dashboard" Then bSetVisibility = True 'only tries to set when launching 1st time. Not each refresh.

            ' useWebkit picks the dashboard browser; otherwise the built-in xmlViewer loads the
            ' page.
            If useWebkit Then
                If bSetVisibility = True Then
                    xmlViewer.Visible = False
                    dashboardBrowser.Visible = True
                End If
                dashboardBrowser.Load(dashUrl)
            Else
                If bSetVisibility = True Then
                    xmlViewer.Visible = True
                    dashboardBrowser.Visible = False
                End If
                xmlViewer.Url = New System.Uri(dashUrl)
                xmlViewer.Update()
            End If
            xmlViewer.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Navigates xmlViewer to the dashboard address for the selected type, then hides the wait box
    ''' and raises loadXMLEvent. Hiding comes first because loadXML ignores calls while the box
    ''' shows. Nothing happens while no type is selected or the site address is blank.
    ''' </summary>
    Private Sub primeViewer()
        Dim viewerUrl As String = ""
        Dim payload As String = "id=" & runUserID & "&pw=" & runPassword & "&ip=" & myIPAddress() & "&ts=" & System.DateTime.Now.ToFileTimeUtc
        Dim strCrypt As New tripleDES
        payload = strCrypt.Encrypt(payload)

        If Not type.SelectedItem Is Nothing Then
            Select Case LCase(type.SelectedItem.value)
                Case "golf"
                    viewerUrl = url.TrimEnd("/", vbNullChar) & "/a_master/net/netcaddy/adminside/teesheetadmin/dashboard.aspx?token=" & payload
                Case "reservations"
                    viewerUrl = url.TrimEnd("/", vbNullChar) & "/a_master/net/resourcebookingmgr/adminside/resbookingadmin/dashboard.aspx?token=" & payload & "&class=" & reservationType.SelectedItem.value
                Case "dining"
                    viewerUrl = url.TrimEnd("/", vbNullChar) & "/a_master/net/diningbookingmgr/adminside/resbookingadmin/dashboard.aspx?token=" & payload & "&class=" & reservationType.SelectedItem.value
            End Select

            If Trim(url) <> "" Then
                xmlViewer.Navigate(New System.Uri(viewerUrl))
                waitBox.Visible = False
                waitBox.Refresh()
                RaiseEvent loadXMLEvent()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears the run credentials and disables this window until reloginForm enables it again; the
    ''' Login form receives this window as parentFrm.
    ''' </summary>
    Private Sub loadLogin() Handles Me.loadLoginEvent
        runUserID = ""
        runPassword = ""
        Dim Login As New Login
        Me.Enabled = False
        Login.parentFrm = Me
        Login.Show()
        Login.BringToFront()
    End Sub

    ''' <summary>
    ''' Shown non-modally, unlike in settings_Click; InitializeApplicationSettings raises this after
    ''' it has had to write default settings.
    ''' </summary>
    Private Sub loadSettings() Handles Me.loadSettingsEvent
        Dim settingsForm As New Settings
        settingsForm.parentFrm = Me
        settingsForm.Show()
        settingsForm.BringToFront()
    End Sub

    ''' <summary>
    ''' Runs on the timer's worker thread, and directly during an unattended start. It downloads the
    ''' day XML for every enabled type over the date window, then POS files for past days, then
    ''' custom exports over the full window. It then rearms the timer and, in interactive backup
    ''' mode, reloads the current day.
    ''' </summary>
    Private Sub getLatestBackups()
        If Not WorkOffline Then
            If Auto = True Or Primary = True Then
                Dim dt As Date = Date.Today
                currentAction("Retrieving...")
                ' Inclusive range: with futureDays 7, c runs from -7 to 7, which is 15 dates.
                For c As Integer = (-1 * futureDays) To futureDays
                    If golf Then
                        ' Each call also goes through getRosterXML, which skips the roster
                        ' download while the selected type's copy is less than a day old.
                        getXMLFile(dt.AddDays(c), "Golf")
                    End If
                    If reservations Then
                        getXMLFile(dt.AddDays(c), "Reservations")
                    End If
                    If dining Then
                        getXMLFile(dt.AddDays(c), "Dining")
                    End If
                Next


                Dim courseList As String = ""

                If golf Then
                    ' The reply is '::'-separated 'id~~name' entries, used below when a path
                    ' pattern asks for course tokens.
                    Dim coursesUrl As String = url.TrimEnd("/", vbNullChar) & "/a_master/net/netcaddy/backupXML/delivery.aspx?req=getcourses&siteid=" & siteid
                    courseList = getPage(coursesUrl, "")
                End If


                ' POS files cover past days only: with futureDays 7 and ImportTodayPOS 0, c runs
                ' from -7 to -1; ImportTodayPOS 1 extends the range to 0, which is today.
                For c As Integer = (-1 * futureDays) To (-1 + ImportTodayPOS)
                    If golf Then
                        If enablePOSHeader Then
                            ' Per-course files are fetched when the pattern contains a course
                            ' token after its first character; e.g. '12~~North::14~~South' gives
                            ' two calls, course 12 'North' and course 14 'South'. Entries without
                            ' '~~' are skipped, and a trailing LF and then CR are trimmed from id
                            ' and name.
                            If POSHeaderFormat.IndexOf("##COURSEID##") > 0 Or POSHeaderFormat.IndexOf("##COURSENAME##") > 0 Then
                                Dim courses As String() = Split(courseList, "::")
                                For Each course In courses
                                    If InStr(course, "~~") = 0 Then Continue For
                                    getPOSHeader(dt.AddDays(c), "Golf", 0, Split(course, "~~")(0).TrimEnd(Chr(10)).TrimEnd(Chr(13)), Split(course, "~~")(1).TrimEnd(Chr(10)).TrimEnd(Chr(13)))
                                Next
                            Else
                                getPOSHeader(dt.AddDays(c), "Golf")
                            End If
                        End If
                        If enablePOSDetail Then
                            If POSDetailFormat.IndexOf("##COURSEID##") > 0 Or POSDetailFormat.IndexOf("##COURSENAME##") > 0 Then
                                Dim courses As String() = Split(courseList, "::")
                                For Each course In courses
                                    If InStr(course, "~~") = 0 Then Continue For
                                    getPOSDetail(dt.AddDays(c), "Golf", 0, Split(course, "~~")(0).TrimEnd(Chr(10)).TrimEnd(Chr(13)), Split(course, "~~")(1).TrimEnd(Chr(10)).TrimEnd(Chr(13)))
                                Next
                            Else
                                getPOSDetail(dt.AddDays(c), "Golf")
                            End If
                        End If
                    End If
                    If reservations Then
                        ' For reservations the module label is passed as the type and its value as
                        ' the class; e.g. 'Tennis Courts:5' writes under 'Tennis_Courts' with
                        ' class 5, and a malformed entry is skipped.
                        For Each moduleEntry As String In Split(reservationsModulesStr, ",")
                            Try
                                Dim moduleFields As String() = Split(moduleEntry, ":")
                                If enablePOSHeader Then getPOSHeader(dt.AddDays(c), moduleFields(0), moduleFields(1))
                                If enablePOSDetail Then getPOSDetail(dt.AddDays(c), moduleFields(0), moduleFields(1))
                            Catch
                            End Try
                        Next
                    End If
                    If dining Then
                        For Each moduleEntry As String In Split(diningModulesStr, ",")
                            Try
                                Dim moduleFields As String() = Split(moduleEntry, ":")
                                ' Dining fetches only the header file, with 'Dining' as the type
                                ' and the module value as the class.
                                If enablePOSHeader Then getPOSHeader(dt.AddDays(c), "Dining", moduleFields(1))
                            Catch
                            End Try
                        Next
                    End If
                Next

                For c As Integer = (-1 * futureDays) To futureDays
                    If golf Then
                        If enableCustExport Then
                            ' Same course split as in the POS loop, keyed here on the
                            ' resource-type tokens of the export pattern.
                            If customExportFormat.IndexOf("##RESOURCETYPEID##") > 0 Or customExportFormat.IndexOf("##RESOURCETYPENAME##") > 0 Then
                                Dim courses As String() = Split(courseList, "::")
                                For Each course In courses
                                    If InStr(course, "~~") = 0 Then Continue For
                                    getCustomExport(dt.AddDays(c), "Golf", 0, Split(course, "~~")(0).TrimEnd(Chr(10)).TrimEnd(Chr(13)), Split(course, "~~")(1).TrimEnd(Chr(10)).TrimEnd(Chr(13)))
                                Next
                            Else
                                getCustomExport(dt.AddDays(c), "Golf")
                            End If
                        End If
                    End If
                    If reservations Then
                        If enableCustExport Then
                            For Each moduleEntry As String In Split(reservationsModulesStr, ",")
                                Try
                                    Dim moduleFields As String() = Split(moduleEntry, ":")
                                    getCustomExport(dt.AddDays(c), moduleFields(0), moduleFields(1))
                                Catch
                                End Try
                            Next
                        End If
                    End If
                    If dining Then
                        If enableCustExport Then
                            For Each moduleEntry As String In Split(diningModulesStr, ",")
                                Try
                                    Dim moduleFields As String() = Split(moduleEntry, ":")
                                    getCustomExport(dt.AddDays(c), moduleFields(0), moduleFields(1))
                                Catch
                                End Try
                            Next
                        End If
                    End If
                Next


                currentAction("Updated: " & Date.Now.ToShortTimeString)
            End If
        End If

        ' Rearms the timer even when nothing was downloaded, so ticks continue while offline or on
        ' a non-primary install.
        backupTimer.Enabled = True

        ' Reloads only in backup mode, interactively and while not minimized; the current date is
        ' downloaded again first so that the reload shows it.
        If LCase(dashBackSelected) = "backup" And Not Auto And allowTimerRefresh AndAlso Not type.SelectedItem Is Nothing Then
            getXMLFile(datePicker.Value, type.SelectedItem.value)
            ' The timer runs this on a worker thread; the viewer is loaded on the window's thread. A
            ' window closed meanwhile has no thread to run it.
            Try
                Invoke(New MethodInvoker(AddressOf loadXML))
            Catch
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Keeps roster.xml current in every type folder. The age check looks at the selected type's
    ''' copy, and one download, from the endpoint for thisType, is written to all folders. Any copy
    ''' lacking a &lt;roster&gt; tag (checked case-insensitively) is replaced with an empty roster,
    ''' so readers find that element.
    ''' </summary>
    Private Sub getRosterXML(ByVal thisType As String)
        currentAction("Retrieving Roster...")
        ' Makes sure every type folder exists before files are written into it below.
        For Each types As ListItem In type.Items
            Directory.CreateDirectory(Backups.TrimEnd("\") & "\" & types.Value)
        Next

        Dim xmlFile As String = typeFolderPath.TrimEnd("\") & "\" & "roster.xml"

        Dim myFileInfo As New FileInfo(xmlFile)
        Dim bFileNotExist As Boolean = Not myFileInfo.Exists
        Dim dtLastWritten As DateTime = myFileInfo.LastWriteTime
        Dim dtCurrent As DateTime = System.DateTime.Now
        ' Fetches again when the file is missing or was last written more than a day ago.
        If bFileNotExist Or DateTime.Compare(dtLastWritten, dtCurrent.AddDays(-1)) < 0 And InStr(UCase(scheduled()), "/AUTO") >= 0 Then
            Dim strmWriter As StreamWriter = Nothing
            Try
                Dim payload As String = "siteid=" & siteid & "&rosterXML=true&id=" & runUserID & "&pw=" & runPassword & "&ip=" & myIPAddress() & "&ts=" & System.DateTime.Now.ToFileTimeUtc
                Dim strCrypt As New tripleDES
                payload = strCrypt.Encrypt(payload)
                Dim rosterUrl As String = Nothing
                Dim fileStorage As String = Nothing
                Dim strContents As String

                Select Case LCase(thisType)
                    Case "golf"
                        rosterUrl = url.TrimEnd("/", vbNullChar) & "/a_master/net/netcaddy/backupXML/delivery.aspx?token=" & payload
                    Case "reservations"
                        rosterUrl = url.TrimEnd("/", vbNullChar) & "/a_master/net/resourcebookingmgr/backupXML/delivery.aspx?token=" & payload
                    Case "dining"
                        rosterUrl = url.TrimEnd("/", vbNullChar) & "/a_master/net/diningbookingmgr/backupXML/delivery.aspx?token=" & payload
                End Select


                strContents = getPage(rosterUrl, "")
                For Each types As ListItem In type.Items
                    fileStorage = Backups.TrimEnd("\") & "\" & types.Value & "\" & "roster.xml"
                    ' Any non-blank reply is written to every folder; the check after this loop
                    ' then replaces them all with an empty roster if the reply had no <roster>
                    ' tag.
                    If Trim(strContents) <> "" Or LCase(strContents).IndexOf("<roster>") > 0 Then
                        strmWriter = New StreamWriter(fileStorage, False)
                        strmWriter.Write(strContents)
                        strmWriter.Close()
                        strmWriter = Nothing
                    End If
                Next

                If LCase(strContents).IndexOf("<roster>") < 0 Then
                    For Each types As ListItem In type.Items
                        strmWriter = New StreamWriter(Backups.TrimEnd("\") & "\" & types.Value & "\" & "roster.xml", False)
                        strmWriter.Write("<?xml version=" & ControlChars.Quote & "1.0" & ControlChars.Quote & " encoding=" & ControlChars.Quote & "utf-8" & ControlChars.Quote & " ?><Roster></Roster>")
                        strmWriter.Close()
                        strmWriter = Nothing
                    Next
                End If


            Catch ex As Exception
                ' On a failure the open writer is closed first, so its file can be overwritten
                ' with an empty roster in each folder.
                If Not IsNothing(strmWriter) Then
                    strmWriter.Close()
                    strmWriter = Nothing
                End If
                For Each types As ListItem In type.Items
                    Dim strmWriter2 As New StreamWriter(Backups.TrimEnd("\") & "\" & types.Value & "\" & "roster.xml", False)
                    strmWriter2.Write("<?xml version=" & ControlChars.Quote & "1.0" & ControlChars.Quote & " encoding=" & ControlChars.Quote & "utf-8" & ControlChars.Quote & " ?><Roster></Roster>")
                    strmWriter2.Close()
                Next
            End Try
        End If

        ' A final pass over all folders, including copies not refreshed now; the empty roster
        ' passes this check because the comparison lowercases '<Roster>'.
        For Each types As ListItem In type.Items
            Dim strmReader As StreamReader = New StreamReader(Backups.TrimEnd("\") & "\" & types.Value & "\" & "roster.xml")
            Dim fileContents As String = strmReader.ReadToEnd
            strmReader.Close()
            If LCase(fileContents).IndexOf("<roster>") < 0 Then
                Dim strmWriter As New StreamWriter(Backups.TrimEnd("\") & "\" & types.Value & "\" & "roster.xml", False)
                strmWriter.Write("<?xml version=" & ControlChars.Quote & "1.0" & ControlChars.Quote & " encoding=" & ControlChars.Quote & "utf-8" & ControlChars.Quote & " ?><Roster></Roster>")
                strmWriter.Close()
            End If
        Next

        currentAction("")
    End Sub

    ''' <summary>
    ''' VB compares an unset string as equal to "", so both Nothing and an empty ipfull give the
    ''' loopback address.
    ''' </summary>
    Private Function myIPAddress() As String

        If ipfull = "" Then ipfull = "127.0.0.1"
        Return ipfull

    End Function

    ''' <summary>
    ''' Downloads one day's XML for a type into Backups\type\yyyymmdd.xml. It returns True after a
    ''' write, and also when getPage returned Nothing, which switches the session to offline mode.
    ''' It returns False when offline, on an error, or when the reply lacks the expected root;
    ''' loadXML writes its placeholder only on False.
    ''' </summary>
    Private Function getXMLFile(ByVal dt As Date, ByVal thisType As String) As Boolean
        If WorkOffline Then Return False
        currentAction("Retrieving...")
        Dim strmWriter As StreamWriter = Nothing
        Try
            ' The roster refresh uses the selected type rather than thisType, because one roster
            ' is written to all folders.
            getRosterXML(type.SelectedItem.value)

            ' The date is formatted invariantly as MM/dd/yyyy and URL-encoded inside the payload;
            ' e.g. month 3, day 5 becomes '03%2f05%2f' followed by the year.
            Dim payload As String = "siteid=" & siteid & "&date=" & HttpUtility.UrlEncode(dt.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture)) & "&id=" & runUserID & "&pw=" & runPassword & "&ip=" & myIPAddress() & "&ts=" & System.DateTime.Now.ToFileTimeUtc
            Dim strCrypt As New tripleDES
            payload = strCrypt.Encrypt(payload)

            Dim xmlUrl As String = Nothing
            Dim fileStorage As String = Nothing
            Dim strContents As String

            Select Case LCase(thisType)
                Case "golf"
                    xmlUrl = url.TrimEnd("/", vbNullChar) & "/a_master/net/netcaddy/backupXML/delivery.aspx?token=" & payload
                Case "reservations"
                    xmlUrl = url.TrimEnd("/", vbNullChar) & "/a_master/net/resourcebookingmgr/backupXML/delivery.aspx?token=" & payload
                Case "dining"
                    xmlUrl = url.TrimEnd("/", vbNullChar) & "/a_master/net/diningbookingmgr/backupXML/delivery.aspx?token=" & payload
            End Select


            fileStorage = Backups.TrimEnd("\") & "\" & thisType & "\" & formatStrDate(dt) & ".xml"
            strContents = getPage(xmlUrl, "")
            ' getPage returns Nothing when it exits early after a login error in unattended mode.
            If strContents Is Nothing Then
                WorkOffline = True
                Return True
            End If
            ' The reply must contain the same root tag as loadXML's placeholder, compared in
            ' lowercase and after its first character as it would be after an XML declaration;
            ' otherwise the existing file is kept.
            If LCase(strContents).IndexOf("<netcaddy>") <= 0 Then Return False
            strmWriter = New StreamWriter(fileStorage, False)
            strmWriter.Write(strContents)
            strmWriter.Close()
            strmWriter = Nothing
            Return True
        Catch ex As Exception
            If Not IsNothing(strmWriter) Then
                strmWriter.Close()
                strmWriter = Nothing
            End If
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Downloads one POS header file for a date and type and writes it to the path expanded from
    ''' POSHeaderFormat. The class field goes into the payload only for types other than Golf and
    ''' Dining, and courseId only when it is positive. A blank reply returns False and leaves any
    ''' earlier file in place.
    ''' </summary>
    Private Function getPOSHeader(ByVal dt As Date, ByVal thisType As String, Optional ByVal classID As Integer = 0, Optional ByVal courseID As Integer = 0, Optional ByVal courseName As String = "") As Boolean
        currentAction("Retrieving...")
        Dim strmWriter As StreamWriter = Nothing
        Try
            Dim payload As String = ""
            If LCase(thisType) <> "golf" And LCase(thisType) <> "dining" Then
                payload = "siteid=" & siteid & "&date=" & HttpUtility.UrlEncode(dt.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture)) & "&id=" & runUserID & "&pw=" & runPassword & "&reqType=Headers&class=" & classID & "&ip=" & myIPAddress() & "&ts=" & System.DateTime.Now.ToFileTimeUtc
            Else
                payload = "siteid=" & siteid & "&date=" & HttpUtility.UrlEncode(dt.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture)) & "&id=" & runUserID & "&pw=" & runPassword & "&reqType=Headers&ip=" & myIPAddress() & "&ts=" & System.DateTime.Now.ToFileTimeUtc
            End If

            If courseID > 0 Then
                payload = payload & "&courseId=" & courseID
            End If

            Dim strCrypt As New tripleDES
            payload = strCrypt.Encrypt(payload)

            Dim posUrl As String = Nothing
            Dim fileStorage As String = Nothing
            Dim strContents As String

            Select Case LCase(thisType)
                Case "golf"
                    posUrl = url.TrimEnd("/", vbNullChar) & "/a_master/net/netcaddy/backupXML/delivery.aspx?POS=true&token=" & payload
                Case "dining"
                    posUrl = url.TrimEnd("/", vbNullChar) & "/a_master/net/diningbookingmgr/backupXML/delivery.aspx?POS=true&token=" & payload
                Case Else
                    posUrl = url.TrimEnd("/", vbNullChar) & "/a_master/net/resourcebookingmgr/backupXML/delivery.aspx?POS=true&token=" & payload
            End Select


            ' Tokens are replaced in turn: with the default pattern 'MBT##MM####DD##A.CLB', month
            ' 3 and day 5 give 'MBT0305A.CLB', and ##RES_TYPE## becomes the type with spaces
            ' turned into underscores.
            fileStorage = POSHeaderFormat
            fileStorage = fileStorage.Replace("##RES_TYPE##", thisType.Replace(" ", "_"))
            fileStorage = fileStorage.Replace("##MM##", getDatePartStr(dt, "MM"))
            fileStorage = fileStorage.Replace("##DD##", getDatePartStr(dt, "DD"))
            fileStorage = fileStorage.Replace("##YY##", getDatePartStr(dt, "YY"))
            fileStorage = fileStorage.Replace("##YYYY##", getDatePartStr(dt, "YYYY"))
            fileStorage = fileStorage.Replace("##COURSEID##", courseID)
            fileStorage = fileStorage.Replace("##COURSENAME##", courseName)
            ' Creates the folder part up to the last backslash; a pattern without a backslash
            ' gives an empty name, which CreateDirectory rejects, so the call ends in the Catch
            ' and returns False.
            If Not Directory.Exists(fileStorage.Substring(0, fileStorage.LastIndexOf("\") + 1)) Then Directory.CreateDirectory(fileStorage.Substring(0, fileStorage.LastIndexOf("\") + 1))

            strContents = getPage(posUrl, "")
            If Trim(strContents) = "" Then Return False
            strmWriter = New StreamWriter(fileStorage, False)
            strmWriter.Write(strContents)
            strmWriter.Close()
            strmWriter = Nothing
            Return True
        Catch ex As Exception
            If Not IsNothing(strmWriter) Then
                strmWriter.Close()
                strmWriter = Nothing
            End If
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same flow as getPOSHeader, with reqType Details and POSDetailFormat; its payload carries the
    ''' class for every type except Golf, Dining included, and has no ip or ts fields.
    ''' </summary>
    Private Function getPOSDetail(ByVal dt As Date, ByVal thisType As String, Optional ByVal classID As Integer = 0, Optional ByVal courseID As Integer = 0, Optional ByVal courseName As String = "") As Boolean
        currentAction("Retrieving...")

        Dim strmWriter As StreamWriter = Nothing
        Try

            Dim payload As String = ""
            If LCase(thisType) <> "golf" Then
                payload = "siteid=" & siteid & "&date=" & HttpUtility.UrlEncode(dt.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture)) & "&id=" & runUserID & "&pw=" & runPassword & "&reqType=Details&class=" & classID
            Else
                payload = "siteid=" & siteid & "&date=" & HttpUtility.UrlEncode(dt.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture)) & "&id=" & runUserID & "&pw=" & runPassword & "&reqType=Details"
            End If

            If courseID > 0 Then
                payload = payload & "&courseId=" & courseID
            End If

            Dim strCrypt As New tripleDES
            payload = strCrypt.Encrypt(payload)

            Dim posUrl As String = Nothing
            Dim fileStorage As String = Nothing
            Dim strContents As String

            Select Case LCase(thisType)
                Case "golf"
                    posUrl = url.TrimEnd("/", vbNullChar) & "/a_master/net/netcaddy/backupXML/delivery.aspx?POS=true&token=" & payload
                Case "dining"
                    posUrl = url.TrimEnd("/", vbNullChar) & "/a_master/net/diningbookingmgr/backupXML/delivery.aspx?POS=true&token=" & payload
                Case Else
                    posUrl = url.TrimEnd("/", vbNullChar) & "/a_master/net/resourcebookingmgr/backupXML/delivery.aspx?POS=true&token=" & payload
            End Select

            fileStorage = POSDetailFormat
            fileStorage = fileStorage.Replace("##RES_TYPE##", thisType.Replace(" ", "_"))
            fileStorage = fileStorage.Replace("##MM##", getDatePartStr(dt, "MM"))
            fileStorage = fileStorage.Replace("##DD##", getDatePartStr(dt, "DD"))
            fileStorage = fileStorage.Replace("##YY##", getDatePartStr(dt, "YY"))
            fileStorage = fileStorage.Replace("##YYYY##", getDatePartStr(dt, "YYYY"))
            fileStorage = fileStorage.Replace("##COURSEID##", courseID)
            fileStorage = fileStorage.Replace("##COURSENAME##", courseName)
            If Not Directory.Exists(fileStorage.Substring(0, fileStorage.LastIndexOf("\") + 1)) Then Directory.CreateDirectory(fileStorage.Substring(0, fileStorage.LastIndexOf("\") + 1))

            strContents = getPage(posUrl, "")
            If Trim(strContents) = "" Then Return False
            strmWriter = New StreamWriter(fileStorage, False)
            strmWriter.Write(strContents)
            strmWriter.Close()
            strmWriter = Nothing
            Return True
        Catch ex As Exception
            If Not IsNothing(strmWriter) Then
                strmWriter.Close()
                strmWriter = Nothing
            End If
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Downloads the custom export in customExportType for one date and type, written to the path
    ''' expanded from customExportFormat; a blank reply returns False.
    ''' </summary>
    Private Function getCustomExport(ByVal dt As Date, ByVal thisType As String, Optional ByVal classID As Integer = 0, Optional ByVal courseID As Integer = 0, Optional ByVal courseName As String = "") As Boolean
        currentAction("Retrieving...")
        Dim strmWriter As StreamWriter = Nothing
        Try
            Dim payload As String = ""
            If LCase(thisType) <> "golf" Then
                payload = "siteid=" & siteid & "&date=" & HttpUtility.UrlEncode(dt.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture)) & "&id=" & runUserID & "&pw=" & runPassword & "&exportFormat=" & customExportType & "&class=" & classID
            Else
                payload = "siteid=" & siteid & "&date=" & HttpUtility.UrlEncode(dt.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture)) & "&id=" & runUserID & "&pw=" & runPassword & "&exportFormat=" & customExportType
            End If

            If courseID > 0 Then
                payload = payload & "&courseId=" & courseID
            End If

            Dim strCrypt As New tripleDES
            payload = strCrypt.Encrypt(payload)

            Dim xmlUrl As String = Nothing
            Dim fileStorage As String = Nothing
            Dim strContents As String

            Select Case LCase(thisType)
                Case "golf"
                    xmlUrl = url.TrimEnd("/", vbNullChar) & "/a_master/net/netcaddy/backupXML/delivery.aspx?custom=true&token=" & payload
                Case "dining"
                    xmlUrl = url.TrimEnd("/", vbNullChar) & "/a_master/net/diningbookingmgr/backupXML/delivery.aspx?custom=true&token=" & payload
                Case Else
                    xmlUrl = url.TrimEnd("/", vbNullChar) & "/a_master/net/resourcebookingmgr/backupXML/delivery.aspx?custom=true&token=" & payload
            End Select


            fileStorage = customExportFormat
            fileStorage = fileStorage.Replace("##RES_TYPE##", thisType.Replace(" ", "_"))
            ' ##RES_TYPE## and ##EXPORTTYPE## both become the type, so the default
            ' '##RES_TYPE##\##EXPORTTYPE##_##MM####DD##.TXT' gives 'Golf\Golf_0305.TXT' for Golf
            ' on month 3, day 5.
            fileStorage = fileStorage.Replace("##EXPORTTYPE##", thisType.Replace(" ", "_"))
            fileStorage = fileStorage.Replace("##MM##", getDatePartStr(dt, "MM"))
            fileStorage = fileStorage.Replace("##DD##", getDatePartStr(dt, "DD"))
            fileStorage = fileStorage.Replace("##YY##", getDatePartStr(dt, "YY"))
            fileStorage = fileStorage.Replace("##YYYY##", getDatePartStr(dt, "YYYY"))
            ' Resource-type tokens take the course when one is given, and otherwise the class and
            ' the type name; e.g. module 'Tennis Courts:5' gives 5 and 'Tennis_Courts'.
            If courseID > 0 Then
                fileStorage = fileStorage.Replace("##RESOURCETYPEID##", courseID)
                fileStorage = fileStorage.Replace("##RESOURCETYPENAME##", courseName)
            Else
                fileStorage = fileStorage.Replace("##RESOURCETYPEID##", classID)
                fileStorage = fileStorage.Replace("##RESOURCETYPENAME##", thisType.Replace(" ", "_"))
            End If
            If Not Directory.Exists(fileStorage.Substring(0, fileStorage.LastIndexOf("\") + 1)) Then Directory.CreateDirectory(fileStorage.Substring(0, fileStorage.LastIndexOf("\") + 1))

            strContents = getPage(xmlUrl, "")
            If Trim(strContents) = "" Then Return False
            strmWriter = New StreamWriter(fileStorage, False)
            strmWriter.Write(strContents)
            strmWriter.Close()
            strmWriter = Nothing
            Return True
        Catch ex As Exception
            If Not IsNothing(strmWriter) Then
                strmWriter.Close()
                strmWriter = Nothing
            End If
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns date parts as text for the path tokens: MM and DD zero-padded to two digits, YY as
    ''' the last two digits of a four-digit year, YYYY as the year number; any other part gives an
    ''' empty string. The return type is Object, converted to text where Replace uses it.
    ''' </summary>
    Private Function getDatePartStr(ByVal dt As Date, ByVal dPart As String)
        Select Case UCase(dPart)
            Case "MM"
                Dim rtVal As String = dt.Month
                If rtVal.Length = 1 Then rtVal = "0" & rtVal
                Return rtVal
            Case "DD"
                Dim rtVal As String = dt.Day
                If rtVal.Length = 1 Then rtVal = "0" & rtVal
                Return rtVal
            Case "YY"
                Return dt.Year.ToString.Substring(2, 2)
            Case "YYYY"
                Return dt.Year
            Case Else
                Return ""
        End Select
    End Function


    ''' <summary>
    ''' Downloads a URL as text through the one shared WebClient, and any failure yields an empty
    ''' string. A reply containing 'login error' anywhere, in any letter case, clears the stored
    ''' password and then either closes the window (unattended) or warns once.
    ''' </summary>
    Public Function getPage(ByVal url As String, ByVal payload As String) As String
        Dim returnStr As String = ""
        Try
            If bkgndWebClient Is Nothing Then
                bkgndWebClient = New WebClient
                bkgndWebClient.Headers.Add("user-agent", "NetcaddyPro/2.1.8 (compatible; MSIE 6.0; Windows NT 5.2; .NET CLR 1.0.3705;)")

                ' A proxy is attached only when a proxy user is configured, and its port must
                ' parse as an integer.
                If proxyUser <> "" Then
                    Dim nwCredential As New NetworkCredential(proxyUser, proxyPassword, proxyDomain)
                    Dim proxy As New WebProxy(proxyIP, Integer.Parse(proxyPort))
                    proxy.Credentials = nwCredential
                    bkgndWebClient.Proxy = proxy
                End If
            End If
            ' The backup worker and the window share the client, which takes one download at a time.
            SyncLock bkgndWebClient
                returnStr = bkgndWebClient.DownloadString(url)
            End SyncLock
        Catch ex As Exception
        End Try

        ' Clearing the stored password makes the next unattended start stop in Load before any
        ' download.
        If LCase(Trim(returnStr)).IndexOf("login error") >= 0 Then 'bad login. Need to change login creds
            WriteRegItem("password", "")

            If Auto Then
                ' Exit Function here returns Nothing, which getXMLFile treats as a switch to
                ' offline mode.
                Me.Close()
                Exit Function
            End If

            If Not Auto AndAlso Not pwWarningShown Then
                pwWarningShown = True
                MessageBox.Show("The user account settings need to be updated. Please open the settings to enter the correct username and password. Save the settings then close and reopen NetCaddy Pro", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

        End If


        Return returnStr
    End Function

    ''' <summary>
    ''' Offers the installation page when a newer major version is published, and is skipped for
    ''' unattended runs. A failed check puts the session offline with a notice; for example, an
    ''' unreachable server gives an empty reply whose split has too few fields.
    ''' </summary>
    Private Function checkForUpdates()
        Try
            If InStr(UCase(scheduled()), "/AUTO") = 0 Then
                Try
                    If newVersionAvailable() Then
                        If MessageBox.Show("A new version of Netcaddy Pro is now available. Would you like to upgrade to the latest version of Netcaddy Pro?", "Upgrade Netcaddy Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                            System.Diagnostics.Process.Start("https://docs.brinodor.example/wiki/spaces/OF/pages/3473681/Netcaddy+Pro+Installation+and+Usage+-+Tee+Times")
                        End If
                    End If
                Catch ex As Exception
                    WorkOffline = True
                    MessageBox.Show("Unable to connect to the internet. Netcaddy Pro is working offline.")
                End Try
            End If
        Catch ex As Exception
            WorkOffline = True
            MessageBox.Show("Unable to connect to the internet. Netcaddy Pro is working offline.")
        End Try

        currentAction("")
        Return False
    End Function

    Private Function newVersionAvailable() As Boolean
        GetUpdateUrl()
        Dim versionText As String() = getPage(updateUrl, "").Split(",")
        Dim newAppVersion As Integer = CInt(versionText(6).Split(":")(1).Substring(0, 1))
        Dim currVersion As Integer = CInt(My.Application.Info.Version.ToString.Substring(0, 1))

        Return newAppVersion > currVersion

    End Function

    ''' <summary>
    ''' Chooses one of two update addresses, depending on whether the stored site address contains a
    ''' particular host, and keeps the result in updateUrl for newVersionAvailable.
    ''' </summary>
    Private Function GetUpdateUrl()
        If Settings.ReadRegistry("URL").Contains("https://support.zalbera.example") Then
            updateUrl = "https://support.zalbera.example/sites/a_master/AutoUpdate/AutoUpdate2.htm"
        Else
            updateUrl = "http://www.evlavia.example/sites/a_master/AutoUpdate/AutoUpdate.htm"
        End If
        Return updateUrl
    End Function

    ''' <summary>
    ''' Authenticates, then downloads the file at updatepath; each step sets gotError on failure, so
    ''' a failed authentication skips the download.
    ''' </summary>
    Private Sub runUpdaterUpdate(ByVal updatepath As String)
        Try
            If gotError = False Then
                gotError = authenticateUpdate(updatepath)
            End If

            If gotError = False Then
                Me.Refresh()
                receiveUpdate(updatepath)
                Thread.Sleep(500)
            End If
        Catch ee As Exception
            Console.WriteLine("error: " & ee.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Sends the facility ID and the target file name, encrypted, to the sync service and reads the
    ''' decrypted reply as '&amp;'-separated key=value pairs into SyncSession. It returns gotError,
    ''' so True means failure.
    ''' </summary>
    Private Function authenticateUpdate(ByVal updatepath As String) As Boolean
        Dim sessionStr As String = Nothing
        currentAction("Authenticating ...")
        Try
            Dim thisCrypt As New tripleDES
            ' Only the name after the last backslash is sent, e.g. '...\tool.exe' sends
            ' 'tool.exe'.
            Dim fileName As String = updatepath.Substring(updatepath.LastIndexOf("\") + 1)
            Dim clientFacID = ReadRegistry("FacID")
            Dim postData = thisCrypt.Encrypt("ClientID=" & clientFacID & "&fileName=" & fileName)
            If debugMe = True Then
                sessionStr = thisCrypt.Decrypt(getPage("http://devbilling.brinodor.example/sync/Default.aspx?update=true&updateReq=" & postData, ""))
            Else
                sessionStr = thisCrypt.Decrypt(getPage("https:/secure.brinodor.example/sync/default.aspx?update=true&updateReq=" & postData, ""))
            End If
            SyncSession = New sessionStruct
            SyncSession.rsID = 0
            ' CInt of a missing session value ('') throws, which sends the whole call to the
            ' Catch.
            SyncSession.sessionID = CInt(almostQuery(sessionStr, "session"))
            SyncSession.ftpUN = almostQuery(sessionStr, "ftpUN")
            SyncSession.ftpPW = almostQuery(sessionStr, "ftpPW")
            SyncSession.ftpPath = almostQuery(sessionStr, "ftpPath")
            Try
                ' ftpPath may carry a port after a space; e.g. 'host 2121' gives port 2121 and
                ' path 'host'. The port is read before the path is cut, and without a space index
                ' 1 throws, so port 21 is used.
                SyncSession.ftpPort = Split(SyncSession.ftpPath, " ")(1)
                SyncSession.ftpPath = Split(SyncSession.ftpPath, " ")(0)
            Catch
                SyncSession.ftpPort = "21"
            End Try


        Catch ex As Exception
            currentAction("")
            Console.WriteLine("Failed")
            gotError = True

        End Try
        Return gotError
    End Function

    ''' <summary>
    ''' Keeps the current file as updatepath &amp; 'tmp' (e.g. 'tool.exe' becomes 'tool.exetmp'),
    ''' downloads the new one, and restores the saved copy when the download is missing or under 5
    ''' bytes, which counts as a failed update.
    ''' </summary>
    Private Sub receiveUpdate(ByVal updatepath As String)
        currentAction("Receiving Updates...")
        Try
            Dim savedCopy$ = updatepath & "tmp"
            If IO.File.Exists(updatepath) Then
                IO.File.Copy(updatepath, savedCopy, True)
                IO.File.Delete(updatepath)
            End If

            ' Failures inside ftpMeDownPassive fall back to ftpMeDown there, so only the missing
            ' or tiny file checks below mark the update as failed.
            ftpMeDownPassive(updatepath)

            If Not IO.File.Exists(updatepath) Then
                IO.File.Copy(savedCopy, updatepath, True)
                IO.File.Delete(savedCopy)
                Throw New Exception("Update Failed")
            End If
            Dim myFInfo As New IO.FileInfo(updatepath)
            If myFInfo.Length < 5 Then
                IO.File.Copy(savedCopy, updatepath, True)
                IO.File.Delete(savedCopy)
                Throw New Exception("Update Failed")
            Else
                currentAction("Update Complete.")
            End If
            Me.Refresh()

        Catch ex As Exception
            currentAction("ERROR: " & ex.ToString)
            Me.Refresh()
            Console.WriteLine("Failed")
            gotError = True
        End Try
    End Sub

    ''' <summary>
    ''' Finds a key in an '&amp;'-separated key=value string, comparing keys case-insensitively;
    ''' e.g. 'a=1&amp;B=2' with id 'b' gives '2'. Only the text between the first and second '=' is
    ''' returned, so 'k=x=y' gives 'x'. A missing key, or a matching field without '=', gives an
    ''' empty string.
    ''' </summary>
    Public Function almostQuery(ByVal str As String, ByVal id As String) As String
        Try
            For Each field In Split(str, "&")
                If LCase(Split(field, "=")(0)) = LCase(id) Then
                    Return Split(field, "=")(1)
                End If
            Next
        Catch
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Fallback download through the Windows command-line ftp client. It writes a script beside the
    ''' target that opens the host, logs in, sets the local folder and gets the file, then runs it
    ''' hidden with -n (no auto-login), -i (no prompts) and -s, waits for it and deletes the script.
    ''' The client uses its default port, since ftpPort is not passed.
    ''' </summary>
    Private Sub ftpMeDown(ByVal theFile As String)
        Dim localFile$ = theFile.Substring(theFile.LastIndexOf("\") + 1)
        Dim localPath$ = theFile.Substring(0, theFile.LastIndexOf("\") + 1)

        File.Delete(localPath & localFile)
        Dim ftpComm$ = " open " & SyncSession.ftpPath & vbCrLf & " user " & SyncSession.ftpUN & " " & SyncSession.ftpPW & " " & vbCrLf & " lcd " & localPath & vbCrLf & " get " & localFile & " " & localPath & localFile & vbCrLf & " Close" & vbCrLf & " quit"
        Dim tempScript = localPath & "ftpMe.bat"
        Dim tempFile As New StreamWriter(tempScript, False)
        tempFile.Write(ftpComm)
        tempFile.Close()
        Shell("ftp -n -i -s:" & tempScript, AppWinStyle.Hide, True)
        File.Delete(tempScript)

    End Sub

    ''' <summary>
    ''' Downloads the file by its bare name from the session's FTP host into the same local path, in
    ''' binary mode. The local copy is deleted only once login succeeds, and any exception falls
    ''' back to ftpMeDown.
    ''' </summary>
    Private Sub ftpMeDownPassive(ByVal theFile As String)
        Dim localFile$ = theFile.Substring(theFile.LastIndexOf("\") + 1)
        Dim localPath$ = theFile.Substring(0, theFile.LastIndexOf("\") + 1)

        Dim ftp As FTPState = New FTPState(SyncSession.ftpPath, "", SyncSession.ftpUN, SyncSession.ftpPW, SyncSession.ftpPort)
        Try
            If ftp.Login() Then
                File.Delete(localPath & localFile)
                ftp.SetBinaryMode(True)
                ftp.DownloadFile(localFile, localPath & localFile, False)
            End If
            ftp.CloseConnection()

        Catch ex As Exception
            currentAction(vbCrLf & vbCrLf & "Failed to connect via passive FTP, trying normal FTP")
            If (ftp.m_bLoggedIn) Then
                ftp.CloseConnection()
            End If
            ftpMeDown(theFile)
        End Try

        If (ftp.m_bLoggedIn) Then
            ftp.CloseConnection()
        End If

        ftp = Nothing
    End Sub

    ''' <summary>
    ''' Returns the last space-separated token of the command-line arguments, e.g. '/x /auto' gives
    ''' '/auto'; with no arguments Command returns an empty string, and that is returned.
    ''' </summary>
    Public Function scheduled()
        Dim arg As String = Nothing

        Dim argstring As String() = Command().Split(" ")
        For Each arg In argstring

        Next
        Return arg
    End Function

    ''' <summary>
    ''' Status setter usable from any thread: a call from the worker re-enters itself on the
    ''' window's thread through Invoke. Errors, such as a window that is already closed, are
    ''' ignored, and appending "" turns Nothing into an empty label.
    ''' </summary>
    Public Sub currentAction(ByVal txt As String)
        Try
            If InvokeRequired Then
                Invoke(New Action(Of String)(AddressOf currentAction), txt)
                Exit Sub
            End If
            status.Text = txt & ""
            Me.Refresh()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Applies dashBackSelected to the controls and raises the matching load event. When offline,
    ''' dashboard mode falls back to backup with a notice. The button for the active mode is
    ''' disabled and the other one enabled.
    ''' </summary>
    Private Sub dashBack()
        If WorkOffline Then
            If dashBackSelected = "dashboard" Then
                dashBackSelected = "backup"
                MessageBox.Show("Dashboard unavailable. Working offline.")

            End If
        End If
        Select Case dashBackSelected
            Case "dashboard"
                dashBoard.Enabled = False
                backup.Enabled = True
                If type.SelectedItem Is Nothing Then
                    reservationType.Visible = False
                Else
                    Select Case LCase(type.SelectedItem.value)
                        Case "golf"
                            reservationType.Visible = False
                        Case Else
                            reservationType.Visible = True
                    End Select
                End If
                report.Visible = False
                datePicker.Visible = False
                bkCalBtn.Visible = False
                fwdCalBtn.Visible = False


                If useWebkit Then
                    xmlViewer.Visible = False
                    dashboardBrowser.Visible = True
                Else
                    xmlViewer.Visible = True
                    dashboardBrowser.Visible = False
                End If


                ' Raised on every call, so each handler that calls dashBack in dashboard mode
                ' reloads the dashboard.
                RaiseEvent loadDashEvent()
            Case "backup"

                dashBoard.Enabled = True
                backup.Enabled = False
                reservationType.Visible = False
                report.Visible = True
                datePicker.Visible = True

                bkCalBtn.Visible = True
                fwdCalBtn.Visible = True

                If useWebkit Then
                    xmlViewer.Visible = True
                    dashboardBrowser.Visible = False
                Else
                    xmlViewer.Visible = True
                    dashboardBrowser.Visible = False
                End If

                RaiseEvent loadXMLEvent()
        End Select
    End Sub

    ''' <summary>
    ''' Builds yyyymmdd for archive file names; e.g. month 3, day 5 gives the year followed by
    ''' '0305'.
    ''' </summary>
    Private Function formatStrDate(ByVal dt As Date) As String
        Dim tDay As String = dt.Day
        Dim tMon As String = dt.Month
        If tDay.Length = 1 Then tDay = "0" & tDay
        If tMon.Length = 1 Then tMon = "0" & tMon
        formatStrDate = dt.Year.ToString & tMon & tDay
    End Function

    ''' <summary>
    ''' Reads a setting from settings.xml in the roaming application-data folder, not from the
    ''' Windows registry. A missing file is treated as an empty settings element. A missing key is
    ''' created empty and the file is saved, so a read can also write, and the result is then an
    ''' empty string.
    ''' </summary>
    Public Function ReadRegistry(ByVal RegistryKeyName As String) As String
        Dim xmlS As New XmlDocument
        ' External resources named in the file are not resolved while loading.
        xmlS.XmlResolver = Nothing
        Dim xmlPath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData).TrimEnd("\") & "\Brinodor\NetcaddyPro"
        If File.Exists(xmlPath & "\settings.xml") Then
            xmlS.Load(xmlPath & "\settings.xml")
        Else
            xmlS.LoadXml("<settings></settings>")
        End If
        Dim rv = ""
        ' The key is appended to an XPath expression, so it must be a valid element name.
        Dim node As XmlNode = xmlS.SelectSingleNode("settings/" + RegistryKeyName)
        If node Is Nothing Then
            node = xmlS.CreateNode(XmlNodeType.Element, RegistryKeyName, "")
            node.InnerText = rv
            xmlS.SelectSingleNode("settings").AppendChild(node)
            xmlS.Save(xmlPath & "\settings.xml")
        Else
            rv = node.InnerText
        End If
        xmlS = Nothing
        Return rv
    End Function

    ''' <summary>
    ''' Copies settings into fields and relies on VB string conversions: an empty or invalid value
    ''' makes the Integer or Boolean conversion throw, which selects the defaults, while switches
    ''' stored as -1/0 or True/False convert to Boolean. Groups with their own Try write defaults
    ''' and call this method again so the next pass reads valid values. The outer Catch resets the
    ''' keys that are empty or invalid and opens the settings form.
    ''' </summary>
    Private Sub InitializeApplicationSettings()
        Try
            Backups = ReadRegistry("Backups")
            url = ReadRegistry("URL")
            userID = ReadRegistry("userID")
            password = ReadRegistry("password")
            ' ReqLogin is tested here before it is read below, so this uses its value from the
            ' previous call; on the first call it is still False.
            If Not ReqLogin Then
                runUserID = userID
                runPassword = password
            End If
            ' These reads have no Try of their own: an empty siteid, as on a first run, throws
            ' here and reaches the outer Catch.
            siteid = ReadRegistry("siteid")
            facid = ReadRegistry("facid")
            golf = ReadRegistry("golf")
            reservations = ReadRegistry("reservations")
            dining = ReadRegistry("dining")
            Try
                WorkOffline = ReadRegistry("WorkOffline")
            Catch
                WorkOffline = False
            End Try
            Try
                IPVerify = ReadRegistry("IPVerify")
            Catch
                IPVerify = True
            End Try


            Try
                Primary = ReadRegistry("Primary")
                ReqLogin = ReadRegistry("ReqLogin")
            Catch ex As Exception
                WriteRegDefault("Primary", -1)
                WriteRegDefault("ReqLogin", 0)
                Primary = ReadRegistry("Primary")
                ReqLogin = ReadRegistry("ReqLogin")
            End Try

            Try
                enablePOSHeader = ReadRegistry("enablePOSHeader")
                POSHeaderFormat = ReadRegistry("POSHeaderFormat")
                enablePOSDetail = ReadRegistry("enablePOSDetail")
                POSDetailFormat = ReadRegistry("POSDetailFormat")
            Catch ex As Exception
                WriteRegDefault("enablePOSHeader", 0)
                WriteRegDefault("POSHeaderFormat", Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData).TrimEnd("\") & "\Brinodor\NetcaddyPro\Backup_Archive\NetcaddyPOS\##RES_TYPE##\MBT##MM####DD##A.CLB")
                WriteRegDefault("enablePOSDetail", 0)
                WriteRegDefault("POSDetailFormat", Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData).TrimEnd("\") & "\Brinodor\NetcaddyPro\Backup_Archive\NetcaddyPOS\##RES_TYPE##\MBD##MM####DD##A.CLB")
                ' After the defaults are written, the repeated call reads the switches that failed
                ' to convert as 0.
                InitializeApplicationSettings()
            End Try

            Try
                enableCustExport = ReadRegistry("enableCustomExport")
                customExportFormat = ReadRegistry("CustomExportFormat")
                customExportType = ReadRegistry("CustomExportType")
            Catch ex As Exception
                WriteRegDefault("enableCustomExport", 0)
                WriteRegDefault("CustomExportFormat", Directory.GetCurrentDirectory & "\NetcaddyExport\##RES_TYPE##\##EXPORTTYPE##_##MM####DD##.TXT")
                WriteRegDefault("CustomExportType", "")
                InitializeApplicationSettings()
            End Try

            Try
                ' On failure the field keeps its previous value, True at start, while -1 is stored
                ' for the next load.
                useWebkit = ReadRegistry("WebKitEnabled")
            Catch ex As Exception
                WriteRegItem("WebKitEnabled", -1)
            End Try


            Try
                proxyDomain = ReadRegistry("proxyDomain")
                proxyUser = ReadRegistry("proxyUser")
                proxyPassword = ReadRegistry("proxyPassword")
                proxyIP = ReadRegistry("proxyIP")
                proxyPort = ReadRegistry("proxyPort")
            Catch ex As Exception
                WriteRegItem("proxyDomain", "")
                WriteRegItem("proxyUser", "")
                WriteRegItem("proxyPassword", "")
                WriteRegItem("proxyIP", "")
                WriteRegItem("proxyPort", "")
                InitializeApplicationSettings()
            End Try


            Try
                ImportTodayPOS = ReadRegistry("ImportTodayPOS")
                ' Any nonzero value, e.g. -1 from a checkbox, becomes 1, the day offset that
                ' getLatestBackups adds to its POS loop.
                If ImportTodayPOS <> 0 Then
                    ImportTodayPOS = 1
                End If
            Catch ex As Exception
                ImportTodayPOS = 0
            End Try

            Try
                ' A failed read stores 7, so later loads find a number.
                futureDays = ReadRegistry("futureCount")
            Catch ex As Exception
                futureDays = 7
                WriteRegItem("futureCount", futureDays)
            End Try

        Catch ex As Exception
            ' Creates the archive folder and writes defaults only for keys that are empty or
            ' invalid, then raises loadSettingsEvent so the user can finish setup.
            Dim backupsDir As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData).TrimEnd("\") & "\Brinodor\NetcaddyPro\Backup_Archive\"
            Directory.CreateDirectory(backupsDir)
            WriteRegDefault("Backups", backupsDir)
            WriteRegDefault("URL", "http://www.brinodor.example")
            WriteRegDefault("siteid", "0")
            WriteRegDefault("facid", "0")
            WriteRegDefault("golf", "0")
            WriteRegDefault("reservations", "0")
            WriteRegDefault("dining", "0")
            WriteRegDefault("Primary", -1)
            WriteRegDefault("ReqLogin", 0)
            WriteRegDefault("WebKitEnabled", -1)
            WriteRegDefault("enablePOSHeader", 0)
            WriteRegDefault("POSHeaderFormat", Directory.GetCurrentDirectory & "\NetcaddyPOS\MBT##MM####DD##A.CLB")
            WriteRegDefault("enablePOSDetail", 0)
            WriteRegDefault("POSDetailFormat", Directory.GetCurrentDirectory & "\NetcaddyPOS\MBD##MM####DD##A.CLB")
            WriteRegDefault("enableCustomExport", 0)
            WriteRegDefault("CustomExportFormat", Directory.GetCurrentDirectory & "\NetcaddyExport\##RES_TYPE##\##EXPORTTYPE##_##MM####DD##.TXT")
            WriteRegDefault("CustomExportType", "")
            RaiseEvent loadSettingsEvent()
        End Try

        ' Runs after both the normal path and the default path, so tempFiles is set for loadXML
        ' either way.
        tempFiles = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData).TrimEnd("\") & "\Brinodor\NetcaddyPro\temp\"
        If Not Directory.Exists(tempFiles) Then Directory.CreateDirectory(tempFiles)

    End Sub

    ' Writes the default only where the key is empty, or where a key whose default is a number (a
    ' switch or a count) holds neither a number nor True or False, so the values on file stay.
    Private Sub WriteRegDefault(ByVal Name As String, ByVal Value As String)
        Dim current As String = ReadRegistry(Name)
        If current = "" OrElse (IsNumeric(Value) AndAlso Not IsNumeric(current) AndAlso Not Boolean.TryParse(current, Nothing)) Then WriteRegItem(Name, Value)
    End Sub

    ''' <summary>
    ''' Loads settings.xml, or starts a new settings element, creates the key's element if it is
    ''' absent, sets its text and saves the whole file; each call reads and rewrites the file.
    ''' </summary>
    Private Sub WriteRegItem(ByVal Name As String, ByVal Value As String)
        Dim xmlS As New XmlDocument
        xmlS.XmlResolver = Nothing
        Dim xmlPath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData).TrimEnd("\") & "\Brinodor\NetcaddyPro"
        If File.Exists(xmlPath & "\settings.xml") Then
            xmlS.Load(xmlPath & "\settings.xml")
        Else
            xmlS.LoadXml("<settings></settings>")
        End If


        Dim node As XmlNode = xmlS.SelectSingleNode("settings/" + Name)
        If node Is Nothing Then
            node = xmlS.CreateNode(XmlNodeType.Element, Name, "")
            xmlS.SelectSingleNode("settings").AppendChild(node)
        End If
        node.InnerText = Value

        xmlS.Save(xmlPath & "\settings.xml")
        xmlS = Nothing
    End Sub

    ''' <summary>
    ''' Setting Value also fires datePicker_ValueChanged, which reloads through dashBack; the raise
    ''' below asks for the load again.
    ''' </summary>
    Private Sub fwdCalBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles fwdCalBtn.MouseClick
        datePicker.Value = datePicker.Value.AddDays(1)
        RaiseEvent loadXMLEvent()
        If dashboardBrowser.Visible Then
            dashboardBrowser.Focus()
        End If
    End Sub

    Private Sub bkCalBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bkCalBtn.MouseClick
        datePicker.Value = datePicker.Value.AddDays(-1)
        RaiseEvent loadXMLEvent()
        If dashboardBrowser.Visible Then
            dashboardBrowser.Focus()
        End If
    End Sub

    Private Sub backup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles backup.MouseClick
        ' Mode switches go through dashBack, which updates the controls and raises the load for
        ' the new mode.
        dashBackSelected = "backup"
        dashBack()
        If dashboardBrowser.Visible Then
            dashboardBrowser.Focus()
        End If
    End Sub

    Private Sub dashboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dashBoard.MouseClick
        dashBackSelected = "dashboard"
        dashBack()
        If dashboardBrowser.Visible Then
            dashboardBrowser.Focus()
        End If
    End Sub

    ''' <summary>
    ''' In backup mode the shown date is downloaded again before the reload; the dashboard just
    ''' reloads with a fresh token.
    ''' </summary>
    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.MouseClick
        Select Case dashBackSelected
            Case "backup"
                getXMLFile(datePicker.Value, type.SelectedItem.value)
                RaiseEvent loadXMLEvent()
            Case "dashboard"
                RaiseEvent loadDashEvent()
        End Select
        If dashboardBrowser.Visible Then
            dashboardBrowser.Focus()
        End If
    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.MouseClick
        ' Prints from xmlViewer, whichever browser is currently showing.
        xmlViewer.ShowPrintDialog()
        If dashboardBrowser.Visible Then
            dashboardBrowser.Focus()
        End If
    End Sub

    Private Sub getReports_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles getReports.MouseClick
        ' Help and report pages belong to neither mode, so both mode buttons are enabled to return
        ' from them.
        dashBoard.Enabled = True
        backup.Enabled = True

        If useWebkit Then
            xmlViewer.Visible = False
            dashboardBrowser.Visible = True

            dashboardBrowser.Load(downloadReportsURL)
        Else
            xmlViewer.Visible = True
            dashboardBrowser.Visible = False
            xmlViewer.Url = New System.Uri(downloadReportsURL)
            xmlViewer.Update()

        End If

        If dashboardBrowser.Visible Then
            dashboardBrowser.Focus()
        End If
    End Sub

    Private Sub help_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles help.MouseClick
        dashBoard.Enabled = True
        backup.Enabled = True

        If useWebkit Then
            xmlViewer.Visible = False
            dashboardBrowser.Visible = True
            dashboardBrowser.Load(helpURL)
        Else
            xmlViewer.Visible = True
            dashboardBrowser.Visible = False
            xmlViewer.Url = New System.Uri(helpURL)
            xmlViewer.Update()
        End If

        If dashboardBrowser.Visible Then
            dashboardBrowser.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Modal here, unlike loadSettings, so control returns only after the settings form closes.
    ''' </summary>
    Private Sub settings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles settingsBtn.MouseClick
        Dim settingsForm = New Settings
        settingsForm.parentFrm = Me
        settingsForm.ShowDialog()
        If dashboardBrowser.Visible Then
            dashboardBrowser.Focus()
        End If
    End Sub

    ''' <summary>
    ''' The worker from the previous tick is aborted, with failures ignored, before a new one runs
    ''' getLatestBackups, which rearms the timer at its end.
    ''' </summary>
    Private Sub backupTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles backupTimer.Tick
        If Not getXMLThread Is Nothing Then
            Try
                getXMLThread.Abort()
            Catch ex As Exception
            End Try
        End If
        getXMLThread = New Thread(AddressOf getLatestBackups)
        ' Same en-US culture as the window thread, for the date and value conversions done during
        ' downloads.
        getXMLThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
        getXMLThread.Start()
    End Sub

    Private Sub xmlViewer_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles xmlViewer.DocumentCompleted
        ' Releases loadXML's busy flag once a page finishes loading.
        waitBox.Visible = False
        waitBox.Refresh()
    End Sub

    'To display gradient across the forms background.
    'We need this event to show gradient for the irregular custom size form at the top of the menu
    'Also need for proper gradient display for both fixed and dynamic size form below the menu
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Paints a 28-pixel top band with a Gainsboro-to-white gradient that stops 189 pixels
        ' short of the right edge, white over the rest of that band, and white from y 29 down.
        Dim g As Graphics = e.Graphics
        Dim lg1 As New System.Drawing.Drawing2D.LinearGradientBrush(New Point(0, 0), New Point(Me.Width - 189, 0), Color.Gainsboro, Color.White)
        Dim lg2 As New System.Drawing.Drawing2D.LinearGradientBrush(New Point(0, 0), New Point(Me.Width, 0), Color.White, Color.White)
        Dim lg1area As New Rectangle(New Point(0, 0), New Point(Me.Width - 189, 28))
        Dim lg2area As New Rectangle(New Point(Me.Width - 190, 0), New Point(Me.Width, 28))
        Dim lg2wideArea As New Rectangle(New Point(0, 29), New Point(Me.Width, Me.Height))
        g.FillRectangle(lg1, lg1area)
        g.FillRectangle(lg2, lg2area)
        g.FillRectangle(lg2, lg2wideArea)
        lg1.Dispose()
        lg2.Dispose()

    End Sub

    ''' <summary>
    ''' Repaints so the gradient follows the new width; minimizing sets allowTimerRefresh to False
    ''' so background passes don't reload the hidden view.
    ''' </summary>
    Private Sub NetcaddyOffline_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.Refresh()
        If Me.WindowState = FormWindowState.Minimized Then
            allowTimerRefresh = False
        Else
            allowTimerRefresh = True
        End If
    End Sub
End Class
