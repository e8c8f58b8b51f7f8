Partial Class frmStartup
    Inherits System.Windows.Forms.Form


    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me._components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStartup))
        Me.btnDone = New System.Windows.Forms.Button()
        Me.ofdOpenFile = New System.Windows.Forms.OpenFileDialog()
        Me.ttToolTip = New System.Windows.Forms.ToolTip(Me._components)
        Me.btnConfigFileManager = New System.Windows.Forms.Button()
        Me.btnBrowseConfigFile = New System.Windows.Forms.Button()
        Me.btnBrowseEventDir = New System.Windows.Forms.Button()
        Me.chkO_AutomaticallyCheckForUpdates = New System.Windows.Forms.CheckBox()
        Me.txtMessage = New System.Windows.Forms.TextBox()
        Me.lblSelectSails = New System.Windows.Forms.Label()
        Me.lblConfigFile = New System.Windows.Forms.Label()
        Me.txtConfigFilePath = New System.Windows.Forms.TextBox()
        Me.dtpBtD_Date = New System.Windows.Forms.DateTimePicker()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.lblBoatName = New System.Windows.Forms.Label()
        Me.txtBoatName = New System.Windows.Forms.TextBox()
        Me.epErrorProvider = New System.Windows.Forms.ErrorProvider(Me._components)
        Me.txtSelectedSails = New System.Windows.Forms.TextBox()
        Me.mnuMain = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLoadEventFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLoadSailListFromEventFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLoadDailyCommentsFromEventFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOpenEventFileFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp_EnterNewLicense = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCheckForUpdates = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp_WhatsNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAutoCheckUpdates = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.lsbMainsails = New System.Windows.Forms.ListBox()
        Me.lsbHeadsails = New System.Windows.Forms.ListBox()
        Me.lsbSpins = New System.Windows.Forms.ListBox()
        Me.lblWeight = New System.Windows.Forms.Label()
        Me.btnUnselectAllSails = New System.Windows.Forms.Button()
        Me.txtSelectedTestSubjects = New System.Windows.Forms.TextBox()
        Me.btnManageSails = New System.Windows.Forms.Button()
        Me.lblEvFolder = New System.Windows.Forms.Label()
        Me.txtEventFileDir = New System.Windows.Forms.TextBox()
        Me.fbdFolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.tmrLicenseDate = New System.Windows.Forms.Timer(Me._components)
        Me.txtElements = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.pnlCheckNewVersion = New System.Windows.Forms.Panel()
        Me.lnkWhatsNewURL = New System.Windows.Forms.LinkLabel()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lnkNewVersionURL = New System.Windows.Forms.LinkLabel()
        Me.lblCheckNewVersionText = New System.Windows.Forms.Label()
        Me.btnCheckNewVersion_Ok = New System.Windows.Forms.Button()
        Me.btnSelectAllSails = New System.Windows.Forms.Button()
        Me.txtSelBoatDayConfig = New System.Windows.Forms.TextBox()
        Me.chkZenrobex = New System.Windows.Forms.CheckBox()
        Me.pnlWarningDecimalAdminRightExcel = New System.Windows.Forms.Panel()
        Me.chkDontShowAgainDecAdminExcel = New System.Windows.Forms.CheckBox()
        Me.lnkLinkLabel = New System.Windows.Forms.LinkLabel()
        Me.btnDecimalAdminRights_Ok = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        CType(Me.epErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mnuMain.SuspendLayout()
        Me.pnlCheckNewVersion.SuspendLayout()
        Me.pnlWarningDecimalAdminRightExcel.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnDone
        '
        Me.btnDone.Font = New System.Drawing.Font("Trebuchet MS", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDone.Location = New System.Drawing.Point(400, 342)
        Me.btnDone.Name = "btnDone"
        Me.btnDone.Size = New System.Drawing.Size(110, 57)
        Me.btnDone.TabIndex = 1
        Me.btnDone.Text = "Done"
        '
        'btnConfigFileManager
        '
        Me.btnConfigFileManager.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnConfigFileManager.Font = New System.Drawing.Font("Trebuchet MS", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnConfigFileManager.Image = CType(resources.GetObject("btnConfigFileManager.Image"), System.Drawing.Image)
        Me.btnConfigFileManager.Location = New System.Drawing.Point(484, 72)
        Me.btnConfigFileManager.Name = "btnConfigFileManager"
        Me.btnConfigFileManager.Size = New System.Drawing.Size(21, 26)
        Me.btnConfigFileManager.TabIndex = 159
        Me.ttToolTip.SetToolTip(Me.btnConfigFileManager, "Edit Sailing Instructions from existing file")
        '
        'btnBrowseConfigFile
        '
        Me.btnBrowseConfigFile.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnBrowseConfigFile.Font = New System.Drawing.Font("Trebuchet MS", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBrowseConfigFile.Image = CType(resources.GetObject("btnBrowseConfigFile.Image"), System.Drawing.Image)
        Me.btnBrowseConfigFile.Location = New System.Drawing.Point(457, 72)
        Me.btnBrowseConfigFile.Name = "btnBrowseConfigFile"
        Me.btnBrowseConfigFile.Size = New System.Drawing.Size(21, 26)
        Me.btnBrowseConfigFile.TabIndex = 158
        Me.ttToolTip.SetToolTip(Me.btnBrowseConfigFile, "Select a SI csv file to use")
        '
        'btnBrowseEventDir
        '
        Me.btnBrowseEventDir.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnBrowseEventDir.Font = New System.Drawing.Font("Trebuchet MS", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBrowseEventDir.Image = CType(resources.GetObject("btnBrowseEventDir.Image"), System.Drawing.Image)
        Me.btnBrowseEventDir.Location = New System.Drawing.Point(484, 103)
        Me.btnBrowseEventDir.Name = "btnBrowseEventDir"
        Me.btnBrowseEventDir.Size = New System.Drawing.Size(21, 26)
        Me.btnBrowseEventDir.TabIndex = 163
        Me.ttToolTip.SetToolTip(Me.btnBrowseEventDir, "Select a SI csv file to use")
        '
        'chkO_AutomaticallyCheckForUpdates
        '
        Me.chkO_AutomaticallyCheckForUpdates.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkO_AutomaticallyCheckForUpdates.AutoSize = True
        Me.chkO_AutomaticallyCheckForUpdates.Location = New System.Drawing.Point(190, 382)
        Me.chkO_AutomaticallyCheckForUpdates.Name = "chkO_AutomaticallyCheckForUpdates"
        Me.chkO_AutomaticallyCheckForUpdates.Size = New System.Drawing.Size(265, 17)
        Me.chkO_AutomaticallyCheckForUpdates.TabIndex = 222
        Me.chkO_AutomaticallyCheckForUpdates.Text = "Automatically check for updates at start"
        Me.ttToolTip.SetToolTip(Me.chkO_AutomaticallyCheckForUpdates, "Automatically check for updates at start")
        Me.chkO_AutomaticallyCheckForUpdates.UseVisualStyleBackColor = True
        Me.chkO_AutomaticallyCheckForUpdates.Visible = False
        '
        'txtMessage
        '
        Me.txtMessage.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMessage.Location = New System.Drawing.Point(0, 343)
        Me.txtMessage.Multiline = True
        Me.txtMessage.Name = "txtMessage"
        Me.txtMessage.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtMessage.Size = New System.Drawing.Size(394, 59)
        Me.txtMessage.TabIndex = 3
        '
        'lblSelectSails
        '
        Me.lblSelectSails.AutoSize = True
        Me.lblSelectSails.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelectSails.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblSelectSails.Location = New System.Drawing.Point(120, 138)
        Me.lblSelectSails.Name = "lblSelectSails"
        Me.lblSelectSails.Size = New System.Drawing.Size(56, 13)
        Me.lblSelectSails.TabIndex = 129
        Me.lblSelectSails.Text = "Main sails"
        '
        'lblConfigFile
        '
        Me.lblConfigFile.AutoSize = True
        Me.lblConfigFile.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConfigFile.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblConfigFile.Location = New System.Drawing.Point(25, 80)
        Me.lblConfigFile.Name = "lblConfigFile"
        Me.lblConfigFile.Size = New System.Drawing.Size(68, 13)
        Me.lblConfigFile.TabIndex = 124
        Me.lblConfigFile.Text = "S.I. Current : "
        '
        'txtConfigFilePath
        '
        Me.txtConfigFilePath.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtConfigFilePath.Location = New System.Drawing.Point(94, 77)
        Me.txtConfigFilePath.Name = "txtConfigFilePath"
        Me.txtConfigFilePath.ReadOnly = True
        Me.txtConfigFilePath.Size = New System.Drawing.Size(361, 20)
        Me.txtConfigFilePath.TabIndex = 122
        '
        'dtpBtD_Date
        '
        Me.dtpBtD_Date.CustomFormat = "Short"
        Me.dtpBtD_Date.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtpBtD_Date.Location = New System.Drawing.Point(349, 40)
        Me.dtpBtD_Date.Name = "dtpBtD_Date"
        Me.dtpBtD_Date.Size = New System.Drawing.Size(106, 20)
        Me.dtpBtD_Date.TabIndex = 116
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(305, 43)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(38, 13)
        Me.Label13.TabIndex = 120
        Me.Label13.Text = "Date : "
        '
        'lblBoatName
        '
        Me.lblBoatName.AutoSize = True
        Me.lblBoatName.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBoatName.Location = New System.Drawing.Point(14, 43)
        Me.lblBoatName.Name = "lblBoatName"
        Me.lblBoatName.Size = New System.Drawing.Size(37, 13)
        Me.lblBoatName.TabIndex = 119
        Me.lblBoatName.Text = "Boat :"
        '
        'txtBoatName
        '
        Me.txtBoatName.Font = New System.Drawing.Font("Trebuchet MS", 12.0!, System.Drawing.FontStyle.Bold)
        Me.txtBoatName.Location = New System.Drawing.Point(57, 37)
        Me.txtBoatName.Name = "txtBoatName"
        Me.txtBoatName.Size = New System.Drawing.Size(242, 26)
        Me.txtBoatName.TabIndex = 134
        Me.txtBoatName.Text = "X-0-X"
        Me.txtBoatName.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'epErrorProvider
        '
        Me.epErrorProvider.ContainerControl = Me
        '
        'txtSelectedSails
        '
        Me.txtSelectedSails.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtSelectedSails.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSelectedSails.Location = New System.Drawing.Point(28, 338)
        Me.txtSelectedSails.Name = "txtSelectedSails"
        Me.txtSelectedSails.Size = New System.Drawing.Size(121, 20)
        Me.txtSelectedSails.TabIndex = 137
        Me.txtSelectedSails.Visible = False
        '
        'mnuMain
        '
        Me.mnuMain.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.mnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.mnuMain.Location = New System.Drawing.Point(0, 0)
        Me.mnuMain.Name = "mnuMain"
        Me.mnuMain.Size = New System.Drawing.Size(517, 24)
        Me.mnuMain.TabIndex = 145
        Me.mnuMain.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuLoadEventFile, Me.mnuLoadSailListFromEventFile, Me.mnuLoadDailyCommentsFromEventFile, Me.mnuOpenEventFileFolder})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'mnuLoadEventFile
        '
        Me.mnuLoadEventFile.Name = "mnuLoadEventFile"
        Me.mnuLoadEventFile.Size = New System.Drawing.Size(238, 22)
        Me.mnuLoadEventFile.Text = "Load event file..."
        '
        'mnuLoadSailListFromEventFile
        '
        Me.mnuLoadSailListFromEventFile.Name = "mnuLoadSailListFromEventFile"
        Me.mnuLoadSailListFromEventFile.Size = New System.Drawing.Size(238, 22)
        Me.mnuLoadSailListFromEventFile.Text = "Load Sail list from event file"
        '
        'mnuLoadDailyCommentsFromEventFile
        '
        Me.mnuLoadDailyCommentsFromEventFile.Name = "mnuLoadDailyCommentsFromEventFile"
        Me.mnuLoadDailyCommentsFromEventFile.Size = New System.Drawing.Size(238, 22)
        Me.mnuLoadDailyCommentsFromEventFile.Text = "Load Daily Comments from event file"
        '
        'mnuOpenEventFileFolder
        '
        Me.mnuOpenEventFileFolder.Name = "mnuOpenEventFileFolder"
        Me.mnuOpenEventFileFolder.Size = New System.Drawing.Size(238, 22)
        Me.mnuOpenEventFileFolder.Text = "Open event file folder"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelp_EnterNewLicense, Me.mnuCheckForUpdates, Me.mnuHelp_WhatsNew, Me.mnuAutoCheckUpdates, Me.ToolStripSeparator1, Me.mnuAbout})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'mnuHelp_EnterNewLicense
        '
        Me.mnuHelp_EnterNewLicense.Name = "mnuHelp_EnterNewLicense"
        Me.mnuHelp_EnterNewLicense.Size = New System.Drawing.Size(236, 22)
        Me.mnuHelp_EnterNewLicense.Text = "Enter new license code"
        '
        'mnuCheckForUpdates
        '
        Me.mnuCheckForUpdates.Name = "mnuCheckForUpdates"
        Me.mnuCheckForUpdates.Size = New System.Drawing.Size(236, 22)
        Me.mnuCheckForUpdates.Text = "Check for updates"
        '
        'mnuHelp_WhatsNew
        '
        Me.mnuHelp_WhatsNew.Name = "mnuHelp_WhatsNew"
        Me.mnuHelp_WhatsNew.Size = New System.Drawing.Size(236, 22)
        Me.mnuHelp_WhatsNew.Text = "What's new?"
        '
        'mnuAutoCheckUpdates
        '
        Me.mnuAutoCheckUpdates.Checked = True
        Me.mnuAutoCheckUpdates.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuAutoCheckUpdates.Name = "mnuAutoCheckUpdates"
        Me.mnuAutoCheckUpdates.Size = New System.Drawing.Size(236, 22)
        Me.mnuAutoCheckUpdates.Text = "Auto check updates on startup"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(233, 6)
        '
        'mnuAbout
        '
        Me.mnuAbout.Name = "mnuAbout"
        Me.mnuAbout.Size = New System.Drawing.Size(236, 22)
        Me.mnuAbout.Text = "About"
        '
        'lsbMainsails
        '
        Me.lsbMainsails.Font = New System.Drawing.Font("Trebuchet MS", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lsbMainsails.FormattingEnabled = True
        Me.lsbMainsails.ItemHeight = 16
        Me.lsbMainsails.Location = New System.Drawing.Point(120, 157)
        Me.lsbMainsails.Name = "lsbMainsails"
        Me.lsbMainsails.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.lsbMainsails.Size = New System.Drawing.Size(93, 148)
        Me.lsbMainsails.TabIndex = 147
        '
        'lsbHeadsails
        '
        Me.lsbHeadsails.Font = New System.Drawing.Font("Trebuchet MS", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lsbHeadsails.FormattingEnabled = True
        Me.lsbHeadsails.ItemHeight = 16
        Me.lsbHeadsails.Location = New System.Drawing.Point(219, 157)
        Me.lsbHeadsails.Name = "lsbHeadsails"
        Me.lsbHeadsails.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.lsbHeadsails.Size = New System.Drawing.Size(93, 148)
        Me.lsbHeadsails.TabIndex = 148
        '
        'lsbSpins
        '
        Me.lsbSpins.Font = New System.Drawing.Font("Trebuchet MS", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lsbSpins.FormattingEnabled = True
        Me.lsbSpins.ItemHeight = 16
        Me.lsbSpins.Location = New System.Drawing.Point(318, 157)
        Me.lsbSpins.Name = "lsbSpins"
        Me.lsbSpins.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.lsbSpins.Size = New System.Drawing.Size(93, 148)
        Me.lsbSpins.TabIndex = 149
        '
        'lblWeight
        '
        Me.lblWeight.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWeight.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblWeight.Location = New System.Drawing.Point(315, 138)
        Me.lblWeight.Name = "lblWeight"
        Me.lblWeight.Size = New System.Drawing.Size(96, 13)
        Me.lblWeight.TabIndex = 150
        Me.lblWeight.Text = "Gennakers, Spis"
        Me.lblWeight.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnUnselectAllSails
        '
        Me.btnUnselectAllSails.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnUnselectAllSails.Font = New System.Drawing.Font("Trebuchet MS", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUnselectAllSails.Location = New System.Drawing.Point(214, 310)
        Me.btnUnselectAllSails.Name = "btnUnselectAllSails"
        Me.btnUnselectAllSails.Size = New System.Drawing.Size(80, 22)
        Me.btnUnselectAllSails.TabIndex = 153
        Me.btnUnselectAllSails.Text = "Deselect all"
        '
        'txtSelectedTestSubjects
        '
        Me.txtSelectedTestSubjects.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtSelectedTestSubjects.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSelectedTestSubjects.Location = New System.Drawing.Point(43, 353)
        Me.txtSelectedTestSubjects.Name = "txtSelectedTestSubjects"
        Me.txtSelectedTestSubjects.Size = New System.Drawing.Size(121, 20)
        Me.txtSelectedTestSubjects.TabIndex = 155
        Me.txtSelectedTestSubjects.Visible = False
        '
        'btnManageSails
        '
        Me.btnManageSails.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnManageSails.Font = New System.Drawing.Font("Trebuchet MS", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnManageSails.Location = New System.Drawing.Point(300, 310)
        Me.btnManageSails.Name = "btnManageSails"
        Me.btnManageSails.Size = New System.Drawing.Size(103, 22)
        Me.btnManageSails.TabIndex = 160
        Me.btnManageSails.Text = "Manage sails..."
        '
        'lblEvFolder
        '
        Me.lblEvFolder.AutoSize = True
        Me.lblEvFolder.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEvFolder.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblEvFolder.Location = New System.Drawing.Point(12, 111)
        Me.lblEvFolder.Name = "lblEvFolder"
        Me.lblEvFolder.Size = New System.Drawing.Size(83, 13)
        Me.lblEvFolder.TabIndex = 161
        Me.lblEvFolder.Text = "Event folder :"
        '
        'txtEventFileDir
        '
        Me.txtEventFileDir.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEventFileDir.Location = New System.Drawing.Point(94, 108)
        Me.txtEventFileDir.Name = "txtEventFileDir"
        Me.txtEventFileDir.ReadOnly = True
        Me.txtEventFileDir.Size = New System.Drawing.Size(388, 20)
        Me.txtEventFileDir.TabIndex = 162
        '
        'tmrLicenseDate
        '
        Me.tmrLicenseDate.Interval = 3000
        '
        'txtElements
        '
        Me.txtElements.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtElements.Location = New System.Drawing.Point(330, 361)
        Me.txtElements.Name = "txtElements"
        Me.txtElements.Size = New System.Drawing.Size(52, 20)
        Me.txtElements.TabIndex = 165
        Me.txtElements.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label2.Location = New System.Drawing.Point(182, 138)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(142, 13)
        Me.Label2.TabIndex = 166
        Me.Label2.Text = "(All sails are selected if none)"
        '
        'pnlCheckNewVersion
        '
        Me.pnlCheckNewVersion.BackColor = System.Drawing.SystemColors.ControlDark
        Me.pnlCheckNewVersion.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlCheckNewVersion.Controls.Add(Me.lnkWhatsNewURL)
        Me.pnlCheckNewVersion.Controls.Add(Me.Label9)
        Me.pnlCheckNewVersion.Controls.Add(Me.lnkNewVersionURL)
        Me.pnlCheckNewVersion.Controls.Add(Me.lblCheckNewVersionText)
        Me.pnlCheckNewVersion.Controls.Add(Me.btnCheckNewVersion_Ok)
        Me.pnlCheckNewVersion.Location = New System.Drawing.Point(74, 65)
        Me.pnlCheckNewVersion.Name = "pnlCheckNewVersion"
        Me.pnlCheckNewVersion.Size = New System.Drawing.Size(390, 185)
        Me.pnlCheckNewVersion.TabIndex = 224
        Me.pnlCheckNewVersion.Visible = False
        '
        'lnkWhatsNewURL
        '
        Me.lnkWhatsNewURL.AutoSize = True
        Me.lnkWhatsNewURL.Location = New System.Drawing.Point(24, 110)
        Me.lnkWhatsNewURL.Name = "lnkWhatsNewURL"
        Me.lnkWhatsNewURL.Size = New System.Drawing.Size(96, 13)
        Me.lnkWhatsNewURL.TabIndex = 9
        Me.lnkWhatsNewURL.TabStop = True
        Me.lnkWhatsNewURL.Text = "lnkWhatsNewURL"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(24, 86)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(115, 13)
        Me.Label9.TabIndex = 8
        Me.Label9.Text = "Whats new at URL "
        '
        'lnkNewVersionURL
        '
        Me.lnkNewVersionURL.AutoSize = True
        Me.lnkNewVersionURL.Location = New System.Drawing.Point(24, 62)
        Me.lnkNewVersionURL.Name = "lnkNewVersionURL"
        Me.lnkNewVersionURL.Size = New System.Drawing.Size(59, 13)
        Me.lnkNewVersionURL.TabIndex = 5
        Me.lnkNewVersionURL.TabStop = True
        Me.lnkNewVersionURL.Text = "U.R.L. link"
        '
        'lblCheckNewVersionText
        '
        Me.lblCheckNewVersionText.Location = New System.Drawing.Point(24, 12)
        Me.lblCheckNewVersionText.Name = "lblCheckNewVersionText"
        Me.lblCheckNewVersionText.Size = New System.Drawing.Size(343, 41)
        Me.lblCheckNewVersionText.TabIndex = 4
        Me.lblCheckNewVersionText.Text = "You are using Onboard Assistant version {x}.. A new version {x}  is available to " &
    "download at the following website"
        '
        'btnCheckNewVersion_Ok
        '
        Me.btnCheckNewVersion_Ok.Location = New System.Drawing.Point(159, 139)
        Me.btnCheckNewVersion_Ok.Name = "btnCheckNewVersion_Ok"
        Me.btnCheckNewVersion_Ok.Size = New System.Drawing.Size(71, 31)
        Me.btnCheckNewVersion_Ok.TabIndex = 3
        Me.btnCheckNewVersion_Ok.Text = "Ok"
        '
        'btnSelectAllSails
        '
        Me.btnSelectAllSails.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnSelectAllSails.Font = New System.Drawing.Font("Trebuchet MS", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSelectAllSails.Location = New System.Drawing.Point(129, 310)
        Me.btnSelectAllSails.Name = "btnSelectAllSails"
        Me.btnSelectAllSails.Size = New System.Drawing.Size(79, 22)
        Me.btnSelectAllSails.TabIndex = 225
        Me.btnSelectAllSails.Text = "Select all"
        '
        'txtSelBoatDayConfig
        '
        Me.txtSelBoatDayConfig.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtSelBoatDayConfig.Location = New System.Drawing.Point(197, 361)
        Me.txtSelBoatDayConfig.Name = "txtSelBoatDayConfig"
        Me.txtSelBoatDayConfig.Size = New System.Drawing.Size(52, 20)
        Me.txtSelBoatDayConfig.TabIndex = 226
        Me.txtSelBoatDayConfig.Visible = False
        '
        'chkZenrobex
        '
        Me.chkZenrobex.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkZenrobex.AutoSize = True
        Me.chkZenrobex.Location = New System.Drawing.Point(12, 383)
        Me.chkZenrobex.Name = "chkZenrobex"
        Me.chkZenrobex.Size = New System.Drawing.Size(81, 17)
        Me.chkZenrobex.TabIndex = 228
        Me.chkZenrobex.Text = "chkZenrobex"
        Me.chkZenrobex.UseVisualStyleBackColor = True
        Me.chkZenrobex.Visible = False
        '
        'pnlWarningDecimalAdminRightExcel
        '
        Me.pnlWarningDecimalAdminRightExcel.BackColor = System.Drawing.SystemColors.ControlDark
        Me.pnlWarningDecimalAdminRightExcel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlWarningDecimalAdminRightExcel.Controls.Add(Me.chkDontShowAgainDecAdminExcel)
        Me.pnlWarningDecimalAdminRightExcel.Controls.Add(Me.lnkLinkLabel)
        Me.pnlWarningDecimalAdminRightExcel.Controls.Add(Me.btnDecimalAdminRights_Ok)
        Me.pnlWarningDecimalAdminRightExcel.Controls.Add(Me.Label7)
        Me.pnlWarningDecimalAdminRightExcel.Location = New System.Drawing.Point(48, 102)
        Me.pnlWarningDecimalAdminRightExcel.Name = "pnlWarningDecimalAdminRightExcel"
        Me.pnlWarningDecimalAdminRightExcel.Size = New System.Drawing.Size(421, 198)
        Me.pnlWarningDecimalAdminRightExcel.TabIndex = 229
        Me.pnlWarningDecimalAdminRightExcel.Visible = False
        '
        'chkDontShowAgainDecAdminExcel
        '
        Me.chkDontShowAgainDecAdminExcel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkDontShowAgainDecAdminExcel.AutoSize = True
        Me.chkDontShowAgainDecAdminExcel.Location = New System.Drawing.Point(25, 167)
        Me.chkDontShowAgainDecAdminExcel.Name = "chkDontShowAgainDecAdminExcel"
        Me.chkDontShowAgainDecAdminExcel.Size = New System.Drawing.Size(108, 17)
        Me.chkDontShowAgainDecAdminExcel.TabIndex = 6
        Me.chkDontShowAgainDecAdminExcel.Text = "Don't show again"
        Me.chkDontShowAgainDecAdminExcel.UseVisualStyleBackColor = True
        '
        'lnkLinkLabel
        '
        Me.lnkLinkLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lnkLinkLabel.AutoSize = True
        Me.lnkLinkLabel.Location = New System.Drawing.Point(24, 134)
        Me.lnkLinkLabel.Name = "lnkLinkLabel"
        Me.lnkLinkLabel.Size = New System.Drawing.Size(199, 13)
        Me.lnkLinkLabel.TabIndex = 5
        Me.lnkLinkLabel.TabStop = True
        Me.lnkLinkLabel.Text = "What is a Decimal Setting: read this..."
        '
        'btnDecimalAdminRights_Ok
        '
        Me.btnDecimalAdminRights_Ok.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnDecimalAdminRights_Ok.Location = New System.Drawing.Point(175, 159)
        Me.btnDecimalAdminRights_Ok.Name = "btnDecimalAdminRights_Ok"
        Me.btnDecimalAdminRights_Ok.Size = New System.Drawing.Size(71, 31)
        Me.btnDecimalAdminRights_Ok.TabIndex = 3
        Me.btnDecimalAdminRights_Ok.Text = "Ok"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(22, 12)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(383, 117)
        Me.Label7.TabIndex = 4
        Me.Label7.Text = resources.GetString("Label7.Text")
        '
        'frmStartup
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(517, 403)
        Me.Controls.Add(Me.pnlWarningDecimalAdminRightExcel)
        Me.Controls.Add(Me.pnlCheckNewVersion)
        Me.Controls.Add(Me.chkZenrobex)
        Me.Controls.Add(Me.txtSelBoatDayConfig)
        Me.Controls.Add(Me.btnSelectAllSails)
        Me.Controls.Add(Me.chkO_AutomaticallyCheckForUpdates)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtElements)
        Me.Controls.Add(Me.txtSelectedTestSubjects)
        Me.Controls.Add(Me.txtSelectedSails)
        Me.Controls.Add(Me.btnBrowseEventDir)
        Me.Controls.Add(Me.txtEventFileDir)
        Me.Controls.Add(Me.btnManageSails)
        Me.Controls.Add(Me.btnConfigFileManager)
        Me.Controls.Add(Me.btnBrowseConfigFile)
        Me.Controls.Add(Me.btnUnselectAllSails)
        Me.Controls.Add(Me.lblWeight)
        Me.Controls.Add(Me.lsbSpins)
        Me.Controls.Add(Me.lsbHeadsails)
        Me.Controls.Add(Me.lsbMainsails)
        Me.Controls.Add(Me.txtBoatName)
        Me.Controls.Add(Me.lblSelectSails)
        Me.Controls.Add(Me.txtConfigFilePath)
        Me.Controls.Add(Me.dtpBtD_Date)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.txtMessage)
        Me.Controls.Add(Me.btnDone)
        Me.Controls.Add(Me.mnuMain)
        Me.Controls.Add(Me.lblEvFolder)
        Me.Controls.Add(Me.lblConfigFile)
        Me.Controls.Add(Me.lblBoatName)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.mnuMain
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmStartup"
        Me.Text = "Onboard Assistant"
        CType(Me.epErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuMain.ResumeLayout(False)
        Me.mnuMain.PerformLayout()
        Me.pnlCheckNewVersion.ResumeLayout(False)
        Me.pnlCheckNewVersion.PerformLayout()
        Me.pnlWarningDecimalAdminRightExcel.ResumeLayout(False)
        Me.pnlWarningDecimalAdminRightExcel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
