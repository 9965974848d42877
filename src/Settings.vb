Imports System.Xml
Public Class Settings
    Public parentFrm As NetcaddyOffline
    Public lastSaveBackupLocation As String

    ''' <summary>
    ''' Checked set in code does not raise Click, so the POS text boxes are synced here after
    ''' loading.
    ''' </summary>
    Private Sub Settings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load 'Before form load

        InitializeApplicationSettings() 'Load application settings
        ' The box is hidden, but its loaded value still round-trips through WebKitEnabled on save.
        chkUseIE.Visible = False
        '---Set the enabled toggle on POS fields---'
        If chkPOSHeader.Checked = True Then
            txtPOSHeader.Enabled = True
        Else
            txtPOSHeader.Enabled = False
        End If

        If chkPOSDetail.Checked = True Then
            txtPOSDetail.Enabled = True
        Else
            txtPOSDetail.Enabled = False
        End If
        '--------------------------------------------'

    End Sub

    Private Sub chkPOSHeader_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPOSHeader.Click 'When the pos header onclick toggle changes
        If chkPOSHeader.Checked = True Then
            txtPOSHeader.Enabled = True
        Else
            txtPOSHeader.Enabled = False
        End If
    End Sub

    Private Sub chkPOSDetail_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPOSDetail.Click 'When the pos detail onclick toggle changes
        If chkPOSDetail.Checked = True Then
            txtPOSDetail.Enabled = True
        Else
            txtPOSDetail.Enabled = False
        End If
    End Sub

    Private Sub Browse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Browse.Click 'When the browse option is clicked
        fbd.Description = "Select the directory where your backups will be stored." 'Set the title
        ' The dialog opens on the typed path only where that folder exists. Nothing is created
        ' here; saving creates the folder.
        If IO.Directory.Exists(backups.Text) Then 'If the directory exists
            fbd.SelectedPath = backups.Text 'Set the browse folder to the currently set backup path
        End If
        If fbd.ShowDialog() = System.Windows.Forms.DialogResult.OK Then 'If they select ok
            backups.Text = fbd.SelectedPath 'Set the path to the backup path
        End If

    End Sub

    Private Sub saveBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles saveBtn.Click

        ' Only the primary backup machine creates or moves the backup folder. The settings below
        ' are written on every machine.
        If chkPrimaryMachine.Checked = True Then
            Try
                ' Creating the folder first gives the move below an existing target.
                If Not IO.Directory.Exists(backups.Text) Then

                    IO.Directory.CreateDirectory(backups.Text)

                End If
            Catch
                ' This only warns. The save still goes on and stores the new path.
                MessageBox.Show("Unable to create directory. Please manually create the directory and verify permissions.", "", MessageBoxButtons.OK)
            End Try

            Try
                ' Old and new paths are compared case-insensitively, since Windows paths ignore
                ' case. Folders and files are moved before the old folder is deleted. Any failure
                ' skips the delete, so the old copy stays in place.
                If LCase(lastSaveBackupLocation) <> LCase(backups.Text) Then 'If the backup location has been changed we need to move the current archives

                    'Move current directories
                    For Each directory As String In IO.Directory.GetDirectories(lastSaveBackupLocation)
                        ' Each folder keeps its name under the new path.
                        ' Example: old "C:\Old", new "D:\New", folder "C:\Old\Golf" gives
                        ' "D:\New\Golf".
                        Dim newDIR As String = backups.Text.TrimEnd("\") & "\" & IO.Path.GetFileName(directory)
                        IO.Directory.Move(directory, newDIR)
                    Next

                    'Move current files
                    For Each file As String In IO.Directory.GetFiles(lastSaveBackupLocation)
                        IO.File.Move(file, backups.Text.TrimEnd("\") & "\" & IO.Path.GetFileName(file))
                    Next

                    'Delete old directory
                    IO.Directory.Delete(lastSaveBackupLocation, True)

                End If
            Catch
                MessageBox.Show("Unable to move directory. Please manually create the directory, copy the files, and verify permissions.", "", MessageBoxButtons.OK)
            End Try

        End If

        'Rewrite with new values
        WriteRegItem("Backups", backups.Text)
        WriteRegItem("futureCount", txtFutDays.Text)
        WriteRegItem("URL", url.Text)
        WriteRegItem("userID", userID.Text)
        WriteRegItem("password", password.Text)
        WriteRegItem("siteid", siteID.Text)
        WriteRegItem("facid", facID.Text)
        ' CInt(True) is -1, so checked boxes are stored as "-1" and unchecked as "0". CBool reads
        ' both back.
        WriteRegItem("golf", CStr(CInt(chkGolf.Checked)))
        WriteRegItem("reservations", CStr(CInt(chkReservations.Checked)))
        WriteRegItem("dining", CStr(CInt(chkDining.Checked)))
        WriteRegItem("Primary", CStr(CInt(chkPrimaryMachine.Checked)))
        WriteRegItem("WorkOffline", CStr(CInt(chkWorkOffline.Checked)))
        WriteRegItem("ReqLogin", CStr(CInt(chkRequireLogin.Checked)))
        WriteRegItem("enablePOSHeader", CStr(CInt(chkPOSHeader.Checked)))
        WriteRegItem("POSHeaderFormat", txtPOSHeader.Text)
        WriteRegItem("enablePOSDetail", CStr(CInt(chkPOSDetail.Checked)))
        WriteRegItem("POSDetailFormat", txtPOSDetail.Text)
        WriteRegItem("proxyDomain", proxyDomain.Text)
        WriteRegItem("proxyUser", proxyUser.Text)
        WriteRegItem("proxyPassword", proxyPassword.Text)
        WriteRegItem("proxyIP", proxyIP.Text)
        WriteRegItem("proxyPort", proxyPort.Text)
        WriteRegItem("IPVerify", CStr(CInt(chkEnableIPVerify.Checked)))
        ' This key holds the inverse of the IE box, stored as "True" or "False".
        WriteRegItem("WebKitEnabled", CStr(Not chkUseIE.Checked))
        WriteRegItem("enableCustomExport", CStr(CInt(chkCustExpEnabled.Checked)))
        WriteRegItem("CustomExportFormat", txtCustExport.Text)
        WriteRegItem("CustomExportType", txtCustExportType.Text)
        WriteRegItem("ImportTodayPOS", CStr(CInt(chkImportTodayPOS.Checked)))


        ' parentFrm must be set before the form is shown. It reloads only after every value has
        ' been written, so it sees the new settings.
        parentFrm.reloadForm()
        Me.Close()


    End Sub

    Private Sub cancelbtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelbtn.Click
        Me.Close()
    End Sub

    Public Function ReadRegistry(ByVal RegistryKeyName As String) As String
        Dim doc As New XmlDocument
        ' With no resolver, loading the file does not fetch external DTDs or entities.
        doc.XmlResolver = Nothing
        Dim path As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData).TrimEnd("\") & "\Brinodor\NetcaddyPro"
        If IO.File.Exists(path & "\settings.xml") Then
            doc.Load(path & "\settings.xml")
        Else
            doc.LoadXml("<settings></settings>")
        End If
        Dim rv As String = ""
        ' A missing key comes back as an empty string, and CBool("") throws. Those throws are what
        ' send InitializeApplicationSettings into its catch blocks that seed defaults. The new
        ' empty element is saved to the AppData file read above.
        Dim node As XmlNode = doc.SelectSingleNode("settings/" & RegistryKeyName)
        If node Is Nothing Then
            node = doc.CreateNode(XmlNodeType.Element, RegistryKeyName, "")
            node.InnerText = rv
            doc.SelectSingleNode("settings").AppendChild(node)
            doc.Save(path & "\settings.xml")
        Else
            rv = node.InnerText
        End If
        ' Key names go into the XPath unchanged, so they must be plain element names with no
        ' slashes or spaces.
        doc = Nothing
        Return rv
    End Function

    Private Sub InitializeApplicationSettings()
        Try
            backups.Text = ReadRegistry("Backups")
            ' This is kept as the "before" path, so saving can tell whether the archives need
            ' moving.
            lastSaveBackupLocation = backups.Text
            url.Text = ReadRegistry("URL")
            userID.Text = ReadRegistry("userID")
            password.Text = ReadRegistry("password")
            siteID.Text = ReadRegistry("siteid")
            facID.Text = ReadRegistry("facid")
            chkGolf.Checked = CBool(ReadRegistry("golf"))
            chkReservations.Checked = CBool(ReadRegistry("reservations"))
            chkDining.Checked = CBool(ReadRegistry("dining"))
            chkPrimaryMachine.Checked = CBool(ReadRegistry("Primary"))
            chkRequireLogin.Checked = CBool(ReadRegistry("ReqLogin"))

            Try
                chkWorkOffline.Checked = CBool(ReadRegistry("WorkOffline"))
            Catch
                chkWorkOffline.Checked = False
            End Try

            Try
                chkEnableIPVerify.Checked = CBool(ReadRegistry("IPVerify"))
            Catch
                ' "-1" matches how a checked box is stored on save.
                WriteRegItem("IPVerify", -1)
                chkEnableIPVerify.Checked = True
            End Try

            Try
                chkUseIE.Checked = Not CBool(ReadRegistry("WebKitEnabled"))
            Catch ex As Exception
                WriteRegItem("WebKitEnabled", -1)
            End Try

            'Try to load POS download settings
            Try

                chkPOSHeader.Checked = CBool(ReadRegistry("enablePOSHeader"))
                txtPOSHeader.Text = ReadRegistry("POSHeaderFormat")
                chkPOSDetail.Checked = CBool(ReadRegistry("enablePOSDetail"))
                txtPOSDetail.Text = ReadRegistry("POSDetailFormat")

            Catch ex As Exception
                'Attempt to write POS download settings, if it fails then there is nto a write permission issue and we cannnot retain settings
                WriteRegDefault("enablePOSHeader", 0)
                WriteRegDefault("POSHeaderFormat", IO.Directory.GetCurrentDirectory() & "\NetcaddyPOS\##RES_TYPE##\MBT##MM####DD##A.CLB")
                WriteRegDefault("enablePOSDetail", 0)
                WriteRegDefault("POSDetailFormat", IO.Directory.GetCurrentDirectory() & "\NetcaddyPOS\##RES_TYPE##\MBD##MM####DD##A.CLB")
                InitializeApplicationSettings()
            End Try

            'Try to load custom export settings
            Try

                chkCustExpEnabled.Checked = CBool(ReadRegistry("enableCustomExport"))
                txtCustExport.Text = ReadRegistry("CustomExportFormat")
                txtCustExportType.Text = ReadRegistry("CustomExportType")

            Catch ex As Exception
                WriteRegDefault("enableCustomExport", 0)
                WriteRegDefault("CustomExportFormat", IO.Directory.GetCurrentDirectory() & "\NetcaddyExport\##RES_TYPE##\##EXPORTTYPE##_##MM####DD##.TXT")
                WriteRegDefault("CustomExportType", "")
                ' The rerun reloads the controls from the values just written. It relies on every
                ' read parsing on the second pass.
                InitializeApplicationSettings()
            End Try

            'Try to import today POS
            Try
                chkImportTodayPOS.Checked = CBool(ReadRegistry("ImportTodayPOS"))
            Catch
                chkImportTodayPOS.Checked = False
            End Try

            'If proxy settings dont exist, create them
            Try
                proxyDomain.Text = ReadRegistry("proxyDomain")
                proxyUser.Text = ReadRegistry("proxyUser")
                proxyPassword.Text = ReadRegistry("proxyPassword")
                proxyIP.Text = ReadRegistry("proxyIP")
                proxyPort.Text = ReadRegistry("proxyPort")
            Catch ex As Exception
                WriteRegItem("proxyDomain", "")
                WriteRegItem("proxyUser", "")
                WriteRegItem("proxyPassword", "")
                WriteRegItem("proxyIP", "")
                WriteRegItem("proxyPort", "")
                InitializeApplicationSettings()
            End Try

            'If future days exist, if not, set it to 7
            Try
                ' The round trip through CInt keeps the field numeric. "7.6" becomes "8", and an
                ' empty or non-numeric value falls back to 7.
                txtFutDays.Text = CStr(CInt(Me.ReadRegistry("futureCount")))
            Catch ex As Exception
                txtFutDays.Text = 7
            End Try

        Catch ex As Exception
            ' Reaching this branch means one of the unguarded reads above failed. Each listed key
            ' that is missing or does not parse is then set to its default, and the URL, login and
            ' site IDs already on file stay, before the method runs again.
            Dim backupLoc As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData).TrimEnd("\") & "\Brinodor\NetcaddyPro\Backup_Archive\"
            IO.Directory.CreateDirectory(backupLoc)
            WriteRegDefault("Backups", backupLoc)
            WriteRegDefault("URL", "http://www.brinodor.com")
            WriteRegDefault("userID", "webID")
            WriteRegDefault("password", "pass")
            WriteRegDefault("siteid", "0")
            WriteRegDefault("facid", "0")
            WriteRegDefault("golf", "0")
            WriteRegDefault("reservations", "0")
            WriteRegDefault("dining", "0")
            WriteRegDefault("IPVerify", -1)
            WriteRegDefault("Primary", -1)
            WriteRegDefault("ReqLogin", 0)
            WriteRegDefault("enablePOSHeader", 0)
            WriteRegDefault("POSHeaderFormat", IO.Directory.GetCurrentDirectory() & "\NetcaddyPOS\##RES_TYPE##\MBT##MM####DD##A.CLB")
            WriteRegDefault("enablePOSDetail", 0)
            WriteRegDefault("POSDetailFormat", IO.Directory.GetCurrentDirectory() & "\NetcaddyPOS\##RES_TYPE##\MBD##MM####DD##A.CLB")
            WriteRegDefault("enableCustomExport", 0)
            WriteRegDefault("CustomExportFormat", IO.Directory.GetCurrentDirectory() & "\NetcaddyExport\##RES_TYPE##\##EXPORTTYPE##_##MM####DD##.TXT")
            WriteRegDefault("CustomExportType", "")
            InitializeApplicationSettings()
        End Try

    End Sub

    ''' <summary>
    ''' Writes the default only where the key is empty, or where a key whose default is a number (a
    ''' switch or a count) holds neither a number nor True or False, so the values on file stay.
    ''' </summary>
    Private Sub WriteRegDefault(ByVal Name As String, ByVal Value As String)
        Dim current As String = ReadRegistry(Name)
        If current = "" OrElse (IsNumeric(Value) AndAlso Not IsNumeric(current) AndAlso Not Boolean.TryParse(current, Nothing)) Then WriteRegItem(Name, Value)
    End Sub

    ''' <summary>
    ''' Each call loads, edits and rewrites the whole file, so a save rewrites it once per key. The
    ''' AppData folder must already exist for Save to succeed.
    ''' </summary>
    Private Sub WriteRegItem(ByVal Name As String, ByVal Value As String)
        Dim doc As New XmlDocument
        doc.XmlResolver = Nothing
        Dim path As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData).TrimEnd("\") & "\Brinodor\NetcaddyPro"
        If IO.File.Exists(path & "\settings.xml") Then
            doc.Load(path & "\settings.xml")
        Else
            doc.LoadXml("<settings></settings>")
        End If
        Dim node As XmlNode = doc.SelectSingleNode("settings/" & Name)
        If node Is Nothing Then
            node = doc.CreateNode(XmlNodeType.Element, Name, "")
            doc.SelectSingleNode("settings").AppendChild(node)
        End If
        node.InnerText = Value
        doc.Save(path & "\settings.xml")
        doc = Nothing
    End Sub


End Class
