<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Settings
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Settings))
        Me.siteID = New System.Windows.Forms.TextBox
        Me.backups = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Browse = New System.Windows.Forms.Button
        Me.url = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.chkGolf = New System.Windows.Forms.CheckBox
        Me.chkDining = New System.Windows.Forms.CheckBox
        Me.chkReservations = New System.Windows.Forms.CheckBox
        Me.saveBtn = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.facID = New System.Windows.Forms.TextBox
        Me.fbd = New System.Windows.Forms.FolderBrowserDialog
        Me.Label5 = New System.Windows.Forms.Label
        Me.password = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.userID = New System.Windows.Forms.TextBox
        Me.cancelbtn = New System.Windows.Forms.Button
        Me.ttBuddy = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtPOSHeader = New System.Windows.Forms.TextBox
        Me.chkPOSHeader = New System.Windows.Forms.CheckBox
        Me.chkPOSDetail = New System.Windows.Forms.CheckBox
        Me.txtPOSDetail = New System.Windows.Forms.TextBox
        Me.txtFutDays = New System.Windows.Forms.TextBox
        Me.proxyUser = New System.Windows.Forms.TextBox
        Me.proxyPassword = New System.Windows.Forms.TextBox
        Me.proxyDomain = New System.Windows.Forms.TextBox
        Me.proxyPort = New System.Windows.Forms.TextBox
        Me.proxyIP = New System.Windows.Forms.TextBox
        Me.chkWorkOffline = New System.Windows.Forms.CheckBox
        Me.txtCustExport = New System.Windows.Forms.TextBox
        Me.chkCustExpEnabled = New System.Windows.Forms.CheckBox
        Me.txtCustExportType = New System.Windows.Forms.TextBox
        Me.chkPrimaryMachine = New System.Windows.Forms.CheckBox
        Me.chkRequireLogin = New System.Windows.Forms.CheckBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.chkEnableIPVerify = New System.Windows.Forms.CheckBox
        Me.chkUseIE = New System.Windows.Forms.CheckBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.chkImportTodayPOS = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'siteID
        '
        Me.siteID.Location = New System.Drawing.Point(12, 30)
        Me.siteID.Name = "siteID"
        Me.siteID.Size = New System.Drawing.Size(48, 20)
        Me.siteID.TabIndex = 0
        Me.ttBuddy.SetToolTip(Me.siteID, "Enter your website id in this field. Your Brinodor Support Represenative can" & _
                " provide this number for you if you do not know your website id.")
        '
        'backups
        '
        Me.backups.Location = New System.Drawing.Point(71, 71)
        Me.backups.Name = "backups"
        Me.backups.Size = New System.Drawing.Size(259, 20)
        Me.backups.TabIndex = 5
        Me.backups.Text = "c:\Brinodor\NetcaddyOffline\Backup\"
        Me.ttBuddy.SetToolTip(Me.backups, "Enter the folder path to the location on your computer or network where you want " & _
                "to store your Netcaddy Pro backup archives.")
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Site ID"
        '
        'Browse
        '
        Me.Browse.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Browse.Image = CType(resources.GetObject("Browse.Image"), System.Drawing.Image)
        Me.Browse.Location = New System.Drawing.Point(334, 68)
        Me.Browse.Name = "Browse"
        Me.Browse.Size = New System.Drawing.Size(24, 23)
        Me.Browse.TabIndex = 6
        Me.ttBuddy.SetToolTip(Me.Browse, "Click here to browse folders on your computer and local network for a Netcaddy Pr" & _
                "o backup location.")
        Me.Browse.UseVisualStyleBackColor = True
        '
        'url
        '
        Me.url.Location = New System.Drawing.Point(71, 30)
        Me.url.Name = "url"
        Me.url.Size = New System.Drawing.Size(190, 20)
        Me.url.TabIndex = 1
        Me.url.Text = "http://www.brinodor.com"
        Me.ttBuddy.SetToolTip(Me.url, "Enter your website address in this field. Please be sure to begin with http://. E" & _
                "xample: http://support.brinodor.com")
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(69, 14)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(62, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Website Url"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(68, 55)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(89, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Backup Directory"
        '
        'chkGolf
        '
        Me.chkGolf.AutoSize = True
        Me.chkGolf.Location = New System.Drawing.Point(35, 341)
        Me.chkGolf.Name = "chkGolf"
        Me.chkGolf.Size = New System.Drawing.Size(94, 17)
        Me.chkGolf.TabIndex = 17
        Me.chkGolf.Text = "Netcaddy Golf"
        Me.ttBuddy.SetToolTip(Me.chkGolf, "Check this box if your club uses Netcaddy Golf and you would like Netcaddy Pro to" & _
                " manage your Netcaddy Golf backup archives and interactive dashboards.")
        Me.chkGolf.UseVisualStyleBackColor = True
        '
        'chkDining
        '
        Me.chkDining.AutoSize = True
        Me.chkDining.Location = New System.Drawing.Point(317, 341)
        Me.chkDining.Name = "chkDining"
        Me.chkDining.Size = New System.Drawing.Size(105, 17)
        Me.chkDining.TabIndex = 19
        Me.chkDining.Text = "Netcaddy Dining"
        Me.ttBuddy.SetToolTip(Me.chkDining, "Check this box if your club uses Netcaddy Dining and you would like Netcaddy Pro " & _
                "to manage your Netcaddy Dining backup archives and interactive dashboards.")
        Me.chkDining.UseVisualStyleBackColor = True
        '
        'chkReservations
        '
        Me.chkReservations.AutoSize = True
        Me.chkReservations.Location = New System.Drawing.Point(152, 341)
        Me.chkReservations.Name = "chkReservations"
        Me.chkReservations.Size = New System.Drawing.Size(137, 17)
        Me.chkReservations.TabIndex = 18
        Me.chkReservations.Text = "Netcaddy Reservations"
        Me.ttBuddy.SetToolTip(Me.chkReservations, "Check this box if your club uses Netcaddy Reservations (Tennis,Squash, Lessons, e" & _
                "tc.) and you would like Netcaddy Pro to manage your Netcaddy Reservations backup" & _
                " archives and interactive dashboards.")
        Me.chkReservations.UseVisualStyleBackColor = True
        '
        'saveBtn
        '
        Me.saveBtn.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.saveBtn.Image = CType(resources.GetObject("saveBtn.Image"), System.Drawing.Image)
        Me.saveBtn.Location = New System.Drawing.Point(162, 420)
        Me.saveBtn.Name = "saveBtn"
        Me.saveBtn.Size = New System.Drawing.Size(42, 36)
        Me.saveBtn.TabIndex = 22
        Me.ttBuddy.SetToolTip(Me.saveBtn, "Click here to save changes.")
        Me.saveBtn.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(9, 55)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(53, 13)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "Facility ID"
        '
        'facID
        '
        Me.facID.Location = New System.Drawing.Point(12, 71)
        Me.facID.Name = "facID"
        Me.facID.Size = New System.Drawing.Size(48, 20)
        Me.facID.TabIndex = 4
        Me.ttBuddy.SetToolTip(Me.facID, "Enter your website facility id in this field. Your Brinodor Support Represen" & _
                "ative can provide this number for you if you do not know your website facility i" & _
                "d.")
        '
        'fbd
        '
        Me.fbd.RootFolder = System.Environment.SpecialFolder.MyComputer
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(362, 14)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(53, 13)
        Me.Label5.TabIndex = 14
        Me.Label5.Text = "Password"
        '
        'password
        '
        Me.password.Location = New System.Drawing.Point(364, 30)
        Me.password.Name = "password"
        Me.password.Size = New System.Drawing.Size(79, 20)
        Me.password.TabIndex = 3
        Me.password.Text = "pass"
        Me.ttBuddy.SetToolTip(Me.password, "Enter the password you use to login to your website.")
        Me.password.UseSystemPasswordChar = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(265, 14)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(55, 13)
        Me.Label6.TabIndex = 16
        Me.Label6.Text = "Username"
        '
        'userID
        '
        Me.userID.Location = New System.Drawing.Point(267, 30)
        Me.userID.Name = "userID"
        Me.userID.Size = New System.Drawing.Size(91, 20)
        Me.userID.TabIndex = 2
        Me.userID.Text = "webID"
        Me.ttBuddy.SetToolTip(Me.userID, "Enter the username you use to login to your website.")
        '
        'cancelbtn
        '
        Me.cancelbtn.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cancelbtn.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cancelbtn.Image = CType(resources.GetObject("cancelbtn.Image"), System.Drawing.Image)
        Me.cancelbtn.Location = New System.Drawing.Point(219, 420)
        Me.cancelbtn.Name = "cancelbtn"
        Me.cancelbtn.Size = New System.Drawing.Size(42, 36)
        Me.cancelbtn.TabIndex = 23
        Me.ttBuddy.SetToolTip(Me.cancelbtn, "Click here to cancel changes.")
        Me.cancelbtn.UseVisualStyleBackColor = True
        '
        'ttBuddy
        '
        Me.ttBuddy.AutoPopDelay = 5000
        Me.ttBuddy.InitialDelay = 500
        Me.ttBuddy.IsBalloon = True
        Me.ttBuddy.ReshowDelay = 500
        Me.ttBuddy.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.ttBuddy.ToolTipTitle = "Help Info"
        '
        'txtPOSHeader
        '
        Me.txtPOSHeader.Location = New System.Drawing.Point(12, 198)
        Me.txtPOSHeader.Name = "txtPOSHeader"
        Me.txtPOSHeader.Size = New System.Drawing.Size(431, 20)
        Me.txtPOSHeader.TabIndex = 14
        Me.txtPOSHeader.Text = "c:\Brinodor\NetcaddyOffline\Backup\##RES_TYPE##\chH_##MM##_##DD##" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "_##YYYY##.txt" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.ttBuddy.SetToolTip(Me.txtPOSHeader, "Enter the file path format to be used to store POS heading records.")
        '
        'chkPOSHeader
        '
        Me.chkPOSHeader.AutoSize = True
        Me.chkPOSHeader.Location = New System.Drawing.Point(157, 182)
        Me.chkPOSHeader.Name = "chkPOSHeader"
        Me.chkPOSHeader.Size = New System.Drawing.Size(71, 17)
        Me.chkPOSHeader.TabIndex = 13
        Me.chkPOSHeader.Text = "Enabled?"
        Me.ttBuddy.SetToolTip(Me.chkPOSHeader, "Check this box to enable download of POS heading files.")
        Me.chkPOSHeader.UseVisualStyleBackColor = True
        '
        'chkPOSDetail
        '
        Me.chkPOSDetail.AutoSize = True
        Me.chkPOSDetail.Location = New System.Drawing.Point(157, 223)
        Me.chkPOSDetail.Name = "chkPOSDetail"
        Me.chkPOSDetail.Size = New System.Drawing.Size(71, 17)
        Me.chkPOSDetail.TabIndex = 15
        Me.chkPOSDetail.Text = "Enabled?"
        Me.ttBuddy.SetToolTip(Me.chkPOSDetail, "Check this box to enable download of POS detail files.")
        Me.chkPOSDetail.UseVisualStyleBackColor = True
        '
        'txtPOSDetail
        '
        Me.txtPOSDetail.Location = New System.Drawing.Point(12, 239)
        Me.txtPOSDetail.Name = "txtPOSDetail"
        Me.txtPOSDetail.Size = New System.Drawing.Size(431, 20)
        Me.txtPOSDetail.TabIndex = 16
        Me.txtPOSDetail.Text = "c:\Brinodor\NetcaddyOffline\Backup\##RES_TYPE##\chD_##MM##_##DD##" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "_##YYYY##.txt"
        Me.ttBuddy.SetToolTip(Me.txtPOSDetail, "Enter the file path format to be used to store POS detail records.")
        '
        'txtFutDays
        '
        Me.txtFutDays.Location = New System.Drawing.Point(407, 71)
        Me.txtFutDays.Name = "txtFutDays"
        Me.txtFutDays.Size = New System.Drawing.Size(36, 20)
        Me.txtFutDays.TabIndex = 7
        Me.txtFutDays.Text = "7"
        Me.txtFutDays.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ttBuddy.SetToolTip(Me.txtFutDays, "Number of days of backups of future data to collect during update.")
        '
        'proxyUser
        '
        Me.proxyUser.Location = New System.Drawing.Point(265, 113)
        Me.proxyUser.Name = "proxyUser"
        Me.proxyUser.Size = New System.Drawing.Size(91, 20)
        Me.proxyUser.TabIndex = 9
        Me.ttBuddy.SetToolTip(Me.proxyUser, "Leave blank if not behind a proxy server. ")
        '
        'proxyPassword
        '
        Me.proxyPassword.Location = New System.Drawing.Point(362, 113)
        Me.proxyPassword.Name = "proxyPassword"
        Me.proxyPassword.Size = New System.Drawing.Size(80, 20)
        Me.proxyPassword.TabIndex = 10
        Me.ttBuddy.SetToolTip(Me.proxyPassword, "Leave blank if not behind a proxy server. ")
        Me.proxyPassword.UseSystemPasswordChar = True
        '
        'proxyDomain
        '
        Me.proxyDomain.Location = New System.Drawing.Point(12, 113)
        Me.proxyDomain.Name = "proxyDomain"
        Me.proxyDomain.Size = New System.Drawing.Size(247, 20)
        Me.proxyDomain.TabIndex = 8
        Me.ttBuddy.SetToolTip(Me.proxyDomain, "Leave blank if not behind a proxy server. ")
        '
        'proxyPort
        '
        Me.proxyPort.Location = New System.Drawing.Point(267, 154)
        Me.proxyPort.Name = "proxyPort"
        Me.proxyPort.Size = New System.Drawing.Size(53, 20)
        Me.proxyPort.TabIndex = 12
        Me.ttBuddy.SetToolTip(Me.proxyPort, "Leave blank if not behind a proxy server. ")
        '
        'proxyIP
        '
        Me.proxyIP.Location = New System.Drawing.Point(14, 154)
        Me.proxyIP.Name = "proxyIP"
        Me.proxyIP.Size = New System.Drawing.Size(247, 20)
        Me.proxyIP.TabIndex = 11
        Me.ttBuddy.SetToolTip(Me.proxyIP, "Leave blank if not behind a proxy server. ")
        '
        'chkWorkOffline
        '
        Me.chkWorkOffline.AutoSize = True
        Me.chkWorkOffline.Location = New System.Drawing.Point(337, 154)
        Me.chkWorkOffline.Name = "chkWorkOffline"
        Me.chkWorkOffline.Size = New System.Drawing.Size(85, 17)
        Me.chkWorkOffline.TabIndex = 42
        Me.chkWorkOffline.Text = "Work Offline"
        Me.ttBuddy.SetToolTip(Me.chkWorkOffline, "Check this box to disable all internet connectivity to Netcaddy Pro.")
        Me.chkWorkOffline.UseVisualStyleBackColor = True
        '
        'txtCustExport
        '
        Me.txtCustExport.Location = New System.Drawing.Point(11, 282)
        Me.txtCustExport.Name = "txtCustExport"
        Me.txtCustExport.Size = New System.Drawing.Size(309, 20)
        Me.txtCustExport.TabIndex = 46
        Me.txtCustExport.Text = "c:\Brinodor\NetcaddyOffline\Backup\##RES_TYPE##\exp_##MM##_##DD##" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "_##YYYY##.txt"
        Me.ttBuddy.SetToolTip(Me.txtCustExport, "Enter the file path format to be used to store POS detail records.")
        '
        'chkCustExpEnabled
        '
        Me.chkCustExpEnabled.AutoSize = True
        Me.chkCustExpEnabled.Location = New System.Drawing.Point(156, 266)
        Me.chkCustExpEnabled.Name = "chkCustExpEnabled"
        Me.chkCustExpEnabled.Size = New System.Drawing.Size(71, 17)
        Me.chkCustExpEnabled.TabIndex = 45
        Me.chkCustExpEnabled.Text = "Enabled?"
        Me.ttBuddy.SetToolTip(Me.chkCustExpEnabled, "Check this box to enable download of POS detail files.")
        Me.chkCustExpEnabled.UseVisualStyleBackColor = True
        '
        'txtCustExportType
        '
        Me.txtCustExportType.Location = New System.Drawing.Point(326, 282)
        Me.txtCustExportType.Name = "txtCustExportType"
        Me.txtCustExportType.Size = New System.Drawing.Size(116, 20)
        Me.txtCustExportType.TabIndex = 48
        Me.ttBuddy.SetToolTip(Me.txtCustExportType, "Enter the file path format to be used to store POS detail records.")
        '
        'chkPrimaryMachine
        '
        Me.chkPrimaryMachine.AutoSize = True
        Me.chkPrimaryMachine.Checked = True
        Me.chkPrimaryMachine.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPrimaryMachine.Location = New System.Drawing.Point(35, 362)
        Me.chkPrimaryMachine.Name = "chkPrimaryMachine"
        Me.chkPrimaryMachine.Size = New System.Drawing.Size(239, 17)
        Me.chkPrimaryMachine.TabIndex = 20
        Me.chkPrimaryMachine.Text = "This computer is the primary backup location."
        Me.chkPrimaryMachine.UseVisualStyleBackColor = True
        '
        'chkRequireLogin
        '
        Me.chkRequireLogin.AutoSize = True
        Me.chkRequireLogin.Location = New System.Drawing.Point(282, 362)
        Me.chkRequireLogin.Name = "chkRequireLogin"
        Me.chkRequireLogin.Size = New System.Drawing.Size(136, 17)
        Me.chkRequireLogin.TabIndex = 21
        Me.chkRequireLogin.Text = "Require login on open?"
        Me.chkRequireLogin.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(9, 182)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(121, 13)
        Me.Label7.TabIndex = 24
        Me.Label7.Text = "POS Header File Format"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(9, 223)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(113, 13)
        Me.Label8.TabIndex = 27
        Me.Label8.Text = "POS Detail File Format"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(359, 74)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(42, 13)
        Me.Label9.TabIndex = 29
        Me.Label9.Text = "Browse"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(406, 57)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(31, 13)
        Me.Label10.TabIndex = 31
        Me.Label10.Text = "Days"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(263, 97)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(84, 13)
        Me.Label11.TabIndex = 37
        Me.Label11.Text = "Proxy Username"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(360, 97)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(82, 13)
        Me.Label12.TabIndex = 36
        Me.Label12.Text = "Proxy Password"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(10, 97)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(106, 13)
        Me.Label13.TabIndex = 33
        Me.Label13.Text = "Proxy Server Domain"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(265, 138)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(55, 13)
        Me.Label14.TabIndex = 41
        Me.Label14.Text = "Proxy Port"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(12, 138)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(121, 13)
        Me.Label15.TabIndex = 39
        Me.Label15.Text = "Proxy Server IP Address"
        '
        'chkEnableIPVerify
        '
        Me.chkEnableIPVerify.AutoSize = True
        Me.chkEnableIPVerify.Checked = True
        Me.chkEnableIPVerify.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkEnableIPVerify.Location = New System.Drawing.Point(35, 385)
        Me.chkEnableIPVerify.Name = "chkEnableIPVerify"
        Me.chkEnableIPVerify.Size = New System.Drawing.Size(259, 17)
        Me.chkEnableIPVerify.TabIndex = 43
        Me.chkEnableIPVerify.Text = "Enable IP verification for backup update requests"
        Me.chkEnableIPVerify.UseVisualStyleBackColor = True
        '
        'chkUseIE
        '
        Me.chkUseIE.AutoSize = True
        Me.chkUseIE.Location = New System.Drawing.Point(300, 385)
        Me.chkUseIE.Name = "chkUseIE"
        Me.chkUseIE.Size = New System.Drawing.Size(131, 17)
        Me.chkUseIE.TabIndex = 44
        Me.chkUseIE.Text = "Use IE Shell Browser?"
        Me.chkUseIE.UseVisualStyleBackColor = True
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(8, 266)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(129, 13)
        Me.Label16.TabIndex = 47
        Me.Label16.Text = "Custom Export File Format"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(323, 266)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(102, 13)
        Me.Label17.TabIndex = 49
        Me.Label17.Text = "Custom Export Type"
        '
        'chkImportTodayPOS
        '
        Me.chkImportTodayPOS.AutoSize = True
        Me.chkImportTodayPOS.Location = New System.Drawing.Point(234, 222)
        Me.chkImportTodayPOS.Name = "chkImportTodayPOS"
        Me.chkImportTodayPOS.Size = New System.Drawing.Size(192, 17)
        Me.chkImportTodayPOS.TabIndex = 50
        Me.chkImportTodayPOS.Text = "Allow Current Day POS Download?"
        Me.ttBuddy.SetToolTip(Me.chkImportTodayPOS, resources.GetString("chkImportTodayPOS.ToolTip"))
        Me.chkImportTodayPOS.UseVisualStyleBackColor = True
        '
        'Settings
        '
        Me.AcceptButton = Me.saveBtn
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gainsboro
        Me.CancelButton = Me.cancelbtn
        Me.ClientSize = New System.Drawing.Size(483, 468)
        Me.Controls.Add(Me.chkImportTodayPOS)
        Me.Controls.Add(Me.txtCustExportType)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.txtCustExport)
        Me.Controls.Add(Me.chkCustExpEnabled)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.chkUseIE)
        Me.Controls.Add(Me.chkEnableIPVerify)
        Me.Controls.Add(Me.chkWorkOffline)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.proxyPort)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.proxyIP)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.proxyUser)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.proxyPassword)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.proxyDomain)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.txtFutDays)
        Me.Controls.Add(Me.txtPOSHeader)
        Me.Controls.Add(Me.txtPOSDetail)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.chkPOSDetail)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.chkPOSHeader)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.chkRequireLogin)
        Me.Controls.Add(Me.chkPrimaryMachine)
        Me.Controls.Add(Me.cancelbtn)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.userID)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.password)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.facID)
        Me.Controls.Add(Me.saveBtn)
        Me.Controls.Add(Me.chkReservations)
        Me.Controls.Add(Me.chkDining)
        Me.Controls.Add(Me.chkGolf)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.url)
        Me.Controls.Add(Me.Browse)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.backups)
        Me.Controls.Add(Me.siteID)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(491, 495)
        Me.MinimumSize = New System.Drawing.Size(491, 495)
        Me.Name = "Settings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Netcaddy Pro - Settings"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents siteID As System.Windows.Forms.TextBox
    Friend WithEvents backups As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Browse As System.Windows.Forms.Button
    Friend WithEvents url As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents chkGolf As System.Windows.Forms.CheckBox
    Friend WithEvents chkDining As System.Windows.Forms.CheckBox
    Friend WithEvents chkReservations As System.Windows.Forms.CheckBox
    Friend WithEvents saveBtn As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents facID As System.Windows.Forms.TextBox
    Friend WithEvents fbd As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents password As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents userID As System.Windows.Forms.TextBox
    Friend WithEvents cancelbtn As System.Windows.Forms.Button
    Friend WithEvents ttBuddy As System.Windows.Forms.ToolTip
    Friend WithEvents chkPrimaryMachine As System.Windows.Forms.CheckBox
    Friend WithEvents chkRequireLogin As System.Windows.Forms.CheckBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtPOSHeader As System.Windows.Forms.TextBox
    Friend WithEvents chkPOSHeader As System.Windows.Forms.CheckBox
    Friend WithEvents chkPOSDetail As System.Windows.Forms.CheckBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtPOSDetail As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtFutDays As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents proxyUser As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents proxyPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents proxyDomain As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents proxyPort As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents proxyIP As System.Windows.Forms.TextBox
    Friend WithEvents chkWorkOffline As System.Windows.Forms.CheckBox
    Friend WithEvents chkEnableIPVerify As System.Windows.Forms.CheckBox
    Friend WithEvents chkUseIE As System.Windows.Forms.CheckBox
    Friend WithEvents txtCustExport As System.Windows.Forms.TextBox
    Friend WithEvents chkCustExpEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtCustExportType As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents chkImportTodayPOS As System.Windows.Forms.CheckBox
End Class
