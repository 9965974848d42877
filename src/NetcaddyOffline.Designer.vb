<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NetcaddyOffline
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(NetcaddyOffline))
        Me.xmlViewer = New System.Windows.Forms.WebBrowser()
        Me.settingsBtn = New System.Windows.Forms.Button()
        Me.report = New System.Windows.Forms.ComboBox()
        Me.type = New System.Windows.Forms.ComboBox()
        Me.VersionLabel = New System.Windows.Forms.Label()
        Me.status = New System.Windows.Forms.Label()
        Me.backupTimer = New System.Windows.Forms.Timer(Me.components)
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.dashBoard = New System.Windows.Forms.Button()
        Me.btnRefresh = New System.Windows.Forms.Button()
        Me.reservationType = New System.Windows.Forms.ComboBox()
        Me.backup = New System.Windows.Forms.Button()
        Me.help = New System.Windows.Forms.Button()
        Me.getReports = New System.Windows.Forms.Button()
        Me.ttBuddy = New System.Windows.Forms.ToolTip(Me.components)
        Me.fwdCalBtn = New System.Windows.Forms.Button()
        Me.bkCalBtn = New System.Windows.Forms.Button()
        Me.waitBox = New System.Windows.Forms.PictureBox()
        Me.datePicker = New Global.NetcaddyOffline.DrawFlat.FlatDateTimePicker()
        CType(Me.waitBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.dashboardBrowser = New CefSharp.WinForms.ChromiumWebBrowser("")
        Me.SuspendLayout()
        '
        'xmlViewer
        '
        Me.xmlViewer.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.xmlViewer.Location = New System.Drawing.Point(1, 28)
        Me.xmlViewer.MinimumSize = New System.Drawing.Size(20, 20)
        Me.xmlViewer.Name = "xmlViewer"
        Me.xmlViewer.ScriptErrorsSuppressed = True
        Me.xmlViewer.Size = New System.Drawing.Size(790, 494)
        Me.xmlViewer.TabIndex = 0
        '
        'dashboardBrowser
        '
        Me.dashboardBrowser.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dashboardBrowser.Location = New System.Drawing.Point(1, 28)
        Me.dashboardBrowser.MinimumSize = New System.Drawing.Size(20, 20)
        Me.dashboardBrowser.Name = "dashboardBrowser"
        Me.dashboardBrowser.Size = New System.Drawing.Size(790, 494)
        Me.dashboardBrowser.TabIndex = 1
        '
        'settingsBtn
        '
        Me.settingsBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.settingsBtn.BackColor = System.Drawing.Color.Transparent
        Me.settingsBtn.BackgroundImage = CType(resources.GetObject("settingsBtn.BackgroundImage"), System.Drawing.Image)
        Me.settingsBtn.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.settingsBtn.FlatAppearance.BorderSize = 0
        Me.settingsBtn.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.settingsBtn.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.settingsBtn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.settingsBtn.Location = New System.Drawing.Point(764, 2)
        Me.settingsBtn.Name = "settingsBtn"
        Me.settingsBtn.Size = New System.Drawing.Size(25, 25)
        Me.settingsBtn.TabIndex = 11
        Me.ttBuddy.SetToolTip(Me.settingsBtn, "Preferences:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Click here to configure preferences for Netcaddy P" & _
                "ro.")
        Me.settingsBtn.UseVisualStyleBackColor = False
        '
        'report
        '
        Me.report.BackColor = System.Drawing.Color.WhiteSmoke
        Me.report.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.report.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.report.FormattingEnabled = True
        Me.report.Location = New System.Drawing.Point(145, 3)
        Me.report.Name = "report"
        Me.report.Size = New System.Drawing.Size(159, 21)
        Me.report.TabIndex = 2
        Me.ttBuddy.SetToolTip(Me.report, "Choose a Netcaddy Backup Report to view.")
        '
        'type
        '
        Me.type.BackColor = System.Drawing.Color.WhiteSmoke
        Me.type.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.type.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.type.FormattingEnabled = True
        Me.type.Location = New System.Drawing.Point(6, 3)
        Me.type.Name = "type"
        Me.type.Size = New System.Drawing.Size(135, 21)
        Me.type.TabIndex = 1
        Me.ttBuddy.SetToolTip(Me.type, "Choose a Netcaddy Reservation module to work with.")
        '
        'VersionLabel
        '
        Me.VersionLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VersionLabel.AutoSize = True
        Me.VersionLabel.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.VersionLabel.Location = New System.Drawing.Point(703, 506)
        Me.VersionLabel.Name = "VersionLabel"
        Me.VersionLabel.Size = New System.Drawing.Size(0, 13)
        Me.VersionLabel.TabIndex = 8
        Me.VersionLabel.Visible = False
        '
        'status
        '
        Me.status.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.status.AutoSize = True
        Me.status.Location = New System.Drawing.Point(1, 506)
        Me.status.Name = "status"
        Me.status.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.status.Size = New System.Drawing.Size(0, 13)
        Me.status.TabIndex = 9
        Me.status.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'backupTimer
        '
        Me.backupTimer.Enabled = True
        Me.backupTimer.Interval = 300000
        '
        'btnPrint
        '
        Me.btnPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPrint.BackColor = System.Drawing.Color.Transparent
        Me.btnPrint.BackgroundImage = CType(resources.GetObject("btnPrint.BackgroundImage"), System.Drawing.Image)
        Me.btnPrint.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnPrint.FlatAppearance.BorderSize = 0
        Me.btnPrint.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.btnPrint.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.btnPrint.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPrint.Location = New System.Drawing.Point(683, 2)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(25, 25)
        Me.btnPrint.TabIndex = 8
        Me.ttBuddy.SetToolTip(Me.btnPrint, "Print:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Click here to print the current view.")
        Me.btnPrint.UseVisualStyleBackColor = False
        '
        'dashBoard
        '
        Me.dashBoard.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dashBoard.BackColor = System.Drawing.Color.Transparent
        Me.dashBoard.BackgroundImage = CType(resources.GetObject("dashBoard.BackgroundImage"), System.Drawing.Image)
        Me.dashBoard.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.dashBoard.FlatAppearance.BorderSize = 0
        Me.dashBoard.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.dashBoard.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.dashBoard.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.dashBoard.Location = New System.Drawing.Point(628, 2)
        Me.dashBoard.Name = "dashBoard"
        Me.dashBoard.Size = New System.Drawing.Size(25, 25)
        Me.dashBoard.TabIndex = 6
        Me.ttBuddy.SetToolTip(Me.dashBoard, "View Dashboards:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Click here to work with Netcaddy Pro Interactive Da" & _
                "shboards.")
        Me.dashBoard.UseVisualStyleBackColor = False
        '
        'btnRefresh
        '
        Me.btnRefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRefresh.BackColor = System.Drawing.Color.Transparent
        Me.btnRefresh.BackgroundImage = CType(resources.GetObject("btnRefresh.BackgroundImage"), System.Drawing.Image)
        Me.btnRefresh.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnRefresh.FlatAppearance.BorderSize = 0
        Me.btnRefresh.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.btnRefresh.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.btnRefresh.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRefresh.Location = New System.Drawing.Point(656, 2)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(25, 25)
        Me.btnRefresh.TabIndex = 7
        Me.ttBuddy.SetToolTip(Me.btnRefresh, "Refresh:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Click here to refresh the current view.")
        Me.btnRefresh.UseVisualStyleBackColor = False
        '
        'reservationType
        '
        Me.reservationType.BackColor = System.Drawing.Color.WhiteSmoke
        Me.reservationType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.reservationType.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.reservationType.FormattingEnabled = True
        Me.reservationType.Location = New System.Drawing.Point(147, 3)
        Me.reservationType.Name = "reservationType"
        Me.reservationType.Size = New System.Drawing.Size(159, 21)
        Me.reservationType.TabIndex = 4
        Me.ttBuddy.SetToolTip(Me.reservationType, "Choose a Netcaddy Reservations module to view.")
        Me.reservationType.Visible = False
        '
        'backup
        '
        Me.backup.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.backup.BackColor = System.Drawing.Color.Transparent
        Me.backup.BackgroundImage = CType(resources.GetObject("backup.BackgroundImage"), System.Drawing.Image)
        Me.backup.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.backup.Enabled = False
        Me.backup.FlatAppearance.BorderSize = 0
        Me.backup.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.backup.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.backup.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.backup.Location = New System.Drawing.Point(601, 2)
        Me.backup.Name = "backup"
        Me.backup.Size = New System.Drawing.Size(25, 25)
        Me.backup.TabIndex = 5
        Me.ttBuddy.SetToolTip(Me.backup, "View Backup Reports:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Click here to view Netcaddy Pro Backup Reports.")
        Me.backup.UseVisualStyleBackColor = False
        '
        'help
        '
        Me.help.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.help.BackColor = System.Drawing.Color.Transparent
        Me.help.BackgroundImage = CType(resources.GetObject("help.BackgroundImage"), System.Drawing.Image)
        Me.help.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.help.FlatAppearance.BorderSize = 0
        Me.help.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.help.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.help.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.help.Location = New System.Drawing.Point(737, 2)
        Me.help.Name = "help"
        Me.help.Size = New System.Drawing.Size(25, 25)
        Me.help.TabIndex = 10
        Me.ttBuddy.SetToolTip(Me.help, "Help:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Click here for help and documentation on Netcaddy P" & _
                "ro.")
        Me.help.UseVisualStyleBackColor = False
        '
        'getReports
        '
        Me.getReports.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.getReports.BackColor = System.Drawing.Color.Transparent
        Me.getReports.BackgroundImage = CType(resources.GetObject("getReports.BackgroundImage"), System.Drawing.Image)
        Me.getReports.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.getReports.FlatAppearance.BorderSize = 0
        Me.getReports.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.getReports.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.getReports.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.getReports.Location = New System.Drawing.Point(710, 2)
        Me.getReports.Name = "getReports"
        Me.getReports.Size = New System.Drawing.Size(25, 25)
        Me.getReports.TabIndex = 9
        Me.ttBuddy.SetToolTip(Me.getReports, "Download Backup Reports:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Click here to browse and download backup reports fo" & _
                "r Netcaddy Pro.")
        Me.getReports.UseVisualStyleBackColor = False
        '
        'ttBuddy
        '
        Me.ttBuddy.AutoPopDelay = 5000
        Me.ttBuddy.InitialDelay = 500
        Me.ttBuddy.IsBalloon = True
        Me.ttBuddy.ReshowDelay = 500
        '
        'fwdCalBtn
        '
        Me.fwdCalBtn.BackColor = System.Drawing.Color.Transparent
        Me.fwdCalBtn.BackgroundImage = CType(resources.GetObject("fwdCalBtn.BackgroundImage"), System.Drawing.Image)
        Me.fwdCalBtn.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.fwdCalBtn.FlatAppearance.BorderSize = 0
        Me.fwdCalBtn.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.fwdCalBtn.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.fwdCalBtn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.fwdCalBtn.Location = New System.Drawing.Point(524, 3)
        Me.fwdCalBtn.Name = "fwdCalBtn"
        Me.fwdCalBtn.Size = New System.Drawing.Size(20, 20)
        Me.fwdCalBtn.TabIndex = 18
        Me.ttBuddy.SetToolTip(Me.fwdCalBtn, "Click here to move forward one day.")
        Me.fwdCalBtn.UseVisualStyleBackColor = False
        '
        'bkCalBtn
        '
        Me.bkCalBtn.BackColor = System.Drawing.Color.Transparent
        Me.bkCalBtn.BackgroundImage = CType(resources.GetObject("bkCalBtn.BackgroundImage"), System.Drawing.Image)
        Me.bkCalBtn.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.bkCalBtn.FlatAppearance.BorderSize = 0
        Me.bkCalBtn.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.bkCalBtn.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.bkCalBtn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bkCalBtn.Location = New System.Drawing.Point(310, 3)
        Me.bkCalBtn.Name = "bkCalBtn"
        Me.bkCalBtn.Size = New System.Drawing.Size(20, 20)
        Me.bkCalBtn.TabIndex = 19
        Me.ttBuddy.SetToolTip(Me.bkCalBtn, "Click here to move back one day.")
        Me.bkCalBtn.UseVisualStyleBackColor = False
        '
        'waitBox
        '
        Me.waitBox.BackColor = System.Drawing.Color.White
        Me.waitBox.BackgroundImage = CType(resources.GetObject("waitBox.BackgroundImage"), System.Drawing.Image)
        Me.waitBox.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.waitBox.Location = New System.Drawing.Point(351, 228)
        Me.waitBox.Name = "waitBox"
        Me.waitBox.Size = New System.Drawing.Size(38, 51)
        Me.waitBox.TabIndex = 17
        Me.waitBox.TabStop = False
        Me.waitBox.UseWaitCursor = True
        Me.waitBox.Visible = False
        '
        'datePicker
        '
        Me.datePicker.Location = New System.Drawing.Point(333, 3)
        Me.datePicker.Name = "datePicker"
        Me.datePicker.Size = New System.Drawing.Size(189, 20)
        Me.datePicker.TabIndex = 0
        '
        'NetcaddyOffline
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(792, 523)
        Me.Controls.Add(Me.bkCalBtn)
        Me.Controls.Add(Me.fwdCalBtn)
        Me.Controls.Add(Me.waitBox)
        Me.Controls.Add(Me.getReports)
        Me.Controls.Add(Me.help)
        Me.Controls.Add(Me.backup)
        Me.Controls.Add(Me.reservationType)
        Me.Controls.Add(Me.btnRefresh)
        Me.Controls.Add(Me.dashBoard)
        Me.Controls.Add(Me.btnPrint)
        Me.Controls.Add(Me.status)
        Me.Controls.Add(Me.VersionLabel)
        Me.Controls.Add(Me.datePicker)
        Me.Controls.Add(Me.type)
        Me.Controls.Add(Me.report)
        Me.Controls.Add(Me.settingsBtn)
        Me.Controls.Add(Me.xmlViewer)
        Me.Controls.Add(Me.dashboardBrowser)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(760, 400)
        Me.Name = "NetcaddyOffline"
        Me.Text = "Netcaddy Pro"
        CType(Me.waitBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents xmlViewer As System.Windows.Forms.WebBrowser
    Friend WithEvents settingsBtn As System.Windows.Forms.Button
    Friend WithEvents report As System.Windows.Forms.ComboBox
    Friend WithEvents type As System.Windows.Forms.ComboBox
    Friend WithEvents datePicker As Global.NetcaddyOffline.DrawFlat.FlatDateTimePicker
    Friend WithEvents VersionLabel As System.Windows.Forms.Label
    Friend WithEvents status As System.Windows.Forms.Label
    Friend WithEvents backupTimer As System.Windows.Forms.Timer
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents dashBoard As System.Windows.Forms.Button
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents reservationType As System.Windows.Forms.ComboBox
    Friend WithEvents backup As System.Windows.Forms.Button
    Friend WithEvents help As System.Windows.Forms.Button
    Friend WithEvents getReports As System.Windows.Forms.Button
    Friend WithEvents ttBuddy As System.Windows.Forms.ToolTip
    Friend WithEvents waitBox As System.Windows.Forms.PictureBox
    Friend WithEvents fwdCalBtn As System.Windows.Forms.Button
    Friend WithEvents bkCalBtn As System.Windows.Forms.Button
    Friend WithEvents dashboardBrowser As CefSharp.WinForms.ChromiumWebBrowser


End Class
