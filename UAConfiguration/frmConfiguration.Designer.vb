Partial Class frmConfiguration
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConfiguration))
        Me.btnSave = New System.Windows.Forms.Button
        Me.btnAbout = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.cboUpdateDelay = New System.Windows.Forms.ComboBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.chkStatsShowStartup = New System.Windows.Forms.CheckBox
        Me.chkIconWindowsStartup = New System.Windows.Forms.CheckBox
        Me.grbNicGraph = New System.Windows.Forms.GroupBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtCapacityUp = New System.Windows.Forms.TextBox
        Me.txtCapacityDown = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.btnValidateDisplay = New System.Windows.Forms.Button
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.chkShowISPGraph = New System.Windows.Forms.CheckBox
        Me.chkShowISPStats = New System.Windows.Forms.CheckBox
        Me.chkShowNICStats = New System.Windows.Forms.CheckBox
        Me.btnGenerateImage = New System.Windows.Forms.Button
        Me.GroupBox11 = New System.Windows.Forms.GroupBox
        Me.chkShowBackground = New System.Windows.Forms.CheckBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.btnForegroundColour = New System.Windows.Forms.Button
        Me.pbxForegroundColour = New System.Windows.Forms.PictureBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.btnBackgroundColour = New System.Windows.Forms.Button
        Me.pbxBackgroundColour = New System.Windows.Forms.PictureBox
        Me.cboOpacity = New System.Windows.Forms.ComboBox
        Me.btnAddWebForm = New System.Windows.Forms.Button
        Me.lstForm = New System.Windows.Forms.ListBox
        Me.btnDeleteForm = New System.Windows.Forms.Button
        Me.btnEditForm = New System.Windows.Forms.Button
        Me.btnAddISPForm = New System.Windows.Forms.Button
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog
        Me.lstOption = New System.Windows.Forms.ListBox
        Me.pnlAppUpdate = New System.Windows.Forms.Panel
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.chkSendStats = New System.Windows.Forms.CheckBox
        Me.chkCheckVersionOnStartup = New System.Windows.Forms.CheckBox
        Me.pnlISP = New System.Windows.Forms.Panel
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.txtServiceNo = New System.Windows.Forms.TextBox
        Me.lblServiceNo = New System.Windows.Forms.Label
        Me.lblConnectionType = New System.Windows.Forms.Label
        Me.cboConnectionType = New System.Windows.Forms.ComboBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.txtUsername = New System.Windows.Forms.TextBox
        Me.cboISP = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.pnlNIC = New System.Windows.Forms.Panel
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.cboNIC = New System.Windows.Forms.ComboBox
        Me.chkRetrieveNICData = New System.Windows.Forms.CheckBox
        Me.pnlLogging = New System.Windows.Forms.Panel
        Me.GroupBox8 = New System.Windows.Forms.GroupBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.chkEnableLogging = New System.Windows.Forms.CheckBox
        Me.pnlDataExport = New System.Windows.Forms.Panel
        Me.GroupBox10 = New System.Windows.Forms.GroupBox
        Me.grbExportPath = New System.Windows.Forms.GroupBox
        Me.btnFolderDialog = New System.Windows.Forms.Button
        Me.txtExportPath = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.grbExport = New System.Windows.Forms.GroupBox
        Me.chkExportUpload = New System.Windows.Forms.CheckBox
        Me.chkExportShaped = New System.Windows.Forms.CheckBox
        Me.chkExportDownload = New System.Windows.Forms.CheckBox
        Me.chkExportRemaining = New System.Windows.Forms.CheckBox
        Me.chkExportAverage = New System.Windows.Forms.CheckBox
        Me.chkExportPlanLimit = New System.Windows.Forms.CheckBox
        Me.chkExportTime = New System.Windows.Forms.CheckBox
        Me.chkExportAverageRemaining = New System.Windows.Forms.CheckBox
        Me.GroupBox13 = New System.Windows.Forms.GroupBox
        Me.chkExportNotations = New System.Windows.Forms.CheckBox
        Me.chkExportDescriptors = New System.Windows.Forms.CheckBox
        Me.chkExportTextLog = New System.Windows.Forms.CheckBox
        Me.pnlProxy = New System.Windows.Forms.Panel
        Me.GroupBox14 = New System.Windows.Forms.GroupBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.rdbDirect = New System.Windows.Forms.RadioButton
        Me.lblNote = New System.Windows.Forms.Label
        Me.lblProxyPort = New System.Windows.Forms.Label
        Me.txtProxyPassword = New System.Windows.Forms.TextBox
        Me.lblProxyName = New System.Windows.Forms.Label
        Me.lblProxyPassword = New System.Windows.Forms.Label
        Me.rdbProxy = New System.Windows.Forms.RadioButton
        Me.txtProxyName = New System.Windows.Forms.TextBox
        Me.txtProxyLogin = New System.Windows.Forms.TextBox
        Me.txtProxyPort = New System.Windows.Forms.TextBox
        Me.lblProxyLogin = New System.Windows.Forms.Label
        Me.cboUpdateInterval = New System.Windows.Forms.ComboBox
        Me.pnlUpdateInterval = New System.Windows.Forms.Panel
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.grbIconISPColour = New System.Windows.Forms.GroupBox
        Me.lstUsageColourValue = New System.Windows.Forms.ListBox
        Me.btnDefault = New System.Windows.Forms.Button
        Me.btnDelete = New System.Windows.Forms.Button
        Me.btnEdit = New System.Windows.Forms.Button
        Me.btnAdd = New System.Windows.Forms.Button
        Me.pnlUATrayIcon = New System.Windows.Forms.Panel
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.btnValidateIcon = New System.Windows.Forms.Button
        Me.GroupBox12 = New System.Windows.Forms.GroupBox
        Me.txtYPos = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtXPos = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.chkShowNICGraph = New System.Windows.Forms.CheckBox
        Me.chkTopMost = New System.Windows.Forms.CheckBox
        Me.GroupBox9 = New System.Windows.Forms.GroupBox
        Me.chkIconISPUsage = New System.Windows.Forms.CheckBox
        Me.chkIconNicGraph = New System.Windows.Forms.CheckBox
        Me.chkIconISPColour = New System.Windows.Forms.CheckBox
        Me.pnlUAWallpaper = New System.Windows.Forms.Panel
        Me.GroupBox7 = New System.Windows.Forms.GroupBox
        Me.grbUnixCommand = New System.Windows.Forms.GroupBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.cboWDM = New System.Windows.Forms.ComboBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.txtWallpaperUnixCommandArgs = New System.Windows.Forms.TextBox
        Me.txtWallpaperUnixCommand = New System.Windows.Forms.TextBox
        Me.GroupBox16 = New System.Windows.Forms.GroupBox
        Me.chkWallpaperEnable = New System.Windows.Forms.CheckBox
        Me.chkWallpaperWindowsStartup = New System.Windows.Forms.CheckBox
        Me.btnApplyWallpaper = New System.Windows.Forms.Button
        Me.pnlDisplay = New System.Windows.Forms.Panel
        Me.GroupBox15 = New System.Windows.Forms.GroupBox
        Me.GroupBox24 = New System.Windows.Forms.GroupBox
        Me.cboFontSize = New System.Windows.Forms.ComboBox
        Me.lblFontPreview = New System.Windows.Forms.Label
        Me.cboFont = New System.Windows.Forms.ComboBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.pnlImageExport = New System.Windows.Forms.Panel
        Me.GroupBox17 = New System.Windows.Forms.GroupBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.chkExportLocalHTMLPath = New System.Windows.Forms.CheckBox
        Me.grbExportImagePath = New System.Windows.Forms.GroupBox
        Me.btnSetImageExportPath = New System.Windows.Forms.Button
        Me.txtExportImagePath = New System.Windows.Forms.TextBox
        Me.GroupBox20 = New System.Windows.Forms.GroupBox
        Me.chkExportHTML = New System.Windows.Forms.CheckBox
        Me.chkExportImage = New System.Windows.Forms.CheckBox
        Me.pnlAlerts = New System.Windows.Forms.Panel
        Me.grbAlerts = New System.Windows.Forms.GroupBox
        Me.GroupBox22 = New System.Windows.Forms.GroupBox
        Me.GroupBox19 = New System.Windows.Forms.GroupBox
        Me.chkAlertEmail = New System.Windows.Forms.CheckBox
        Me.chkAlertDialog = New System.Windows.Forms.CheckBox
        Me.GroupBox18 = New System.Windows.Forms.GroupBox
        Me.btnDefaultAlert = New System.Windows.Forms.Button
        Me.lstAlert = New System.Windows.Forms.ListBox
        Me.btnAddAlert = New System.Windows.Forms.Button
        Me.btnDeleteAlert = New System.Windows.Forms.Button
        Me.btnEditAlert = New System.Windows.Forms.Button
        Me.chkEnableAlerts = New System.Windows.Forms.CheckBox
        Me.grbEmail = New System.Windows.Forms.GroupBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.txtMailTo = New System.Windows.Forms.TextBox
        Me.btnSendTestEmail = New System.Windows.Forms.Button
        Me.Label21 = New System.Windows.Forms.Label
        Me.txtMailServer = New System.Windows.Forms.TextBox
        Me.pnlISPPlan = New System.Windows.Forms.Panel
        Me.GroupBox21 = New System.Windows.Forms.GroupBox
        Me.GroupBox26 = New System.Windows.Forms.GroupBox
        Me.lblRolloverDay = New System.Windows.Forms.Label
        Me.cboRolloverDay = New System.Windows.Forms.ComboBox
        Me.GroupBox25 = New System.Windows.Forms.GroupBox
        Me.cboUploadAvailable = New System.Windows.Forms.ComboBox
        Me.Label42 = New System.Windows.Forms.Label
        Me.cboExcessApplicable = New System.Windows.Forms.ComboBox
        Me.cboWAIXAvailable = New System.Windows.Forms.ComboBox
        Me.cboUploadCounted = New System.Windows.Forms.ComboBox
        Me.cboOffpeakAvailable = New System.Windows.Forms.ComboBox
        Me.GroupBox23 = New System.Windows.Forms.GroupBox
        Me.cboPeakUnlimited = New System.Windows.Forms.ComboBox
        Me.txtPeakLimit = New System.Windows.Forms.TextBox
        Me.Label41 = New System.Windows.Forms.Label
        Me.Label36 = New System.Windows.Forms.Label
        Me.cboPeakReached = New System.Windows.Forms.ComboBox
        Me.Label34 = New System.Windows.Forms.Label
        Me.grbCharges = New System.Windows.Forms.GroupBox
        Me.txtExcessMaxCharge = New System.Windows.Forms.TextBox
        Me.lblExcessMaxCharge = New System.Windows.Forms.Label
        Me.txtExcessRate = New System.Windows.Forms.TextBox
        Me.Label39 = New System.Windows.Forms.Label
        Me.Label38 = New System.Windows.Forms.Label
        Me.Label37 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.grbOffpeak = New System.Windows.Forms.GroupBox
        Me.cboOffpeakTimeZone = New System.Windows.Forms.ComboBox
        Me.Label32 = New System.Windows.Forms.Label
        Me.cboOffpeakAvailableAfterPeakReached = New System.Windows.Forms.ComboBox
        Me.cboOffpeakWeekendsUnlimited = New System.Windows.Forms.ComboBox
        Me.cboOffpeakUnlimited = New System.Windows.Forms.ComboBox
        Me.Label40 = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.cboOffpeakReached = New System.Windows.Forms.ComboBox
        Me.Label28 = New System.Windows.Forms.Label
        Me.txtOffpeakEndHour = New System.Windows.Forms.TextBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.txtOffpeakStartHour = New System.Windows.Forms.TextBox
        Me.Label30 = New System.Windows.Forms.Label
        Me.txtOffpeakLimit = New System.Windows.Forms.TextBox
        Me.pnlVistaGadget = New System.Windows.Forms.Panel
        Me.GroupBox27 = New System.Windows.Forms.GroupBox
        Me.chkEnableVistaGadget = New System.Windows.Forms.CheckBox
        Me.grbNicGraph.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        CType(Me.pbxForegroundColour, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxBackgroundColour, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlAppUpdate.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.pnlISP.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.pnlNIC.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.pnlLogging.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.pnlDataExport.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.grbExportPath.SuspendLayout()
        Me.grbExport.SuspendLayout()
        Me.pnlProxy.SuspendLayout()
        Me.GroupBox14.SuspendLayout()
        Me.pnlUpdateInterval.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.grbIconISPColour.SuspendLayout()
        Me.pnlUATrayIcon.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox12.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.pnlUAWallpaper.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.grbUnixCommand.SuspendLayout()
        Me.pnlDisplay.SuspendLayout()
        Me.GroupBox15.SuspendLayout()
        Me.GroupBox24.SuspendLayout()
        Me.pnlImageExport.SuspendLayout()
        Me.GroupBox17.SuspendLayout()
        Me.grbExportImagePath.SuspendLayout()
        Me.pnlAlerts.SuspendLayout()
        Me.grbAlerts.SuspendLayout()
        Me.GroupBox19.SuspendLayout()
        Me.GroupBox18.SuspendLayout()
        Me.grbEmail.SuspendLayout()
        Me.pnlISPPlan.SuspendLayout()
        Me.GroupBox21.SuspendLayout()
        Me.GroupBox26.SuspendLayout()
        Me.GroupBox23.SuspendLayout()
        Me.grbCharges.SuspendLayout()
        Me.grbOffpeak.SuspendLayout()
        Me.pnlVistaGadget.SuspendLayout()
        Me.GroupBox27.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSave.Location = New System.Drawing.Point(533, 427)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(96, 22)
        Me.btnSave.TabIndex = 6
        Me.btnSave.Text = "Save"
        '
        'btnAbout
        '
        Me.btnAbout.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAbout.Location = New System.Drawing.Point(431, 427)
        Me.btnAbout.Name = "btnAbout"
        Me.btnAbout.Size = New System.Drawing.Size(96, 22)
        Me.btnAbout.TabIndex = 5
        Me.btnAbout.Text = "About"
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(635, 427)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(96, 22)
        Me.btnClose.TabIndex = 7
        Me.btnClose.Text = "Close"
        '
        'cboUpdateDelay
        '
        Me.cboUpdateDelay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUpdateDelay.Location = New System.Drawing.Point(323, 98)
        Me.cboUpdateDelay.Name = "cboUpdateDelay"
        Me.cboUpdateDelay.Size = New System.Drawing.Size(95, 21)
        Me.cboUpdateDelay.TabIndex = 2
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(160, 101)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(155, 13)
        Me.Label10.TabIndex = 11
        Me.Label10.Text = "Initial Update Delay (seconds):"
        '
        'chkStatsShowStartup
        '
        Me.chkStatsShowStartup.AutoSize = True
        Me.chkStatsShowStartup.Location = New System.Drawing.Point(6, 19)
        Me.chkStatsShowStartup.Name = "chkStatsShowStartup"
        Me.chkStatsShowStartup.Size = New System.Drawing.Size(161, 17)
        Me.chkStatsShowStartup.TabIndex = 0
        Me.chkStatsShowStartup.Text = "Show on Application Startup"
        '
        'chkIconWindowsStartup
        '
        Me.chkIconWindowsStartup.AutoSize = True
        Me.chkIconWindowsStartup.Location = New System.Drawing.Point(165, 78)
        Me.chkIconWindowsStartup.Name = "chkIconWindowsStartup"
        Me.chkIconWindowsStartup.Size = New System.Drawing.Size(186, 17)
        Me.chkIconWindowsStartup.TabIndex = 0
        Me.chkIconWindowsStartup.Text = "Run UA Icon on Windows Startup"
        '
        'grbNicGraph
        '
        Me.grbNicGraph.Controls.Add(Me.Label6)
        Me.grbNicGraph.Controls.Add(Me.Label5)
        Me.grbNicGraph.Controls.Add(Me.txtCapacityUp)
        Me.grbNicGraph.Controls.Add(Me.txtCapacityDown)
        Me.grbNicGraph.Controls.Add(Me.Label3)
        Me.grbNicGraph.Controls.Add(Me.Label4)
        Me.grbNicGraph.Location = New System.Drawing.Point(160, 204)
        Me.grbNicGraph.Name = "grbNicGraph"
        Me.grbNicGraph.Size = New System.Drawing.Size(260, 52)
        Me.grbNicGraph.TabIndex = 4
        Me.grbNicGraph.TabStop = False
        Me.grbNicGraph.Text = "NIC Graph Sensitivity"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Enabled = False
        Me.Label6.Location = New System.Drawing.Point(222, 23)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(27, 13)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "kB/s"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Enabled = False
        Me.Label5.Location = New System.Drawing.Point(99, 23)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(27, 13)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "kB/s"
        '
        'txtCapacityUp
        '
        Me.txtCapacityUp.Enabled = False
        Me.txtCapacityUp.Location = New System.Drawing.Point(188, 20)
        Me.txtCapacityUp.MaxLength = 20
        Me.txtCapacityUp.Name = "txtCapacityUp"
        Me.txtCapacityUp.Size = New System.Drawing.Size(31, 21)
        Me.txtCapacityUp.TabIndex = 1
        Me.txtCapacityUp.Text = "32"
        '
        'txtCapacityDown
        '
        Me.txtCapacityDown.Enabled = False
        Me.txtCapacityDown.Location = New System.Drawing.Point(65, 20)
        Me.txtCapacityDown.MaxLength = 20
        Me.txtCapacityDown.Name = "txtCapacityDown"
        Me.txtCapacityDown.Size = New System.Drawing.Size(31, 21)
        Me.txtCapacityDown.TabIndex = 0
        Me.txtCapacityDown.Text = "32"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Enabled = False
        Me.Label3.Location = New System.Drawing.Point(138, 23)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(44, 13)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "Upload:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Enabled = False
        Me.Label4.Location = New System.Drawing.Point(6, 23)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(58, 13)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Download:"
        '
        'btnValidateDisplay
        '
        Me.btnValidateDisplay.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnValidateDisplay.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnValidateDisplay.Location = New System.Drawing.Point(311, 372)
        Me.btnValidateDisplay.Name = "btnValidateDisplay"
        Me.btnValidateDisplay.Size = New System.Drawing.Size(128, 22)
        Me.btnValidateDisplay.TabIndex = 5
        Me.btnValidateDisplay.Text = "Validate Settings"
        Me.btnValidateDisplay.UseVisualStyleBackColor = False
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.chkShowISPGraph)
        Me.GroupBox5.Controls.Add(Me.chkShowISPStats)
        Me.GroupBox5.Controls.Add(Me.chkShowNICStats)
        Me.GroupBox5.Location = New System.Drawing.Point(143, 154)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(137, 111)
        Me.GroupBox5.TabIndex = 2
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Form Objects"
        '
        'chkShowISPGraph
        '
        Me.chkShowISPGraph.AutoSize = True
        Me.chkShowISPGraph.Checked = True
        Me.chkShowISPGraph.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowISPGraph.Location = New System.Drawing.Point(11, 21)
        Me.chkShowISPGraph.Name = "chkShowISPGraph"
        Me.chkShowISPGraph.Size = New System.Drawing.Size(102, 17)
        Me.chkShowISPGraph.TabIndex = 34
        Me.chkShowISPGraph.Text = "Show ISP graph"
        '
        'chkShowISPStats
        '
        Me.chkShowISPStats.AutoSize = True
        Me.chkShowISPStats.Checked = True
        Me.chkShowISPStats.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowISPStats.Location = New System.Drawing.Point(11, 44)
        Me.chkShowISPStats.Name = "chkShowISPStats"
        Me.chkShowISPStats.Size = New System.Drawing.Size(98, 17)
        Me.chkShowISPStats.TabIndex = 35
        Me.chkShowISPStats.Text = "Show ISP stats"
        '
        'chkShowNICStats
        '
        Me.chkShowNICStats.Location = New System.Drawing.Point(11, 61)
        Me.chkShowNICStats.Name = "chkShowNICStats"
        Me.chkShowNICStats.Size = New System.Drawing.Size(117, 38)
        Me.chkShowNICStats.TabIndex = 36
        Me.chkShowNICStats.Text = "Show NIC Stats (Logging Required)"
        '
        'btnGenerateImage
        '
        Me.btnGenerateImage.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnGenerateImage.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnGenerateImage.Location = New System.Drawing.Point(445, 372)
        Me.btnGenerateImage.Name = "btnGenerateImage"
        Me.btnGenerateImage.Size = New System.Drawing.Size(128, 22)
        Me.btnGenerateImage.TabIndex = 6
        Me.btnGenerateImage.Text = "Generate Image"
        Me.btnGenerateImage.UseVisualStyleBackColor = False
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.chkShowBackground)
        Me.GroupBox11.Controls.Add(Me.Label12)
        Me.GroupBox11.Controls.Add(Me.btnForegroundColour)
        Me.GroupBox11.Controls.Add(Me.pbxForegroundColour)
        Me.GroupBox11.Controls.Add(Me.Label14)
        Me.GroupBox11.Controls.Add(Me.btnBackgroundColour)
        Me.GroupBox11.Controls.Add(Me.pbxBackgroundColour)
        Me.GroupBox11.Location = New System.Drawing.Point(143, 271)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(294, 96)
        Me.GroupBox11.TabIndex = 4
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = "Form Colours"
        '
        'chkShowBackground
        '
        Me.chkShowBackground.BackColor = System.Drawing.SystemColors.Window
        Me.chkShowBackground.Location = New System.Drawing.Point(51, 20)
        Me.chkShowBackground.Name = "chkShowBackground"
        Me.chkShowBackground.Size = New System.Drawing.Size(192, 18)
        Me.chkShowBackground.TabIndex = 0
        Me.chkShowBackground.Text = "Show Form Background"
        Me.chkShowBackground.UseVisualStyleBackColor = False
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(51, 70)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(67, 13)
        Me.Label12.TabIndex = 35
        Me.Label12.Text = "Foreground:"
        '
        'btnForegroundColour
        '
        Me.btnForegroundColour.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnForegroundColour.Location = New System.Drawing.Point(162, 66)
        Me.btnForegroundColour.Name = "btnForegroundColour"
        Me.btnForegroundColour.Size = New System.Drawing.Size(60, 22)
        Me.btnForegroundColour.TabIndex = 2
        Me.btnForegroundColour.Text = "Change"
        Me.btnForegroundColour.UseVisualStyleBackColor = False
        '
        'pbxForegroundColour
        '
        Me.pbxForegroundColour.BackColor = System.Drawing.Color.White
        Me.pbxForegroundColour.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pbxForegroundColour.Location = New System.Drawing.Point(131, 67)
        Me.pbxForegroundColour.Name = "pbxForegroundColour"
        Me.pbxForegroundColour.Size = New System.Drawing.Size(25, 20)
        Me.pbxForegroundColour.TabIndex = 34
        Me.pbxForegroundColour.TabStop = False
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Enabled = False
        Me.Label14.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(51, 46)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(67, 13)
        Me.Label14.TabIndex = 32
        Me.Label14.Text = "Background:"
        '
        'btnBackgroundColour
        '
        Me.btnBackgroundColour.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnBackgroundColour.Enabled = False
        Me.btnBackgroundColour.Location = New System.Drawing.Point(162, 42)
        Me.btnBackgroundColour.Name = "btnBackgroundColour"
        Me.btnBackgroundColour.Size = New System.Drawing.Size(60, 22)
        Me.btnBackgroundColour.TabIndex = 1
        Me.btnBackgroundColour.Text = "Change"
        Me.btnBackgroundColour.UseVisualStyleBackColor = False
        '
        'pbxBackgroundColour
        '
        Me.pbxBackgroundColour.BackColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.pbxBackgroundColour.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pbxBackgroundColour.Enabled = False
        Me.pbxBackgroundColour.Location = New System.Drawing.Point(131, 44)
        Me.pbxBackgroundColour.Name = "pbxBackgroundColour"
        Me.pbxBackgroundColour.Size = New System.Drawing.Size(25, 20)
        Me.pbxBackgroundColour.TabIndex = 31
        Me.pbxBackgroundColour.TabStop = False
        '
        'cboOpacity
        '
        Me.cboOpacity.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOpacity.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboOpacity.Items.AddRange(New Object() {"100%", "90%", "80%", "70%", "60%", "50%", "40%", "30%", "20%", "10%"})
        Me.cboOpacity.Location = New System.Drawing.Point(219, 120)
        Me.cboOpacity.Name = "cboOpacity"
        Me.cboOpacity.Size = New System.Drawing.Size(61, 21)
        Me.cboOpacity.TabIndex = 1
        '
        'btnAddWebForm
        '
        Me.btnAddWebForm.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnAddWebForm.Location = New System.Drawing.Point(211, 371)
        Me.btnAddWebForm.Name = "btnAddWebForm"
        Me.btnAddWebForm.Size = New System.Drawing.Size(86, 22)
        Me.btnAddWebForm.TabIndex = 5
        Me.btnAddWebForm.Text = "Add Web Form"
        Me.btnAddWebForm.UseVisualStyleBackColor = False
        '
        'lstForm
        '
        Me.lstForm.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstForm.Location = New System.Drawing.Point(148, 145)
        Me.lstForm.Name = "lstForm"
        Me.lstForm.Size = New System.Drawing.Size(282, 56)
        Me.lstForm.TabIndex = 2
        '
        'btnDeleteForm
        '
        Me.btnDeleteForm.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnDeleteForm.Location = New System.Drawing.Point(395, 372)
        Me.btnDeleteForm.Name = "btnDeleteForm"
        Me.btnDeleteForm.Size = New System.Drawing.Size(86, 22)
        Me.btnDeleteForm.TabIndex = 7
        Me.btnDeleteForm.Text = "Delete Form"
        Me.btnDeleteForm.UseVisualStyleBackColor = False
        '
        'btnEditForm
        '
        Me.btnEditForm.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnEditForm.Location = New System.Drawing.Point(303, 372)
        Me.btnEditForm.Name = "btnEditForm"
        Me.btnEditForm.Size = New System.Drawing.Size(86, 22)
        Me.btnEditForm.TabIndex = 6
        Me.btnEditForm.Text = "Edit Form"
        Me.btnEditForm.UseVisualStyleBackColor = False
        '
        'btnAddISPForm
        '
        Me.btnAddISPForm.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnAddISPForm.Location = New System.Drawing.Point(119, 371)
        Me.btnAddISPForm.Name = "btnAddISPForm"
        Me.btnAddISPForm.Size = New System.Drawing.Size(86, 22)
        Me.btnAddISPForm.TabIndex = 4
        Me.btnAddISPForm.Text = "Add ISP Form"
        Me.btnAddISPForm.UseVisualStyleBackColor = False
        '
        'ColorDialog1
        '
        Me.ColorDialog1.AnyColor = True
        Me.ColorDialog1.FullOpen = True
        '
        'lstOption
        '
        Me.lstOption.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lstOption.FormattingEnabled = True
        Me.lstOption.Items.AddRange(New Object() {"Application Update", "ISP", "ISP Plan", "Network Card", "Update Interval", "Proxy", "Logging", "Data Export", "Image Export", "Alerts", "Display", "UA Icon", "UA Wallpaper", "Vista Gadget"})
        Me.lstOption.Location = New System.Drawing.Point(12, 11)
        Me.lstOption.Name = "lstOption"
        Me.lstOption.Size = New System.Drawing.Size(123, 407)
        Me.lstOption.TabIndex = 8
        '
        'pnlAppUpdate
        '
        Me.pnlAppUpdate.BackColor = System.Drawing.SystemColors.Window
        Me.pnlAppUpdate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlAppUpdate.Controls.Add(Me.GroupBox3)
        Me.pnlAppUpdate.Location = New System.Drawing.Point(141, 11)
        Me.pnlAppUpdate.Name = "pnlAppUpdate"
        Me.pnlAppUpdate.Size = New System.Drawing.Size(588, 408)
        Me.pnlAppUpdate.TabIndex = 9
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.chkSendStats)
        Me.GroupBox3.Controls.Add(Me.chkCheckVersionOnStartup)
        Me.GroupBox3.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(580, 400)
        Me.GroupBox3.TabIndex = 7
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Application Update"
        '
        'chkSendStats
        '
        Me.chkSendStats.AutoSize = True
        Me.chkSendStats.Location = New System.Drawing.Point(169, 203)
        Me.chkSendStats.Name = "chkSendStats"
        Me.chkSendStats.Size = New System.Drawing.Size(255, 17)
        Me.chkSendStats.TabIndex = 1
        Me.chkSendStats.Text = "Allow usage statistics to be sent to Sourceforge"
        Me.chkSendStats.Visible = False
        '
        'chkCheckVersionOnStartup
        '
        Me.chkCheckVersionOnStartup.AutoSize = True
        Me.chkCheckVersionOnStartup.Checked = True
        Me.chkCheckVersionOnStartup.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCheckVersionOnStartup.Location = New System.Drawing.Point(169, 181)
        Me.chkCheckVersionOnStartup.Name = "chkCheckVersionOnStartup"
        Me.chkCheckVersionOnStartup.Size = New System.Drawing.Size(242, 17)
        Me.chkCheckVersionOnStartup.TabIndex = 0
        Me.chkCheckVersionOnStartup.Text = "Check for new version on Application Startup"
        '
        'pnlISP
        '
        Me.pnlISP.BackColor = System.Drawing.SystemColors.Window
        Me.pnlISP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlISP.Controls.Add(Me.GroupBox1)
        Me.pnlISP.Location = New System.Drawing.Point(141, 11)
        Me.pnlISP.Name = "pnlISP"
        Me.pnlISP.Size = New System.Drawing.Size(588, 408)
        Me.pnlISP.TabIndex = 10
        Me.pnlISP.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.txtServiceNo)
        Me.GroupBox1.Controls.Add(Me.lblServiceNo)
        Me.GroupBox1.Controls.Add(Me.lblConnectionType)
        Me.GroupBox1.Controls.Add(Me.cboConnectionType)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.txtPassword)
        Me.GroupBox1.Controls.Add(Me.txtUsername)
        Me.GroupBox1.Controls.Add(Me.cboISP)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(580, 400)
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "ISP"
        '
        'txtServiceNo
        '
        Me.txtServiceNo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtServiceNo.Location = New System.Drawing.Point(270, 244)
        Me.txtServiceNo.MaxLength = 50
        Me.txtServiceNo.Name = "txtServiceNo"
        Me.txtServiceNo.Size = New System.Drawing.Size(147, 21)
        Me.txtServiceNo.TabIndex = 6
        Me.txtServiceNo.Visible = False
        '
        'lblServiceNo
        '
        Me.lblServiceNo.AutoSize = True
        Me.lblServiceNo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblServiceNo.Location = New System.Drawing.Point(163, 247)
        Me.lblServiceNo.Name = "lblServiceNo"
        Me.lblServiceNo.Size = New System.Drawing.Size(62, 13)
        Me.lblServiceNo.TabIndex = 21
        Me.lblServiceNo.Text = "Service No:"
        Me.lblServiceNo.Visible = False
        '
        'lblConnectionType
        '
        Me.lblConnectionType.AutoSize = True
        Me.lblConnectionType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConnectionType.Location = New System.Drawing.Point(163, 220)
        Me.lblConnectionType.Name = "lblConnectionType"
        Me.lblConnectionType.Size = New System.Drawing.Size(92, 13)
        Me.lblConnectionType.TabIndex = 19
        Me.lblConnectionType.Text = "Connection Type:"
        Me.lblConnectionType.Visible = False
        '
        'cboConnectionType
        '
        Me.cboConnectionType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboConnectionType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboConnectionType.Items.AddRange(New Object() {"adsl", "adsl2", "iburst", "dialup"})
        Me.cboConnectionType.Location = New System.Drawing.Point(270, 217)
        Me.cboConnectionType.Name = "cboConnectionType"
        Me.cboConnectionType.Size = New System.Drawing.Size(147, 21)
        Me.cboConnectionType.TabIndex = 5
        Me.cboConnectionType.Visible = False
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(163, 139)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(27, 13)
        Me.Label11.TabIndex = 15
        Me.Label11.Text = "ISP:"
        '
        'txtPassword
        '
        Me.txtPassword.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPassword.Location = New System.Drawing.Point(270, 190)
        Me.txtPassword.MaxLength = 50
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(147, 21)
        Me.txtPassword.TabIndex = 2
        '
        'txtUsername
        '
        Me.txtUsername.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUsername.Location = New System.Drawing.Point(270, 163)
        Me.txtUsername.MaxLength = 50
        Me.txtUsername.Name = "txtUsername"
        Me.txtUsername.Size = New System.Drawing.Size(147, 21)
        Me.txtUsername.TabIndex = 1
        '
        'cboISP
        '
        Me.cboISP.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboISP.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboISP.Location = New System.Drawing.Point(270, 136)
        Me.cboISP.Name = "cboISP"
        Me.cboISP.Size = New System.Drawing.Size(147, 21)
        Me.cboISP.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(163, 193)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(57, 13)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "Password:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(163, 166)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(59, 13)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Username:"
        '
        'pnlNIC
        '
        Me.pnlNIC.BackColor = System.Drawing.SystemColors.Window
        Me.pnlNIC.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlNIC.Controls.Add(Me.GroupBox6)
        Me.pnlNIC.Location = New System.Drawing.Point(141, 11)
        Me.pnlNIC.Name = "pnlNIC"
        Me.pnlNIC.Size = New System.Drawing.Size(588, 408)
        Me.pnlNIC.TabIndex = 11
        Me.pnlNIC.Visible = False
        '
        'GroupBox6
        '
        Me.GroupBox6.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox6.Controls.Add(Me.Label13)
        Me.GroupBox6.Controls.Add(Me.cboNIC)
        Me.GroupBox6.Controls.Add(Me.chkRetrieveNICData)
        Me.GroupBox6.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(580, 400)
        Me.GroupBox6.TabIndex = 7
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Network Card"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(159, 198)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(120, 13)
        Me.Label13.TabIndex = 15
        Me.Label13.Text = "Internet Network Card:"
        '
        'cboNIC
        '
        Me.cboNIC.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboNIC.Enabled = False
        Me.cboNIC.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboNIC.Location = New System.Drawing.Point(162, 215)
        Me.cboNIC.Name = "cboNIC"
        Me.cboNIC.Size = New System.Drawing.Size(260, 21)
        Me.cboNIC.TabIndex = 1
        '
        'chkRetrieveNICData
        '
        Me.chkRetrieveNICData.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRetrieveNICData.Location = New System.Drawing.Point(162, 165)
        Me.chkRetrieveNICData.Name = "chkRetrieveNICData"
        Me.chkRetrieveNICData.Size = New System.Drawing.Size(198, 18)
        Me.chkRetrieveNICData.TabIndex = 0
        Me.chkRetrieveNICData.Text = "Retrieve Usage From Network Card"
        '
        'pnlLogging
        '
        Me.pnlLogging.BackColor = System.Drawing.SystemColors.Window
        Me.pnlLogging.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlLogging.Controls.Add(Me.GroupBox8)
        Me.pnlLogging.Location = New System.Drawing.Point(141, 11)
        Me.pnlLogging.Name = "pnlLogging"
        Me.pnlLogging.Size = New System.Drawing.Size(588, 408)
        Me.pnlLogging.TabIndex = 12
        Me.pnlLogging.Visible = False
        '
        'GroupBox8
        '
        Me.GroupBox8.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox8.Controls.Add(Me.Label18)
        Me.GroupBox8.Controls.Add(Me.Label17)
        Me.GroupBox8.Controls.Add(Me.chkEnableLogging)
        Me.GroupBox8.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(580, 400)
        Me.GroupBox8.TabIndex = 7
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Logging"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(164, 166)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(38, 13)
        Me.Label18.TabIndex = 32
        Me.Label18.Text = "NOTE:"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(206, 162)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(210, 34)
        Me.Label17.TabIndex = 31
        Me.Label17.Text = "Logging must be enabled for Data Export and Reporting"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkEnableLogging
        '
        Me.chkEnableLogging.AutoSize = True
        Me.chkEnableLogging.Checked = True
        Me.chkEnableLogging.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkEnableLogging.Location = New System.Drawing.Point(241, 221)
        Me.chkEnableLogging.Name = "chkEnableLogging"
        Me.chkEnableLogging.Size = New System.Drawing.Size(98, 17)
        Me.chkEnableLogging.TabIndex = 6
        Me.chkEnableLogging.Text = "Enable Logging"
        '
        'pnlDataExport
        '
        Me.pnlDataExport.BackColor = System.Drawing.SystemColors.Window
        Me.pnlDataExport.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlDataExport.Controls.Add(Me.GroupBox10)
        Me.pnlDataExport.Location = New System.Drawing.Point(141, 11)
        Me.pnlDataExport.Name = "pnlDataExport"
        Me.pnlDataExport.Size = New System.Drawing.Size(588, 408)
        Me.pnlDataExport.TabIndex = 13
        Me.pnlDataExport.Visible = False
        '
        'GroupBox10
        '
        Me.GroupBox10.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox10.Controls.Add(Me.grbExportPath)
        Me.GroupBox10.Controls.Add(Me.Label15)
        Me.GroupBox10.Controls.Add(Me.grbExport)
        Me.GroupBox10.Controls.Add(Me.GroupBox13)
        Me.GroupBox10.Controls.Add(Me.chkExportNotations)
        Me.GroupBox10.Controls.Add(Me.chkExportDescriptors)
        Me.GroupBox10.Controls.Add(Me.chkExportTextLog)
        Me.GroupBox10.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(580, 400)
        Me.GroupBox10.TabIndex = 7
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "Data Export"
        '
        'grbExportPath
        '
        Me.grbExportPath.Controls.Add(Me.btnFolderDialog)
        Me.grbExportPath.Controls.Add(Me.txtExportPath)
        Me.grbExportPath.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grbExportPath.Location = New System.Drawing.Point(159, 281)
        Me.grbExportPath.Name = "grbExportPath"
        Me.grbExportPath.Size = New System.Drawing.Size(263, 52)
        Me.grbExportPath.TabIndex = 15
        Me.grbExportPath.TabStop = False
        Me.grbExportPath.Text = "Export File Path"
        '
        'btnFolderDialog
        '
        Me.btnFolderDialog.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnFolderDialog.Enabled = False
        Me.btnFolderDialog.Image = CType(resources.GetObject("btnFolderDialog.Image"), System.Drawing.Image)
        Me.btnFolderDialog.Location = New System.Drawing.Point(234, 19)
        Me.btnFolderDialog.Name = "btnFolderDialog"
        Me.btnFolderDialog.Size = New System.Drawing.Size(23, 23)
        Me.btnFolderDialog.TabIndex = 1
        Me.btnFolderDialog.UseVisualStyleBackColor = False
        '
        'txtExportPath
        '
        Me.txtExportPath.Enabled = False
        Me.txtExportPath.Location = New System.Drawing.Point(6, 20)
        Me.txtExportPath.Name = "txtExportPath"
        Me.txtExportPath.ReadOnly = True
        Me.txtExportPath.Size = New System.Drawing.Size(224, 21)
        Me.txtExportPath.TabIndex = 0
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(162, 67)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(182, 13)
        Me.Label15.TabIndex = 30
        Me.Label15.Text = "NOTE: Logging must be enabled"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'grbExport
        '
        Me.grbExport.Controls.Add(Me.chkExportUpload)
        Me.grbExport.Controls.Add(Me.chkExportShaped)
        Me.grbExport.Controls.Add(Me.chkExportDownload)
        Me.grbExport.Controls.Add(Me.chkExportRemaining)
        Me.grbExport.Controls.Add(Me.chkExportAverage)
        Me.grbExport.Controls.Add(Me.chkExportPlanLimit)
        Me.grbExport.Controls.Add(Me.chkExportTime)
        Me.grbExport.Controls.Add(Me.chkExportAverageRemaining)
        Me.grbExport.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grbExport.Location = New System.Drawing.Point(159, 153)
        Me.grbExport.Name = "grbExport"
        Me.grbExport.Size = New System.Drawing.Size(263, 121)
        Me.grbExport.TabIndex = 14
        Me.grbExport.TabStop = False
        Me.grbExport.Text = "Export Fields"
        '
        'chkExportUpload
        '
        Me.chkExportUpload.AutoSize = True
        Me.chkExportUpload.Enabled = False
        Me.chkExportUpload.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkExportUpload.Location = New System.Drawing.Point(151, 95)
        Me.chkExportUpload.Name = "chkExportUpload"
        Me.chkExportUpload.Size = New System.Drawing.Size(78, 17)
        Me.chkExportUpload.TabIndex = 10
        Me.chkExportUpload.Text = "ISP Upload"
        '
        'chkExportShaped
        '
        Me.chkExportShaped.AutoSize = True
        Me.chkExportShaped.Enabled = False
        Me.chkExportShaped.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkExportShaped.Location = New System.Drawing.Point(151, 72)
        Me.chkExportShaped.Name = "chkExportShaped"
        Me.chkExportShaped.Size = New System.Drawing.Size(81, 17)
        Me.chkExportShaped.TabIndex = 9
        Me.chkExportShaped.Text = "ISP Shaped"
        '
        'chkExportDownload
        '
        Me.chkExportDownload.AutoSize = True
        Me.chkExportDownload.Enabled = False
        Me.chkExportDownload.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkExportDownload.Location = New System.Drawing.Point(6, 24)
        Me.chkExportDownload.Name = "chkExportDownload"
        Me.chkExportDownload.Size = New System.Drawing.Size(92, 17)
        Me.chkExportDownload.TabIndex = 3
        Me.chkExportDownload.Text = "ISP Download"
        '
        'chkExportRemaining
        '
        Me.chkExportRemaining.AutoSize = True
        Me.chkExportRemaining.Enabled = False
        Me.chkExportRemaining.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkExportRemaining.Location = New System.Drawing.Point(6, 48)
        Me.chkExportRemaining.Name = "chkExportRemaining"
        Me.chkExportRemaining.Size = New System.Drawing.Size(144, 17)
        Me.chkExportRemaining.TabIndex = 4
        Me.chkExportRemaining.Text = "ISP Download Remaining"
        '
        'chkExportAverage
        '
        Me.chkExportAverage.AutoSize = True
        Me.chkExportAverage.Enabled = False
        Me.chkExportAverage.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkExportAverage.Location = New System.Drawing.Point(6, 72)
        Me.chkExportAverage.Name = "chkExportAverage"
        Me.chkExportAverage.Size = New System.Drawing.Size(86, 17)
        Me.chkExportAverage.TabIndex = 5
        Me.chkExportAverage.Text = "ISP Average"
        '
        'chkExportPlanLimit
        '
        Me.chkExportPlanLimit.AutoSize = True
        Me.chkExportPlanLimit.Enabled = False
        Me.chkExportPlanLimit.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkExportPlanLimit.Location = New System.Drawing.Point(151, 24)
        Me.chkExportPlanLimit.Name = "chkExportPlanLimit"
        Me.chkExportPlanLimit.Size = New System.Drawing.Size(89, 17)
        Me.chkExportPlanLimit.TabIndex = 7
        Me.chkExportPlanLimit.Text = "ISP Plan Limit"
        '
        'chkExportTime
        '
        Me.chkExportTime.AutoSize = True
        Me.chkExportTime.Enabled = False
        Me.chkExportTime.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkExportTime.Location = New System.Drawing.Point(151, 48)
        Me.chkExportTime.Name = "chkExportTime"
        Me.chkExportTime.Size = New System.Drawing.Size(105, 17)
        Me.chkExportTime.TabIndex = 8
        Me.chkExportTime.Text = "ISP Update Time"
        '
        'chkExportAverageRemaining
        '
        Me.chkExportAverageRemaining.AutoSize = True
        Me.chkExportAverageRemaining.Enabled = False
        Me.chkExportAverageRemaining.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkExportAverageRemaining.Location = New System.Drawing.Point(6, 95)
        Me.chkExportAverageRemaining.Name = "chkExportAverageRemaining"
        Me.chkExportAverageRemaining.Size = New System.Drawing.Size(138, 17)
        Me.chkExportAverageRemaining.TabIndex = 6
        Me.chkExportAverageRemaining.Text = "ISP Average Remaining"
        '
        'GroupBox13
        '
        Me.GroupBox13.BackColor = System.Drawing.SystemColors.MenuHighlight
        Me.GroupBox13.Location = New System.Drawing.Point(164, 111)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Size = New System.Drawing.Size(254, 1)
        Me.GroupBox13.TabIndex = 10
        Me.GroupBox13.TabStop = False
        '
        'chkExportNotations
        '
        Me.chkExportNotations.AutoSize = True
        Me.chkExportNotations.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkExportNotations.Location = New System.Drawing.Point(296, 121)
        Me.chkExportNotations.Name = "chkExportNotations"
        Me.chkExportNotations.Size = New System.Drawing.Size(118, 17)
        Me.chkExportNotations.TabIndex = 2
        Me.chkExportNotations.Text = "Use Field Notations"
        '
        'chkExportDescriptors
        '
        Me.chkExportDescriptors.AutoSize = True
        Me.chkExportDescriptors.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkExportDescriptors.Location = New System.Drawing.Point(164, 121)
        Me.chkExportDescriptors.Name = "chkExportDescriptors"
        Me.chkExportDescriptors.Size = New System.Drawing.Size(126, 17)
        Me.chkExportDescriptors.TabIndex = 1
        Me.chkExportDescriptors.Text = "Use Field Descriptors"
        '
        'chkExportTextLog
        '
        Me.chkExportTextLog.AutoSize = True
        Me.chkExportTextLog.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkExportTextLog.Location = New System.Drawing.Point(164, 89)
        Me.chkExportTextLog.Name = "chkExportTextLog"
        Me.chkExportTextLog.Size = New System.Drawing.Size(150, 17)
        Me.chkExportTextLog.TabIndex = 0
        Me.chkExportTextLog.Text = "Export ISP Data to isp.txt"
        '
        'pnlProxy
        '
        Me.pnlProxy.BackColor = System.Drawing.SystemColors.Window
        Me.pnlProxy.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlProxy.Controls.Add(Me.GroupBox14)
        Me.pnlProxy.Location = New System.Drawing.Point(141, 11)
        Me.pnlProxy.Name = "pnlProxy"
        Me.pnlProxy.Size = New System.Drawing.Size(588, 408)
        Me.pnlProxy.TabIndex = 14
        Me.pnlProxy.Visible = False
        '
        'GroupBox14
        '
        Me.GroupBox14.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox14.Controls.Add(Me.Label19)
        Me.GroupBox14.Controls.Add(Me.rdbDirect)
        Me.GroupBox14.Controls.Add(Me.lblNote)
        Me.GroupBox14.Controls.Add(Me.lblProxyPort)
        Me.GroupBox14.Controls.Add(Me.txtProxyPassword)
        Me.GroupBox14.Controls.Add(Me.lblProxyName)
        Me.GroupBox14.Controls.Add(Me.lblProxyPassword)
        Me.GroupBox14.Controls.Add(Me.rdbProxy)
        Me.GroupBox14.Controls.Add(Me.txtProxyName)
        Me.GroupBox14.Controls.Add(Me.txtProxyLogin)
        Me.GroupBox14.Controls.Add(Me.txtProxyPort)
        Me.GroupBox14.Controls.Add(Me.lblProxyLogin)
        Me.GroupBox14.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.Size = New System.Drawing.Size(580, 400)
        Me.GroupBox14.TabIndex = 7
        Me.GroupBox14.TabStop = False
        Me.GroupBox14.Text = "Proxy"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(161, 266)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(38, 13)
        Me.Label19.TabIndex = 43
        Me.Label19.Text = "NOTE:"
        '
        'rdbDirect
        '
        Me.rdbDirect.AutoSize = True
        Me.rdbDirect.Checked = True
        Me.rdbDirect.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdbDirect.Location = New System.Drawing.Point(161, 92)
        Me.rdbDirect.Name = "rdbDirect"
        Me.rdbDirect.Size = New System.Drawing.Size(183, 17)
        Me.rdbDirect.TabIndex = 0
        Me.rdbDirect.TabStop = True
        Me.rdbDirect.Text = "Direct connection to the Internet"
        '
        'lblNote
        '
        Me.lblNote.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNote.Location = New System.Drawing.Point(198, 266)
        Me.lblNote.Name = "lblNote"
        Me.lblNote.Size = New System.Drawing.Size(222, 42)
        Me.lblNote.TabIndex = 42
        Me.lblNote.Text = "* Optional - Leave both fields blank to use your default Windows authentication"
        '
        'lblProxyPort
        '
        Me.lblProxyPort.AutoSize = True
        Me.lblProxyPort.Enabled = False
        Me.lblProxyPort.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProxyPort.Location = New System.Drawing.Point(161, 170)
        Me.lblProxyPort.Name = "lblProxyPort"
        Me.lblProxyPort.Size = New System.Drawing.Size(62, 13)
        Me.lblProxyPort.TabIndex = 38
        Me.lblProxyPort.Text = "Proxy Port:"
        Me.lblProxyPort.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtProxyPassword
        '
        Me.txtProxyPassword.Enabled = False
        Me.txtProxyPassword.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtProxyPassword.Location = New System.Drawing.Point(265, 219)
        Me.txtProxyPassword.Name = "txtProxyPassword"
        Me.txtProxyPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtProxyPassword.Size = New System.Drawing.Size(155, 21)
        Me.txtProxyPassword.TabIndex = 5
        '
        'lblProxyName
        '
        Me.lblProxyName.AutoSize = True
        Me.lblProxyName.Enabled = False
        Me.lblProxyName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProxyName.Location = New System.Drawing.Point(161, 142)
        Me.lblProxyName.Name = "lblProxyName"
        Me.lblProxyName.Size = New System.Drawing.Size(67, 13)
        Me.lblProxyName.TabIndex = 39
        Me.lblProxyName.Text = "HTTP Proxy:"
        Me.lblProxyName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblProxyPassword
        '
        Me.lblProxyPassword.AutoSize = True
        Me.lblProxyPassword.Enabled = False
        Me.lblProxyPassword.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProxyPassword.Location = New System.Drawing.Point(161, 224)
        Me.lblProxyPassword.Name = "lblProxyPassword"
        Me.lblProxyPassword.Size = New System.Drawing.Size(100, 13)
        Me.lblProxyPassword.TabIndex = 41
        Me.lblProxyPassword.Text = "Proxy Password * :"
        Me.lblProxyPassword.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'rdbProxy
        '
        Me.rdbProxy.AutoSize = True
        Me.rdbProxy.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdbProxy.Location = New System.Drawing.Point(161, 115)
        Me.rdbProxy.Name = "rdbProxy"
        Me.rdbProxy.Size = New System.Drawing.Size(156, 17)
        Me.rdbProxy.TabIndex = 1
        Me.rdbProxy.Text = "Manual proxy configuration"
        '
        'txtProxyName
        '
        Me.txtProxyName.Enabled = False
        Me.txtProxyName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtProxyName.Location = New System.Drawing.Point(265, 138)
        Me.txtProxyName.Name = "txtProxyName"
        Me.txtProxyName.Size = New System.Drawing.Size(155, 21)
        Me.txtProxyName.TabIndex = 2
        '
        'txtProxyLogin
        '
        Me.txtProxyLogin.Enabled = False
        Me.txtProxyLogin.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtProxyLogin.Location = New System.Drawing.Point(265, 192)
        Me.txtProxyLogin.Name = "txtProxyLogin"
        Me.txtProxyLogin.Size = New System.Drawing.Size(155, 21)
        Me.txtProxyLogin.TabIndex = 4
        '
        'txtProxyPort
        '
        Me.txtProxyPort.Enabled = False
        Me.txtProxyPort.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtProxyPort.Location = New System.Drawing.Point(265, 165)
        Me.txtProxyPort.Name = "txtProxyPort"
        Me.txtProxyPort.Size = New System.Drawing.Size(155, 21)
        Me.txtProxyPort.TabIndex = 3
        '
        'lblProxyLogin
        '
        Me.lblProxyLogin.AutoSize = True
        Me.lblProxyLogin.Enabled = False
        Me.lblProxyLogin.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProxyLogin.Location = New System.Drawing.Point(161, 198)
        Me.lblProxyLogin.Name = "lblProxyLogin"
        Me.lblProxyLogin.Size = New System.Drawing.Size(79, 13)
        Me.lblProxyLogin.TabIndex = 40
        Me.lblProxyLogin.Text = "Proxy Login * :"
        Me.lblProxyLogin.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboUpdateInterval
        '
        Me.cboUpdateInterval.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUpdateInterval.Location = New System.Drawing.Point(337, 190)
        Me.cboUpdateInterval.Name = "cboUpdateInterval"
        Me.cboUpdateInterval.Size = New System.Drawing.Size(56, 21)
        Me.cboUpdateInterval.TabIndex = 0
        '
        'pnlUpdateInterval
        '
        Me.pnlUpdateInterval.BackColor = System.Drawing.SystemColors.Window
        Me.pnlUpdateInterval.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlUpdateInterval.Controls.Add(Me.GroupBox4)
        Me.pnlUpdateInterval.Location = New System.Drawing.Point(141, 11)
        Me.pnlUpdateInterval.Name = "pnlUpdateInterval"
        Me.pnlUpdateInterval.Size = New System.Drawing.Size(588, 408)
        Me.pnlUpdateInterval.TabIndex = 15
        Me.pnlUpdateInterval.Visible = False
        '
        'GroupBox4
        '
        Me.GroupBox4.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox4.Controls.Add(Me.cboUpdateInterval)
        Me.GroupBox4.Controls.Add(Me.Label20)
        Me.GroupBox4.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(580, 400)
        Me.GroupBox4.TabIndex = 7
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Update Interval"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(188, 194)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(135, 13)
        Me.Label20.TabIndex = 40
        Me.Label20.Text = "Update Interval (minutes):"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'grbIconISPColour
        '
        Me.grbIconISPColour.Controls.Add(Me.lstUsageColourValue)
        Me.grbIconISPColour.Controls.Add(Me.btnDefault)
        Me.grbIconISPColour.Controls.Add(Me.btnDelete)
        Me.grbIconISPColour.Controls.Add(Me.btnEdit)
        Me.grbIconISPColour.Controls.Add(Me.btnAdd)
        Me.grbIconISPColour.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grbIconISPColour.Location = New System.Drawing.Point(286, 154)
        Me.grbIconISPColour.Name = "grbIconISPColour"
        Me.grbIconISPColour.Size = New System.Drawing.Size(151, 111)
        Me.grbIconISPColour.TabIndex = 3
        Me.grbIconISPColour.TabStop = False
        Me.grbIconISPColour.Text = "ISP Usage Colour"
        '
        'lstUsageColourValue
        '
        Me.lstUsageColourValue.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.lstUsageColourValue.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstUsageColourValue.Location = New System.Drawing.Point(9, 20)
        Me.lstUsageColourValue.Name = "lstUsageColourValue"
        Me.lstUsageColourValue.Size = New System.Drawing.Size(72, 82)
        Me.lstUsageColourValue.TabIndex = 0
        '
        'btnDefault
        '
        Me.btnDefault.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnDefault.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDefault.Location = New System.Drawing.Point(87, 80)
        Me.btnDefault.Name = "btnDefault"
        Me.btnDefault.Size = New System.Drawing.Size(56, 20)
        Me.btnDefault.TabIndex = 4
        Me.btnDefault.Text = "Default"
        Me.btnDefault.UseVisualStyleBackColor = False
        '
        'btnDelete
        '
        Me.btnDelete.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnDelete.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDelete.Location = New System.Drawing.Point(87, 60)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(56, 20)
        Me.btnDelete.TabIndex = 3
        Me.btnDelete.Text = "Delete"
        Me.btnDelete.UseVisualStyleBackColor = False
        '
        'btnEdit
        '
        Me.btnEdit.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnEdit.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEdit.Location = New System.Drawing.Point(87, 40)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(56, 20)
        Me.btnEdit.TabIndex = 2
        Me.btnEdit.Text = "Edit"
        Me.btnEdit.UseVisualStyleBackColor = False
        '
        'btnAdd
        '
        Me.btnAdd.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnAdd.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAdd.Location = New System.Drawing.Point(87, 20)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(56, 20)
        Me.btnAdd.TabIndex = 1
        Me.btnAdd.Text = "Add"
        Me.btnAdd.UseVisualStyleBackColor = False
        '
        'pnlUATrayIcon
        '
        Me.pnlUATrayIcon.BackColor = System.Drawing.SystemColors.Window
        Me.pnlUATrayIcon.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlUATrayIcon.Controls.Add(Me.GroupBox2)
        Me.pnlUATrayIcon.Location = New System.Drawing.Point(141, 11)
        Me.pnlUATrayIcon.Name = "pnlUATrayIcon"
        Me.pnlUATrayIcon.Size = New System.Drawing.Size(588, 408)
        Me.pnlUATrayIcon.TabIndex = 16
        Me.pnlUATrayIcon.Visible = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.btnValidateIcon)
        Me.GroupBox2.Controls.Add(Me.GroupBox12)
        Me.GroupBox2.Controls.Add(Me.GroupBox9)
        Me.GroupBox2.Controls.Add(Me.cboUpdateDelay)
        Me.GroupBox2.Controls.Add(Me.grbNicGraph)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.chkIconWindowsStartup)
        Me.GroupBox2.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(580, 400)
        Me.GroupBox2.TabIndex = 7
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "UA Icon"
        '
        'btnValidateIcon
        '
        Me.btnValidateIcon.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnValidateIcon.Location = New System.Drawing.Point(468, 372)
        Me.btnValidateIcon.Name = "btnValidateIcon"
        Me.btnValidateIcon.Size = New System.Drawing.Size(105, 22)
        Me.btnValidateIcon.TabIndex = 12
        Me.btnValidateIcon.Text = "Validate Settings"
        Me.btnValidateIcon.UseVisualStyleBackColor = False
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.txtYPos)
        Me.GroupBox12.Controls.Add(Me.Label8)
        Me.GroupBox12.Controls.Add(Me.txtXPos)
        Me.GroupBox12.Controls.Add(Me.Label7)
        Me.GroupBox12.Controls.Add(Me.chkShowNICGraph)
        Me.GroupBox12.Controls.Add(Me.chkTopMost)
        Me.GroupBox12.Controls.Add(Me.chkStatsShowStartup)
        Me.GroupBox12.Location = New System.Drawing.Point(160, 124)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(260, 75)
        Me.GroupBox12.TabIndex = 3
        Me.GroupBox12.TabStop = False
        Me.GroupBox12.Text = "Usage Window"
        '
        'txtYPos
        '
        Me.txtYPos.Location = New System.Drawing.Point(214, 51)
        Me.txtYPos.MaxLength = 20
        Me.txtYPos.Name = "txtYPos"
        Me.txtYPos.Size = New System.Drawing.Size(40, 21)
        Me.txtYPos.TabIndex = 4
        Me.txtYPos.Text = "100"
        Me.txtYPos.Visible = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(191, 54)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(17, 13)
        Me.Label8.TabIndex = 14
        Me.Label8.Text = "Y:"
        Me.Label8.Visible = False
        '
        'txtXPos
        '
        Me.txtXPos.Location = New System.Drawing.Point(215, 27)
        Me.txtXPos.MaxLength = 20
        Me.txtXPos.Name = "txtXPos"
        Me.txtXPos.Size = New System.Drawing.Size(40, 21)
        Me.txtXPos.TabIndex = 3
        Me.txtXPos.Text = "100"
        Me.txtXPos.Visible = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(190, 31)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(17, 13)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "X:"
        Me.Label7.Visible = False
        '
        'chkShowNICGraph
        '
        Me.chkShowNICGraph.AutoSize = True
        Me.chkShowNICGraph.Location = New System.Drawing.Point(6, 36)
        Me.chkShowNICGraph.Name = "chkShowNICGraph"
        Me.chkShowNICGraph.Size = New System.Drawing.Size(105, 17)
        Me.chkShowNICGraph.TabIndex = 1
        Me.chkShowNICGraph.Text = "Show NIC Graph"
        '
        'chkTopMost
        '
        Me.chkTopMost.AutoSize = True
        Me.chkTopMost.Location = New System.Drawing.Point(6, 53)
        Me.chkTopMost.Name = "chkTopMost"
        Me.chkTopMost.Size = New System.Drawing.Size(176, 17)
        Me.chkTopMost.TabIndex = 2
        Me.chkTopMost.Text = "Keep Window in front of others"
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.chkIconISPUsage)
        Me.GroupBox9.Controls.Add(Me.chkIconNicGraph)
        Me.GroupBox9.Controls.Add(Me.chkIconISPColour)
        Me.GroupBox9.Location = New System.Drawing.Point(160, 262)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(260, 60)
        Me.GroupBox9.TabIndex = 5
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Tray Icon"
        '
        'chkIconISPUsage
        '
        Me.chkIconISPUsage.AutoSize = True
        Me.chkIconISPUsage.Checked = True
        Me.chkIconISPUsage.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkIconISPUsage.Location = New System.Drawing.Point(6, 20)
        Me.chkIconISPUsage.Name = "chkIconISPUsage"
        Me.chkIconISPUsage.Size = New System.Drawing.Size(143, 17)
        Me.chkIconISPUsage.TabIndex = 0
        Me.chkIconISPUsage.Text = "Show ISP Usage as Text"
        '
        'chkIconNicGraph
        '
        Me.chkIconNicGraph.AutoSize = True
        Me.chkIconNicGraph.Checked = True
        Me.chkIconNicGraph.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkIconNicGraph.Enabled = False
        Me.chkIconNicGraph.Location = New System.Drawing.Point(153, 20)
        Me.chkIconNicGraph.Name = "chkIconNicGraph"
        Me.chkIconNicGraph.Size = New System.Drawing.Size(105, 17)
        Me.chkIconNicGraph.TabIndex = 2
        Me.chkIconNicGraph.Text = "Show NIC Graph"
        '
        'chkIconISPColour
        '
        Me.chkIconISPColour.AutoSize = True
        Me.chkIconISPColour.Checked = True
        Me.chkIconISPColour.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkIconISPColour.Location = New System.Drawing.Point(6, 37)
        Me.chkIconISPColour.Name = "chkIconISPColour"
        Me.chkIconISPColour.Size = New System.Drawing.Size(152, 17)
        Me.chkIconISPColour.TabIndex = 1
        Me.chkIconISPColour.Text = "Show ISP Usage as Colour"
        '
        'pnlUAWallpaper
        '
        Me.pnlUAWallpaper.BackColor = System.Drawing.SystemColors.Window
        Me.pnlUAWallpaper.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlUAWallpaper.Controls.Add(Me.GroupBox7)
        Me.pnlUAWallpaper.Location = New System.Drawing.Point(141, 11)
        Me.pnlUAWallpaper.Name = "pnlUAWallpaper"
        Me.pnlUAWallpaper.Size = New System.Drawing.Size(588, 408)
        Me.pnlUAWallpaper.TabIndex = 17
        Me.pnlUAWallpaper.Visible = False
        '
        'GroupBox7
        '
        Me.GroupBox7.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox7.Controls.Add(Me.grbUnixCommand)
        Me.GroupBox7.Controls.Add(Me.GroupBox16)
        Me.GroupBox7.Controls.Add(Me.chkWallpaperEnable)
        Me.GroupBox7.Controls.Add(Me.chkWallpaperWindowsStartup)
        Me.GroupBox7.Controls.Add(Me.btnApplyWallpaper)
        Me.GroupBox7.Controls.Add(Me.btnAddWebForm)
        Me.GroupBox7.Controls.Add(Me.lstForm)
        Me.GroupBox7.Controls.Add(Me.btnDeleteForm)
        Me.GroupBox7.Controls.Add(Me.btnAddISPForm)
        Me.GroupBox7.Controls.Add(Me.btnEditForm)
        Me.GroupBox7.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(579, 400)
        Me.GroupBox7.TabIndex = 7
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "UA Wallpaper"
        '
        'grbUnixCommand
        '
        Me.grbUnixCommand.Controls.Add(Me.Label25)
        Me.grbUnixCommand.Controls.Add(Me.cboWDM)
        Me.grbUnixCommand.Controls.Add(Me.Label24)
        Me.grbUnixCommand.Controls.Add(Me.Label23)
        Me.grbUnixCommand.Controls.Add(Me.txtWallpaperUnixCommandArgs)
        Me.grbUnixCommand.Controls.Add(Me.txtWallpaperUnixCommand)
        Me.grbUnixCommand.Location = New System.Drawing.Point(148, 207)
        Me.grbUnixCommand.Name = "grbUnixCommand"
        Me.grbUnixCommand.Size = New System.Drawing.Size(282, 107)
        Me.grbUnixCommand.TabIndex = 3
        Me.grbUnixCommand.TabStop = False
        Me.grbUnixCommand.Text = "Unix 'Set Wallpaper' command"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(7, 26)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(32, 13)
        Me.Label25.TabIndex = 16
        Me.Label25.Text = "WDM"
        '
        'cboWDM
        '
        Me.cboWDM.FormattingEnabled = True
        Me.cboWDM.Items.AddRange(New Object() {"KDE 3.x", "Gnome", "None", "xsetbg", "Other"})
        Me.cboWDM.Location = New System.Drawing.Point(66, 22)
        Me.cboWDM.Name = "cboWDM"
        Me.cboWDM.Size = New System.Drawing.Size(121, 21)
        Me.cboWDM.TabIndex = 0
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(5, 80)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(59, 13)
        Me.Label24.TabIndex = 15
        Me.Label24.Text = "Arguments"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(5, 54)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(54, 13)
        Me.Label23.TabIndex = 14
        Me.Label23.Text = "Command"
        '
        'txtWallpaperUnixCommandArgs
        '
        Me.txtWallpaperUnixCommandArgs.Location = New System.Drawing.Point(66, 76)
        Me.txtWallpaperUnixCommandArgs.Name = "txtWallpaperUnixCommandArgs"
        Me.txtWallpaperUnixCommandArgs.Size = New System.Drawing.Size(210, 21)
        Me.txtWallpaperUnixCommandArgs.TabIndex = 4
        '
        'txtWallpaperUnixCommand
        '
        Me.txtWallpaperUnixCommand.Location = New System.Drawing.Point(66, 49)
        Me.txtWallpaperUnixCommand.Name = "txtWallpaperUnixCommand"
        Me.txtWallpaperUnixCommand.Size = New System.Drawing.Size(210, 21)
        Me.txtWallpaperUnixCommand.TabIndex = 3
        '
        'GroupBox16
        '
        Me.GroupBox16.BackColor = System.Drawing.SystemColors.MenuHighlight
        Me.GroupBox16.Location = New System.Drawing.Point(149, 110)
        Me.GroupBox16.Name = "GroupBox16"
        Me.GroupBox16.Size = New System.Drawing.Size(282, 1)
        Me.GroupBox16.TabIndex = 11
        Me.GroupBox16.TabStop = False
        '
        'chkWallpaperEnable
        '
        Me.chkWallpaperEnable.AutoSize = True
        Me.chkWallpaperEnable.Location = New System.Drawing.Point(158, 87)
        Me.chkWallpaperEnable.Name = "chkWallpaperEnable"
        Me.chkWallpaperEnable.Size = New System.Drawing.Size(126, 17)
        Me.chkWallpaperEnable.TabIndex = 0
        Me.chkWallpaperEnable.Text = "Enable UA Wallpaper"
        '
        'chkWallpaperWindowsStartup
        '
        Me.chkWallpaperWindowsStartup.AutoSize = True
        Me.chkWallpaperWindowsStartup.Location = New System.Drawing.Point(158, 122)
        Me.chkWallpaperWindowsStartup.Name = "chkWallpaperWindowsStartup"
        Me.chkWallpaperWindowsStartup.Size = New System.Drawing.Size(213, 17)
        Me.chkWallpaperWindowsStartup.TabIndex = 1
        Me.chkWallpaperWindowsStartup.Text = "Run UA Wallpaper on Windows Startup"
        '
        'btnApplyWallpaper
        '
        Me.btnApplyWallpaper.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnApplyWallpaper.Location = New System.Drawing.Point(487, 372)
        Me.btnApplyWallpaper.Name = "btnApplyWallpaper"
        Me.btnApplyWallpaper.Size = New System.Drawing.Size(86, 22)
        Me.btnApplyWallpaper.TabIndex = 8
        Me.btnApplyWallpaper.Text = "Apply Now"
        Me.btnApplyWallpaper.UseVisualStyleBackColor = False
        '
        'pnlDisplay
        '
        Me.pnlDisplay.BackColor = System.Drawing.SystemColors.Window
        Me.pnlDisplay.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlDisplay.Controls.Add(Me.GroupBox15)
        Me.pnlDisplay.Location = New System.Drawing.Point(141, 11)
        Me.pnlDisplay.Name = "pnlDisplay"
        Me.pnlDisplay.Size = New System.Drawing.Size(588, 408)
        Me.pnlDisplay.TabIndex = 18
        '
        'GroupBox15
        '
        Me.GroupBox15.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox15.Controls.Add(Me.GroupBox24)
        Me.GroupBox15.Controls.Add(Me.GroupBox5)
        Me.GroupBox15.Controls.Add(Me.GroupBox11)
        Me.GroupBox15.Controls.Add(Me.btnValidateDisplay)
        Me.GroupBox15.Controls.Add(Me.cboOpacity)
        Me.GroupBox15.Controls.Add(Me.Label9)
        Me.GroupBox15.Controls.Add(Me.grbIconISPColour)
        Me.GroupBox15.Controls.Add(Me.btnGenerateImage)
        Me.GroupBox15.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox15.Name = "GroupBox15"
        Me.GroupBox15.Size = New System.Drawing.Size(579, 400)
        Me.GroupBox15.TabIndex = 0
        Me.GroupBox15.TabStop = False
        Me.GroupBox15.Text = "Display"
        '
        'GroupBox24
        '
        Me.GroupBox24.Controls.Add(Me.cboFontSize)
        Me.GroupBox24.Controls.Add(Me.lblFontPreview)
        Me.GroupBox24.Controls.Add(Me.cboFont)
        Me.GroupBox24.Location = New System.Drawing.Point(143, 17)
        Me.GroupBox24.Name = "GroupBox24"
        Me.GroupBox24.Size = New System.Drawing.Size(294, 92)
        Me.GroupBox24.TabIndex = 36
        Me.GroupBox24.TabStop = False
        Me.GroupBox24.Text = "Font"
        '
        'cboFontSize
        '
        Me.cboFontSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFontSize.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFontSize.Items.AddRange(New Object() {"7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24", "25", "26", "27", "28", "29", "30"})
        Me.cboFontSize.Location = New System.Drawing.Point(244, 20)
        Me.cboFontSize.Name = "cboFontSize"
        Me.cboFontSize.Size = New System.Drawing.Size(42, 21)
        Me.cboFontSize.TabIndex = 1
        '
        'lblFontPreview
        '
        Me.lblFontPreview.AutoSize = True
        Me.lblFontPreview.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFontPreview.Location = New System.Drawing.Point(12, 48)
        Me.lblFontPreview.Name = "lblFontPreview"
        Me.lblFontPreview.Size = New System.Drawing.Size(185, 11)
        Me.lblFontPreview.TabIndex = 34
        Me.lblFontPreview.Text = "This is a preview for this font - 0123456789"
        '
        'cboFont
        '
        Me.cboFont.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFont.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFont.Location = New System.Drawing.Point(11, 20)
        Me.cboFont.Name = "cboFont"
        Me.cboFont.Size = New System.Drawing.Size(225, 21)
        Me.cboFont.Sorted = True
        Me.cboFont.TabIndex = 0
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(143, 123)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(75, 13)
        Me.Label9.TabIndex = 33
        Me.Label9.Text = "Form Opacity:"
        '
        'pnlImageExport
        '
        Me.pnlImageExport.BackColor = System.Drawing.SystemColors.Window
        Me.pnlImageExport.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlImageExport.Controls.Add(Me.GroupBox17)
        Me.pnlImageExport.Location = New System.Drawing.Point(141, 11)
        Me.pnlImageExport.Name = "pnlImageExport"
        Me.pnlImageExport.Size = New System.Drawing.Size(588, 408)
        Me.pnlImageExport.TabIndex = 19
        Me.pnlImageExport.Visible = False
        '
        'GroupBox17
        '
        Me.GroupBox17.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox17.Controls.Add(Me.Label16)
        Me.GroupBox17.Controls.Add(Me.chkExportLocalHTMLPath)
        Me.GroupBox17.Controls.Add(Me.grbExportImagePath)
        Me.GroupBox17.Controls.Add(Me.GroupBox20)
        Me.GroupBox17.Controls.Add(Me.chkExportHTML)
        Me.GroupBox17.Controls.Add(Me.chkExportImage)
        Me.GroupBox17.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox17.Name = "GroupBox17"
        Me.GroupBox17.Size = New System.Drawing.Size(580, 400)
        Me.GroupBox17.TabIndex = 7
        Me.GroupBox17.TabStop = False
        Me.GroupBox17.Text = "Image Export"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(164, 104)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(224, 13)
        Me.Label16.TabIndex = 31
        Me.Label16.Text = "NOTE: HTML Export uses Template.htm"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkExportLocalHTMLPath
        '
        Me.chkExportLocalHTMLPath.AutoSize = True
        Me.chkExportLocalHTMLPath.Enabled = False
        Me.chkExportLocalHTMLPath.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkExportLocalHTMLPath.Location = New System.Drawing.Point(166, 217)
        Me.chkExportLocalHTMLPath.Name = "chkExportLocalHTMLPath"
        Me.chkExportLocalHTMLPath.Size = New System.Drawing.Size(227, 17)
        Me.chkExportLocalHTMLPath.TabIndex = 2
        Me.chkExportLocalHTMLPath.Text = "Use Local File Path for Image Within HTML"
        '
        'grbExportImagePath
        '
        Me.grbExportImagePath.Controls.Add(Me.btnSetImageExportPath)
        Me.grbExportImagePath.Controls.Add(Me.txtExportImagePath)
        Me.grbExportImagePath.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grbExportImagePath.Location = New System.Drawing.Point(159, 244)
        Me.grbExportImagePath.Name = "grbExportImagePath"
        Me.grbExportImagePath.Size = New System.Drawing.Size(263, 52)
        Me.grbExportImagePath.TabIndex = 3
        Me.grbExportImagePath.TabStop = False
        Me.grbExportImagePath.Text = "Export File Path"
        '
        'btnSetImageExportPath
        '
        Me.btnSetImageExportPath.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnSetImageExportPath.Enabled = False
        Me.btnSetImageExportPath.Image = CType(resources.GetObject("btnSetImageExportPath.Image"), System.Drawing.Image)
        Me.btnSetImageExportPath.Location = New System.Drawing.Point(234, 19)
        Me.btnSetImageExportPath.Name = "btnSetImageExportPath"
        Me.btnSetImageExportPath.Size = New System.Drawing.Size(23, 23)
        Me.btnSetImageExportPath.TabIndex = 1
        Me.btnSetImageExportPath.UseVisualStyleBackColor = False
        '
        'txtExportImagePath
        '
        Me.txtExportImagePath.Enabled = False
        Me.txtExportImagePath.Location = New System.Drawing.Point(6, 20)
        Me.txtExportImagePath.Name = "txtExportImagePath"
        Me.txtExportImagePath.ReadOnly = True
        Me.txtExportImagePath.Size = New System.Drawing.Size(224, 21)
        Me.txtExportImagePath.TabIndex = 0
        '
        'GroupBox20
        '
        Me.GroupBox20.BackColor = System.Drawing.SystemColors.MenuHighlight
        Me.GroupBox20.Location = New System.Drawing.Point(166, 186)
        Me.GroupBox20.Name = "GroupBox20"
        Me.GroupBox20.Size = New System.Drawing.Size(254, 1)
        Me.GroupBox20.TabIndex = 10
        Me.GroupBox20.TabStop = False
        '
        'chkExportHTML
        '
        Me.chkExportHTML.AutoSize = True
        Me.chkExportHTML.Enabled = False
        Me.chkExportHTML.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkExportHTML.Location = New System.Drawing.Point(166, 194)
        Me.chkExportHTML.Name = "chkExportHTML"
        Me.chkExportHTML.Size = New System.Drawing.Size(115, 17)
        Me.chkExportHTML.TabIndex = 1
        Me.chkExportHTML.Text = "Create HTML Page"
        '
        'chkExportImage
        '
        Me.chkExportImage.AutoSize = True
        Me.chkExportImage.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkExportImage.Location = New System.Drawing.Point(166, 164)
        Me.chkExportImage.Name = "chkExportImage"
        Me.chkExportImage.Size = New System.Drawing.Size(136, 17)
        Me.chkExportImage.TabIndex = 0
        Me.chkExportImage.Text = "Export ISP Image Data"
        '
        'pnlAlerts
        '
        Me.pnlAlerts.BackColor = System.Drawing.SystemColors.Window
        Me.pnlAlerts.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlAlerts.Controls.Add(Me.grbAlerts)
        Me.pnlAlerts.Location = New System.Drawing.Point(141, 11)
        Me.pnlAlerts.Name = "pnlAlerts"
        Me.pnlAlerts.Size = New System.Drawing.Size(588, 408)
        Me.pnlAlerts.TabIndex = 20
        '
        'grbAlerts
        '
        Me.grbAlerts.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grbAlerts.Controls.Add(Me.GroupBox22)
        Me.grbAlerts.Controls.Add(Me.GroupBox19)
        Me.grbAlerts.Controls.Add(Me.GroupBox18)
        Me.grbAlerts.Controls.Add(Me.chkEnableAlerts)
        Me.grbAlerts.Controls.Add(Me.grbEmail)
        Me.grbAlerts.Location = New System.Drawing.Point(3, 3)
        Me.grbAlerts.Name = "grbAlerts"
        Me.grbAlerts.Size = New System.Drawing.Size(580, 400)
        Me.grbAlerts.TabIndex = 0
        Me.grbAlerts.TabStop = False
        Me.grbAlerts.Text = "Alerts"
        '
        'GroupBox22
        '
        Me.GroupBox22.BackColor = System.Drawing.SystemColors.MenuHighlight
        Me.GroupBox22.Location = New System.Drawing.Point(149, 108)
        Me.GroupBox22.Name = "GroupBox22"
        Me.GroupBox22.Size = New System.Drawing.Size(282, 1)
        Me.GroupBox22.TabIndex = 12
        Me.GroupBox22.TabStop = False
        '
        'GroupBox19
        '
        Me.GroupBox19.Controls.Add(Me.chkAlertEmail)
        Me.GroupBox19.Controls.Add(Me.chkAlertDialog)
        Me.GroupBox19.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox19.Location = New System.Drawing.Point(167, 130)
        Me.GroupBox19.Name = "GroupBox19"
        Me.GroupBox19.Size = New System.Drawing.Size(78, 66)
        Me.GroupBox19.TabIndex = 1
        Me.GroupBox19.TabStop = False
        Me.GroupBox19.Text = "Alert Type"
        '
        'chkAlertEmail
        '
        Me.chkAlertEmail.AutoSize = True
        Me.chkAlertEmail.Location = New System.Drawing.Point(12, 40)
        Me.chkAlertEmail.Name = "chkAlertEmail"
        Me.chkAlertEmail.Size = New System.Drawing.Size(50, 17)
        Me.chkAlertEmail.TabIndex = 1
        Me.chkAlertEmail.Text = "Email"
        '
        'chkAlertDialog
        '
        Me.chkAlertDialog.AutoSize = True
        Me.chkAlertDialog.Location = New System.Drawing.Point(12, 23)
        Me.chkAlertDialog.Name = "chkAlertDialog"
        Me.chkAlertDialog.Size = New System.Drawing.Size(55, 17)
        Me.chkAlertDialog.TabIndex = 0
        Me.chkAlertDialog.Text = "Dialog"
        '
        'GroupBox18
        '
        Me.GroupBox18.Controls.Add(Me.btnDefaultAlert)
        Me.GroupBox18.Controls.Add(Me.lstAlert)
        Me.GroupBox18.Controls.Add(Me.btnAddAlert)
        Me.GroupBox18.Controls.Add(Me.btnDeleteAlert)
        Me.GroupBox18.Controls.Add(Me.btnEditAlert)
        Me.GroupBox18.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox18.Location = New System.Drawing.Point(256, 130)
        Me.GroupBox18.Name = "GroupBox18"
        Me.GroupBox18.Size = New System.Drawing.Size(157, 111)
        Me.GroupBox18.TabIndex = 2
        Me.GroupBox18.TabStop = False
        Me.GroupBox18.Text = "Trigger Alert At"
        '
        'btnDefaultAlert
        '
        Me.btnDefaultAlert.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnDefaultAlert.Enabled = False
        Me.btnDefaultAlert.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDefaultAlert.Location = New System.Drawing.Point(92, 81)
        Me.btnDefaultAlert.Name = "btnDefaultAlert"
        Me.btnDefaultAlert.Size = New System.Drawing.Size(56, 20)
        Me.btnDefaultAlert.TabIndex = 4
        Me.btnDefaultAlert.Text = "Default"
        Me.btnDefaultAlert.UseVisualStyleBackColor = False
        '
        'lstAlert
        '
        Me.lstAlert.Enabled = False
        Me.lstAlert.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstAlert.Location = New System.Drawing.Point(9, 20)
        Me.lstAlert.Name = "lstAlert"
        Me.lstAlert.Size = New System.Drawing.Size(72, 82)
        Me.lstAlert.TabIndex = 0
        '
        'btnAddAlert
        '
        Me.btnAddAlert.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnAddAlert.Enabled = False
        Me.btnAddAlert.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddAlert.Location = New System.Drawing.Point(92, 21)
        Me.btnAddAlert.Name = "btnAddAlert"
        Me.btnAddAlert.Size = New System.Drawing.Size(56, 20)
        Me.btnAddAlert.TabIndex = 1
        Me.btnAddAlert.Text = "Add"
        Me.btnAddAlert.UseVisualStyleBackColor = False
        '
        'btnDeleteAlert
        '
        Me.btnDeleteAlert.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnDeleteAlert.Enabled = False
        Me.btnDeleteAlert.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDeleteAlert.Location = New System.Drawing.Point(92, 61)
        Me.btnDeleteAlert.Name = "btnDeleteAlert"
        Me.btnDeleteAlert.Size = New System.Drawing.Size(56, 20)
        Me.btnDeleteAlert.TabIndex = 3
        Me.btnDeleteAlert.Text = "Delete"
        Me.btnDeleteAlert.UseVisualStyleBackColor = False
        '
        'btnEditAlert
        '
        Me.btnEditAlert.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnEditAlert.Enabled = False
        Me.btnEditAlert.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEditAlert.Location = New System.Drawing.Point(92, 41)
        Me.btnEditAlert.Name = "btnEditAlert"
        Me.btnEditAlert.Size = New System.Drawing.Size(56, 20)
        Me.btnEditAlert.TabIndex = 2
        Me.btnEditAlert.Text = "Edit"
        Me.btnEditAlert.UseVisualStyleBackColor = False
        '
        'chkEnableAlerts
        '
        Me.chkEnableAlerts.AutoSize = True
        Me.chkEnableAlerts.Location = New System.Drawing.Point(154, 79)
        Me.chkEnableAlerts.Name = "chkEnableAlerts"
        Me.chkEnableAlerts.Size = New System.Drawing.Size(89, 17)
        Me.chkEnableAlerts.TabIndex = 0
        Me.chkEnableAlerts.Text = "Enable Alerts"
        '
        'grbEmail
        '
        Me.grbEmail.Controls.Add(Me.Label22)
        Me.grbEmail.Controls.Add(Me.txtMailTo)
        Me.grbEmail.Controls.Add(Me.btnSendTestEmail)
        Me.grbEmail.Controls.Add(Me.Label21)
        Me.grbEmail.Controls.Add(Me.txtMailServer)
        Me.grbEmail.Enabled = False
        Me.grbEmail.Location = New System.Drawing.Point(143, 247)
        Me.grbEmail.Name = "grbEmail"
        Me.grbEmail.Size = New System.Drawing.Size(294, 75)
        Me.grbEmail.TabIndex = 3
        Me.grbEmail.TabStop = False
        Me.grbEmail.Text = "Email Settings"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(6, 23)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(44, 13)
        Me.Label22.TabIndex = 7
        Me.Label22.Text = "Mail To:"
        '
        'txtMailTo
        '
        Me.txtMailTo.Location = New System.Drawing.Point(80, 19)
        Me.txtMailTo.Name = "txtMailTo"
        Me.txtMailTo.Size = New System.Drawing.Size(208, 21)
        Me.txtMailTo.TabIndex = 0
        '
        'btnSendTestEmail
        '
        Me.btnSendTestEmail.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnSendTestEmail.Location = New System.Drawing.Point(195, 46)
        Me.btnSendTestEmail.Name = "btnSendTestEmail"
        Me.btnSendTestEmail.Size = New System.Drawing.Size(93, 22)
        Me.btnSendTestEmail.TabIndex = 2
        Me.btnSendTestEmail.Text = "Send Test Email"
        Me.btnSendTestEmail.UseVisualStyleBackColor = False
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(6, 50)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(64, 13)
        Me.Label21.TabIndex = 2
        Me.Label21.Text = "Mail Server:"
        '
        'txtMailServer
        '
        Me.txtMailServer.Location = New System.Drawing.Point(80, 46)
        Me.txtMailServer.Name = "txtMailServer"
        Me.txtMailServer.Size = New System.Drawing.Size(100, 21)
        Me.txtMailServer.TabIndex = 1
        '
        'pnlISPPlan
        '
        Me.pnlISPPlan.BackColor = System.Drawing.SystemColors.Window
        Me.pnlISPPlan.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlISPPlan.Controls.Add(Me.GroupBox21)
        Me.pnlISPPlan.Location = New System.Drawing.Point(141, 11)
        Me.pnlISPPlan.Name = "pnlISPPlan"
        Me.pnlISPPlan.Size = New System.Drawing.Size(588, 408)
        Me.pnlISPPlan.TabIndex = 21
        Me.pnlISPPlan.Visible = False
        '
        'GroupBox21
        '
        Me.GroupBox21.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox21.Controls.Add(Me.GroupBox26)
        Me.GroupBox21.Controls.Add(Me.GroupBox25)
        Me.GroupBox21.Controls.Add(Me.cboUploadAvailable)
        Me.GroupBox21.Controls.Add(Me.Label42)
        Me.GroupBox21.Controls.Add(Me.cboExcessApplicable)
        Me.GroupBox21.Controls.Add(Me.cboWAIXAvailable)
        Me.GroupBox21.Controls.Add(Me.cboUploadCounted)
        Me.GroupBox21.Controls.Add(Me.cboOffpeakAvailable)
        Me.GroupBox21.Controls.Add(Me.GroupBox23)
        Me.GroupBox21.Controls.Add(Me.grbCharges)
        Me.GroupBox21.Controls.Add(Me.Label38)
        Me.GroupBox21.Controls.Add(Me.Label37)
        Me.GroupBox21.Controls.Add(Me.Label29)
        Me.GroupBox21.Controls.Add(Me.Label35)
        Me.GroupBox21.Controls.Add(Me.grbOffpeak)
        Me.GroupBox21.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox21.Name = "GroupBox21"
        Me.GroupBox21.Size = New System.Drawing.Size(580, 400)
        Me.GroupBox21.TabIndex = 7
        Me.GroupBox21.TabStop = False
        Me.GroupBox21.Text = "ISP Plan"
        '
        'GroupBox26
        '
        Me.GroupBox26.Controls.Add(Me.lblRolloverDay)
        Me.GroupBox26.Controls.Add(Me.cboRolloverDay)
        Me.GroupBox26.Location = New System.Drawing.Point(295, 147)
        Me.GroupBox26.Name = "GroupBox26"
        Me.GroupBox26.Size = New System.Drawing.Size(273, 49)
        Me.GroupBox26.TabIndex = 5
        Me.GroupBox26.TabStop = False
        Me.GroupBox26.Text = "Rollover Settings"
        '
        'lblRolloverDay
        '
        Me.lblRolloverDay.AutoSize = True
        Me.lblRolloverDay.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRolloverDay.Location = New System.Drawing.Point(6, 24)
        Me.lblRolloverDay.Name = "lblRolloverDay"
        Me.lblRolloverDay.Size = New System.Drawing.Size(72, 13)
        Me.lblRolloverDay.TabIndex = 53
        Me.lblRolloverDay.Text = "Rollover Day:"
        '
        'cboRolloverDay
        '
        Me.cboRolloverDay.AutoCompleteCustomSource.AddRange(New String() {"1st day of each month", "Specific date"})
        Me.cboRolloverDay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRolloverDay.FormattingEnabled = True
        Me.cboRolloverDay.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24", "25", "26", "27", "28", "29", "30", "31"})
        Me.cboRolloverDay.Location = New System.Drawing.Point(139, 19)
        Me.cboRolloverDay.Name = "cboRolloverDay"
        Me.cboRolloverDay.Size = New System.Drawing.Size(117, 21)
        Me.cboRolloverDay.TabIndex = 0
        '
        'GroupBox25
        '
        Me.GroupBox25.BackColor = System.Drawing.SystemColors.MenuHighlight
        Me.GroupBox25.Location = New System.Drawing.Point(11, 134)
        Me.GroupBox25.Name = "GroupBox25"
        Me.GroupBox25.Size = New System.Drawing.Size(558, 1)
        Me.GroupBox25.TabIndex = 50
        Me.GroupBox25.TabStop = False
        '
        'cboUploadAvailable
        '
        Me.cboUploadAvailable.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUploadAvailable.FormattingEnabled = True
        Me.cboUploadAvailable.ItemHeight = 13
        Me.cboUploadAvailable.Items.AddRange(New Object() {"No", "Yes"})
        Me.cboUploadAvailable.Location = New System.Drawing.Point(434, 236)
        Me.cboUploadAvailable.Name = "cboUploadAvailable"
        Me.cboUploadAvailable.Size = New System.Drawing.Size(117, 21)
        Me.cboUploadAvailable.TabIndex = 7
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label42.Location = New System.Drawing.Point(298, 239)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(119, 13)
        Me.Label42.TabIndex = 48
        Me.Label42.Text = "Upload Value Available:"
        '
        'cboExcessApplicable
        '
        Me.cboExcessApplicable.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExcessApplicable.FormattingEnabled = True
        Me.cboExcessApplicable.Items.AddRange(New Object() {"No", "Yes"})
        Me.cboExcessApplicable.Location = New System.Drawing.Point(434, 19)
        Me.cboExcessApplicable.Name = "cboExcessApplicable"
        Me.cboExcessApplicable.Size = New System.Drawing.Size(117, 21)
        Me.cboExcessApplicable.TabIndex = 3
        '
        'cboWAIXAvailable
        '
        Me.cboWAIXAvailable.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboWAIXAvailable.FormattingEnabled = True
        Me.cboWAIXAvailable.ItemHeight = 13
        Me.cboWAIXAvailable.Items.AddRange(New Object() {"No", "Yes"})
        Me.cboWAIXAvailable.Location = New System.Drawing.Point(434, 263)
        Me.cboWAIXAvailable.Name = "cboWAIXAvailable"
        Me.cboWAIXAvailable.Size = New System.Drawing.Size(117, 21)
        Me.cboWAIXAvailable.TabIndex = 8
        '
        'cboUploadCounted
        '
        Me.cboUploadCounted.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUploadCounted.FormattingEnabled = True
        Me.cboUploadCounted.ItemHeight = 13
        Me.cboUploadCounted.Items.AddRange(New Object() {"No", "Yes"})
        Me.cboUploadCounted.Location = New System.Drawing.Point(434, 209)
        Me.cboUploadCounted.Name = "cboUploadCounted"
        Me.cboUploadCounted.Size = New System.Drawing.Size(117, 21)
        Me.cboUploadCounted.TabIndex = 6
        '
        'cboOffpeakAvailable
        '
        Me.cboOffpeakAvailable.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOffpeakAvailable.FormattingEnabled = True
        Me.cboOffpeakAvailable.Items.AddRange(New Object() {"No", "Yes"})
        Me.cboOffpeakAvailable.Location = New System.Drawing.Point(150, 147)
        Me.cboOffpeakAvailable.Name = "cboOffpeakAvailable"
        Me.cboOffpeakAvailable.Size = New System.Drawing.Size(117, 21)
        Me.cboOffpeakAvailable.TabIndex = 1
        '
        'GroupBox23
        '
        Me.GroupBox23.Controls.Add(Me.cboPeakUnlimited)
        Me.GroupBox23.Controls.Add(Me.txtPeakLimit)
        Me.GroupBox23.Controls.Add(Me.Label41)
        Me.GroupBox23.Controls.Add(Me.Label36)
        Me.GroupBox23.Controls.Add(Me.cboPeakReached)
        Me.GroupBox23.Controls.Add(Me.Label34)
        Me.GroupBox23.Location = New System.Drawing.Point(11, 20)
        Me.GroupBox23.Name = "GroupBox23"
        Me.GroupBox23.Size = New System.Drawing.Size(273, 101)
        Me.GroupBox23.TabIndex = 0
        Me.GroupBox23.TabStop = False
        Me.GroupBox23.Text = "Peak Settings"
        '
        'cboPeakUnlimited
        '
        Me.cboPeakUnlimited.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPeakUnlimited.FormattingEnabled = True
        Me.cboPeakUnlimited.Items.AddRange(New Object() {"No", "Yes"})
        Me.cboPeakUnlimited.Location = New System.Drawing.Point(139, 18)
        Me.cboPeakUnlimited.Name = "cboPeakUnlimited"
        Me.cboPeakUnlimited.Size = New System.Drawing.Size(117, 21)
        Me.cboPeakUnlimited.TabIndex = 0
        '
        'txtPeakLimit
        '
        Me.txtPeakLimit.Location = New System.Drawing.Point(139, 45)
        Me.txtPeakLimit.Name = "txtPeakLimit"
        Me.txtPeakLimit.Size = New System.Drawing.Size(117, 21)
        Me.txtPeakLimit.TabIndex = 1
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label41.Location = New System.Drawing.Point(6, 47)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(83, 13)
        Me.Label41.TabIndex = 53
        Me.Label41.Text = "Peak Limit: (MB)"
        '
        'Label36
        '
        Me.Label36.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.Location = New System.Drawing.Point(6, 68)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(107, 29)
        Me.Label36.TabIndex = 51
        Me.Label36.Text = "What happens when Peak limit reached:"
        '
        'cboPeakReached
        '
        Me.cboPeakReached.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPeakReached.FormattingEnabled = True
        Me.cboPeakReached.Items.AddRange(New Object() {"Shaped", "Charged"})
        Me.cboPeakReached.Location = New System.Drawing.Point(139, 72)
        Me.cboPeakReached.Name = "cboPeakReached"
        Me.cboPeakReached.Size = New System.Drawing.Size(117, 21)
        Me.cboPeakReached.TabIndex = 2
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.Location = New System.Drawing.Point(6, 24)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(80, 13)
        Me.Label34.TabIndex = 49
        Me.Label34.Text = "Peak Unlimited:"
        '
        'grbCharges
        '
        Me.grbCharges.Controls.Add(Me.txtExcessMaxCharge)
        Me.grbCharges.Controls.Add(Me.lblExcessMaxCharge)
        Me.grbCharges.Controls.Add(Me.txtExcessRate)
        Me.grbCharges.Controls.Add(Me.Label39)
        Me.grbCharges.Location = New System.Drawing.Point(295, 46)
        Me.grbCharges.Name = "grbCharges"
        Me.grbCharges.Size = New System.Drawing.Size(273, 75)
        Me.grbCharges.TabIndex = 4
        Me.grbCharges.TabStop = False
        Me.grbCharges.Text = "Cost Settings"
        '
        'txtExcessMaxCharge
        '
        Me.txtExcessMaxCharge.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtExcessMaxCharge.Location = New System.Drawing.Point(139, 47)
        Me.txtExcessMaxCharge.MaxLength = 50
        Me.txtExcessMaxCharge.Name = "txtExcessMaxCharge"
        Me.txtExcessMaxCharge.Size = New System.Drawing.Size(117, 21)
        Me.txtExcessMaxCharge.TabIndex = 1
        '
        'lblExcessMaxCharge
        '
        Me.lblExcessMaxCharge.AutoSize = True
        Me.lblExcessMaxCharge.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExcessMaxCharge.Location = New System.Drawing.Point(5, 50)
        Me.lblExcessMaxCharge.Name = "lblExcessMaxCharge"
        Me.lblExcessMaxCharge.Size = New System.Drawing.Size(122, 13)
        Me.lblExcessMaxCharge.TabIndex = 34
        Me.lblExcessMaxCharge.Text = "Max Excess Charge: ($)"
        '
        'txtExcessRate
        '
        Me.txtExcessRate.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtExcessRate.Location = New System.Drawing.Point(139, 20)
        Me.txtExcessRate.MaxLength = 50
        Me.txtExcessRate.Name = "txtExcessRate"
        Me.txtExcessRate.Size = New System.Drawing.Size(117, 21)
        Me.txtExcessRate.TabIndex = 0
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.Location = New System.Drawing.Point(5, 23)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(123, 13)
        Me.Label39.TabIndex = 32
        Me.Label39.Text = "Excess Rate: ($ Per MB)"
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.Location = New System.Drawing.Point(298, 22)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(138, 13)
        Me.Label38.TabIndex = 46
        Me.Label38.Text = "Excess Charges Applicable:"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label37.Location = New System.Drawing.Point(298, 212)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(93, 13)
        Me.Label37.TabIndex = 43
        Me.Label37.Text = "Uploads Counted:"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(15, 150)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(96, 13)
        Me.Label29.TabIndex = 43
        Me.Label29.Text = "Offpeak Available:"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.Location = New System.Drawing.Point(298, 266)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(84, 13)
        Me.Label35.TabIndex = 38
        Me.Label35.Text = "WAIX Available:"
        '
        'grbOffpeak
        '
        Me.grbOffpeak.Controls.Add(Me.cboOffpeakTimeZone)
        Me.grbOffpeak.Controls.Add(Me.Label32)
        Me.grbOffpeak.Controls.Add(Me.cboOffpeakAvailableAfterPeakReached)
        Me.grbOffpeak.Controls.Add(Me.cboOffpeakWeekendsUnlimited)
        Me.grbOffpeak.Controls.Add(Me.cboOffpeakUnlimited)
        Me.grbOffpeak.Controls.Add(Me.Label40)
        Me.grbOffpeak.Controls.Add(Me.Label33)
        Me.grbOffpeak.Controls.Add(Me.Label31)
        Me.grbOffpeak.Controls.Add(Me.cboOffpeakReached)
        Me.grbOffpeak.Controls.Add(Me.Label28)
        Me.grbOffpeak.Controls.Add(Me.txtOffpeakEndHour)
        Me.grbOffpeak.Controls.Add(Me.Label27)
        Me.grbOffpeak.Controls.Add(Me.Label26)
        Me.grbOffpeak.Controls.Add(Me.txtOffpeakStartHour)
        Me.grbOffpeak.Controls.Add(Me.Label30)
        Me.grbOffpeak.Controls.Add(Me.txtOffpeakLimit)
        Me.grbOffpeak.Location = New System.Drawing.Point(11, 174)
        Me.grbOffpeak.Name = "grbOffpeak"
        Me.grbOffpeak.Size = New System.Drawing.Size(273, 213)
        Me.grbOffpeak.TabIndex = 2
        Me.grbOffpeak.TabStop = False
        Me.grbOffpeak.Text = "Offpeak Settings"
        '
        'cboOffpeakTimeZone
        '
        Me.cboOffpeakTimeZone.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOffpeakTimeZone.FormattingEnabled = True
        Me.cboOffpeakTimeZone.Items.AddRange(New Object() {"Local", "Sydney"})
        Me.cboOffpeakTimeZone.Location = New System.Drawing.Point(139, 43)
        Me.cboOffpeakTimeZone.Name = "cboOffpeakTimeZone"
        Me.cboOffpeakTimeZone.Size = New System.Drawing.Size(117, 21)
        Me.cboOffpeakTimeZone.TabIndex = 2
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.Location = New System.Drawing.Point(5, 47)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(102, 13)
        Me.Label32.TabIndex = 60
        Me.Label32.Text = "Offpeak Time Zone:"
        '
        'cboOffpeakAvailableAfterPeakReached
        '
        Me.cboOffpeakAvailableAfterPeakReached.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOffpeakAvailableAfterPeakReached.FormattingEnabled = True
        Me.cboOffpeakAvailableAfterPeakReached.Items.AddRange(New Object() {"No", "Yes"})
        Me.cboOffpeakAvailableAfterPeakReached.Location = New System.Drawing.Point(139, 181)
        Me.cboOffpeakAvailableAfterPeakReached.Name = "cboOffpeakAvailableAfterPeakReached"
        Me.cboOffpeakAvailableAfterPeakReached.Size = New System.Drawing.Size(117, 21)
        Me.cboOffpeakAvailableAfterPeakReached.TabIndex = 7
        '
        'cboOffpeakWeekendsUnlimited
        '
        Me.cboOffpeakWeekendsUnlimited.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOffpeakWeekendsUnlimited.FormattingEnabled = True
        Me.cboOffpeakWeekendsUnlimited.Items.AddRange(New Object() {"No", "Yes"})
        Me.cboOffpeakWeekendsUnlimited.Location = New System.Drawing.Point(139, 124)
        Me.cboOffpeakWeekendsUnlimited.Name = "cboOffpeakWeekendsUnlimited"
        Me.cboOffpeakWeekendsUnlimited.Size = New System.Drawing.Size(117, 21)
        Me.cboOffpeakWeekendsUnlimited.TabIndex = 5
        '
        'cboOffpeakUnlimited
        '
        Me.cboOffpeakUnlimited.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOffpeakUnlimited.FormattingEnabled = True
        Me.cboOffpeakUnlimited.Items.AddRange(New Object() {"No", "Yes"})
        Me.cboOffpeakUnlimited.Location = New System.Drawing.Point(139, 70)
        Me.cboOffpeakUnlimited.Name = "cboOffpeakUnlimited"
        Me.cboOffpeakUnlimited.Size = New System.Drawing.Size(117, 21)
        Me.cboOffpeakUnlimited.TabIndex = 3
        '
        'Label40
        '
        Me.Label40.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label40.Location = New System.Drawing.Point(4, 181)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(121, 28)
        Me.Label40.TabIndex = 35
        Me.Label40.Text = "Offpeak available when Peak limit reached:"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.Location = New System.Drawing.Point(5, 74)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(96, 13)
        Me.Label33.TabIndex = 32
        Me.Label33.Text = "Offpeak Unlimited:"
        '
        'Label31
        '
        Me.Label31.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.Location = New System.Drawing.Point(5, 149)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(113, 29)
        Me.Label31.TabIndex = 29
        Me.Label31.Text = "What happens when Offpeak limit reached:"
        '
        'cboOffpeakReached
        '
        Me.cboOffpeakReached.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOffpeakReached.FormattingEnabled = True
        Me.cboOffpeakReached.Items.AddRange(New Object() {"Usage taken from Peak", "Shaped", "Charged"})
        Me.cboOffpeakReached.Location = New System.Drawing.Point(139, 151)
        Me.cboOffpeakReached.Name = "cboOffpeakReached"
        Me.cboOffpeakReached.Size = New System.Drawing.Size(117, 21)
        Me.cboOffpeakReached.TabIndex = 6
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(5, 128)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(107, 13)
        Me.Label28.TabIndex = 27
        Me.Label28.Text = "Weekends Unlimited:"
        '
        'txtOffpeakEndHour
        '
        Me.txtOffpeakEndHour.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOffpeakEndHour.Location = New System.Drawing.Point(195, 15)
        Me.txtOffpeakEndHour.MaxLength = 50
        Me.txtOffpeakEndHour.Name = "txtOffpeakEndHour"
        Me.txtOffpeakEndHour.Size = New System.Drawing.Size(27, 21)
        Me.txtOffpeakEndHour.TabIndex = 1
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(172, 20)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(17, 13)
        Me.Label27.TabIndex = 16
        Me.Label27.Text = "to"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(5, 20)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(112, 13)
        Me.Label26.TabIndex = 15
        Me.Label26.Text = "Offpeak Time (24 Hr):"
        '
        'txtOffpeakStartHour
        '
        Me.txtOffpeakStartHour.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOffpeakStartHour.Location = New System.Drawing.Point(139, 15)
        Me.txtOffpeakStartHour.MaxLength = 50
        Me.txtOffpeakStartHour.Name = "txtOffpeakStartHour"
        Me.txtOffpeakStartHour.Size = New System.Drawing.Size(27, 21)
        Me.txtOffpeakStartHour.TabIndex = 0
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(5, 101)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(99, 13)
        Me.Label30.TabIndex = 12
        Me.Label30.Text = "Offpeak Limit: (MB)"
        '
        'txtOffpeakLimit
        '
        Me.txtOffpeakLimit.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOffpeakLimit.Location = New System.Drawing.Point(139, 97)
        Me.txtOffpeakLimit.MaxLength = 50
        Me.txtOffpeakLimit.Name = "txtOffpeakLimit"
        Me.txtOffpeakLimit.Size = New System.Drawing.Size(117, 21)
        Me.txtOffpeakLimit.TabIndex = 4
        '
        'pnlVistaGadget
        '
        Me.pnlVistaGadget.BackColor = System.Drawing.SystemColors.Window
        Me.pnlVistaGadget.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlVistaGadget.Controls.Add(Me.GroupBox27)
        Me.pnlVistaGadget.Location = New System.Drawing.Point(141, 11)
        Me.pnlVistaGadget.Name = "pnlVistaGadget"
        Me.pnlVistaGadget.Size = New System.Drawing.Size(588, 408)
        Me.pnlVistaGadget.TabIndex = 22
        Me.pnlVistaGadget.Visible = False
        '
        'GroupBox27
        '
        Me.GroupBox27.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox27.Controls.Add(Me.chkEnableVistaGadget)
        Me.GroupBox27.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox27.Name = "GroupBox27"
        Me.GroupBox27.Size = New System.Drawing.Size(579, 400)
        Me.GroupBox27.TabIndex = 7
        Me.GroupBox27.TabStop = False
        Me.GroupBox27.Text = "Vista Gadget"
        '
        'chkEnableVistaGadget
        '
        Me.chkEnableVistaGadget.AutoSize = True
        Me.chkEnableVistaGadget.Location = New System.Drawing.Point(228, 192)
        Me.chkEnableVistaGadget.Name = "chkEnableVistaGadget"
        Me.chkEnableVistaGadget.Size = New System.Drawing.Size(122, 17)
        Me.chkEnableVistaGadget.TabIndex = 0
        Me.chkEnableVistaGadget.Text = "Enable Vista Gadget"
        '
        'frmConfiguration
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(741, 454)
        Me.Controls.Add(Me.pnlVistaGadget)
        Me.Controls.Add(Me.pnlAppUpdate)
        Me.Controls.Add(Me.pnlUpdateInterval)
        Me.Controls.Add(Me.pnlUAWallpaper)
        Me.Controls.Add(Me.pnlISPPlan)
        Me.Controls.Add(Me.pnlDisplay)
        Me.Controls.Add(Me.pnlAlerts)
        Me.Controls.Add(Me.pnlUATrayIcon)
        Me.Controls.Add(Me.pnlDataExport)
        Me.Controls.Add(Me.pnlLogging)
        Me.Controls.Add(Me.pnlProxy)
        Me.Controls.Add(Me.pnlNIC)
        Me.Controls.Add(Me.pnlISP)
        Me.Controls.Add(Me.pnlImageExport)
        Me.Controls.Add(Me.lstOption)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnAbout)
        Me.Controls.Add(Me.btnClose)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmConfiguration"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Usage Agent Configuration"
        Me.grbNicGraph.ResumeLayout(False)
        Me.grbNicGraph.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        CType(Me.pbxForegroundColour, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxBackgroundColour, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlAppUpdate.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.pnlISP.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.pnlNIC.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.pnlLogging.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.pnlDataExport.ResumeLayout(False)
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.grbExportPath.ResumeLayout(False)
        Me.grbExportPath.PerformLayout()
        Me.grbExport.ResumeLayout(False)
        Me.grbExport.PerformLayout()
        Me.pnlProxy.ResumeLayout(False)
        Me.GroupBox14.ResumeLayout(False)
        Me.GroupBox14.PerformLayout()
        Me.pnlUpdateInterval.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.grbIconISPColour.ResumeLayout(False)
        Me.pnlUATrayIcon.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox12.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.pnlUAWallpaper.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.grbUnixCommand.ResumeLayout(False)
        Me.grbUnixCommand.PerformLayout()
        Me.pnlDisplay.ResumeLayout(False)
        Me.GroupBox15.ResumeLayout(False)
        Me.GroupBox15.PerformLayout()
        Me.GroupBox24.ResumeLayout(False)
        Me.GroupBox24.PerformLayout()
        Me.pnlImageExport.ResumeLayout(False)
        Me.GroupBox17.ResumeLayout(False)
        Me.GroupBox17.PerformLayout()
        Me.grbExportImagePath.ResumeLayout(False)
        Me.grbExportImagePath.PerformLayout()
        Me.pnlAlerts.ResumeLayout(False)
        Me.grbAlerts.ResumeLayout(False)
        Me.grbAlerts.PerformLayout()
        Me.GroupBox19.ResumeLayout(False)
        Me.GroupBox19.PerformLayout()
        Me.GroupBox18.ResumeLayout(False)
        Me.grbEmail.ResumeLayout(False)
        Me.grbEmail.PerformLayout()
        Me.pnlISPPlan.ResumeLayout(False)
        Me.GroupBox21.ResumeLayout(False)
        Me.GroupBox21.PerformLayout()
        Me.GroupBox26.ResumeLayout(False)
        Me.GroupBox26.PerformLayout()
        Me.GroupBox23.ResumeLayout(False)
        Me.GroupBox23.PerformLayout()
        Me.grbCharges.ResumeLayout(False)
        Me.grbCharges.PerformLayout()
        Me.grbOffpeak.ResumeLayout(False)
        Me.grbOffpeak.PerformLayout()
        Me.pnlVistaGadget.ResumeLayout(False)
        Me.GroupBox27.ResumeLayout(False)
        Me.GroupBox27.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
