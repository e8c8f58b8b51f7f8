Partial Class frmMain
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        'NOTE: The following procedure is required by the Windows Form Designer
        'It can be modified using the Windows Form Designer.  
        'Do not modify it using the code editor.
        _components = New System.ComponentModel.Container()
        Dim resources As ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.btnSailsUp = New System.Windows.Forms.Button()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOpenEventFileFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWriteXML = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNewBtDCfg = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuClose = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTools = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAutoFileBackup = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBoatDayConfig = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuClearCountdown = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuManageSails = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuModifyEvents = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuModifyPhases = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuManeuvreTiming = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExportEventsAndPhasesToText = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMarineTrafficToAdrenaPosReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAlwaysShowManualEntry = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAlwaysShowManualCalib = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuStartNewEventFileOnDateChange = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAdrenaSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBravoSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.EventButtonsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEventButtonsLabelVisible = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExpeditionSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuiDataNetSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuKetchReefNumbering = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSailsFromUDP = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSailVisionSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuVideoEventsSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuVSparsSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWTPCorrection = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnPhase = New System.Windows.Forms.Button()
        Me.btnDayStartStop = New System.Windows.Forms.Button()
        Me.btnPhotoEvent = New System.Windows.Forms.Button()
        Me.txtMessage = New System.Windows.Forms.TextBox()
        Me.btnManualEntryEvent = New System.Windows.Forms.Button()
        Me.btnComment = New System.Windows.Forms.Button()
        Me.btnTechnicalProblem = New System.Windows.Forms.Button()
        Me.btnBalance = New System.Windows.Forms.Button()
        Me.chkAlwaysShowPerf = New System.Windows.Forms.CheckBox()
        Me.ofdOpenFile = New System.Windows.Forms.OpenFileDialog()
        Me.txtPefValues = New System.Windows.Forms.TextBox()
        Me.btnCalibration = New System.Windows.Forms.Button()
        Me.tmrAdrena = New System.Windows.Forms.Timer(Me._components)
        Me.btnRaceEvent = New System.Windows.Forms.Button()
        Me.txtCurCorWindAngleTable = New System.Windows.Forms.TextBox()
        Me.txtCurCorWindSpeedTable = New System.Windows.Forms.TextBox()
        Me.lblWindSpeedCorr = New System.Windows.Forms.Label()
        Me.lblWindAngleCorr = New System.Windows.Forms.Label()
        Me.imlImageList = New System.Windows.Forms.ImageList(Me._components)
        Me.btnTCPtoWTP_WindTable = New System.Windows.Forms.Button()
        Me.tmrLicenseCheck = New System.Windows.Forms.Timer(Me._components)
        Me.tmriDataNet = New System.Windows.Forms.Timer(Me._components)
        Me.tmrExpedition = New System.Windows.Forms.Timer(Me._components)
        Me.chkAlwaysShowCalib = New System.Windows.Forms.CheckBox()
        Me.txtAutoTerminatePhaseMinutes = New System.Windows.Forms.TextBox()
        Me.chkKetchReefNumbering = New System.Windows.Forms.CheckBox()
        Me.btnAntiPhase = New System.Windows.Forms.Button()
        Me.tsMainToolStripContainer = New System.Windows.Forms.ToolStripContainer()
        Me.ssStatusStrip = New System.Windows.Forms.StatusStrip()
        Me.statusLabelTime = New System.Windows.Forms.ToolStripStatusLabel()
        Me.spltMain = New System.Windows.Forms.SplitContainer()
        Me.spltEvent = New System.Windows.Forms.SplitContainer()
        Me.tlpEvents = New System.Windows.Forms.TableLayoutPanel()
        Me.btnStartTesting = New System.Windows.Forms.Button()
        Me.btnStopTesting = New System.Windows.Forms.Button()
        Me.tlpEvents_Photos = New System.Windows.Forms.TableLayoutPanel()
        Me.btnVSparsEvent = New System.Windows.Forms.Button()
        Me.spltInfoPanel = New System.Windows.Forms.SplitContainer()
        Me.lblRaceTime = New System.Windows.Forms.Label()
        Me.lblSailsUp = New System.Windows.Forms.Label()
        Me.picSails = New System.Windows.Forms.PictureBox()
        Me.numExportEventMask = New System.Windows.Forms.NumericUpDown()
        Me.txtExportEventsDir = New System.Windows.Forms.TextBox()
        Me.txtSailsUpFavourites = New System.Windows.Forms.TextBox()
        Me.chkEventButtonsLabelVisible = New System.Windows.Forms.CheckBox()
        Me.chkStartNewEventFileOnDateChange = New System.Windows.Forms.CheckBox()
        Me.mnuMainMenuStrip = New System.Windows.Forms.MenuStrip()
        Me.mnuView = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuView_InfoPanel = New System.Windows.Forms.ToolStripMenuItem()
        Me.tmrBlinkTesting = New System.Windows.Forms.Timer(Me._components)
        Me.iml32 = New System.Windows.Forms.ImageList(Me._components)
        Me.tmrStatusLabel = New System.Windows.Forms.Timer(Me._components)
        Me.chkAutoRunAis = New System.Windows.Forms.CheckBox()
        Me.numAutoRunAisMinutes = New System.Windows.Forms.NumericUpDown()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuViewApplicationLog = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tmrCallMarineTrafficApi = New System.Windows.Forms.Timer(Me._components)
        Me.tsMainToolStripContainer.BottomToolStripPanel.SuspendLayout()
        Me.tsMainToolStripContainer.ContentPanel.SuspendLayout()
        Me.tsMainToolStripContainer.TopToolStripPanel.SuspendLayout()
        Me.tsMainToolStripContainer.SuspendLayout()
        Me.ssStatusStrip.SuspendLayout()
        CType(Me.spltMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spltMain.Panel1.SuspendLayout()
        Me.spltMain.Panel2.SuspendLayout()
        Me.spltMain.SuspendLayout()
        CType(Me.spltEvent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spltEvent.Panel1.SuspendLayout()
        Me.spltEvent.Panel2.SuspendLayout()
        Me.spltEvent.SuspendLayout()
        Me.tlpEvents.SuspendLayout()
        Me.tlpEvents_Photos.SuspendLayout()
        CType(Me.spltInfoPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spltInfoPanel.Panel1.SuspendLayout()
        Me.spltInfoPanel.Panel2.SuspendLayout()
        Me.spltInfoPanel.SuspendLayout()
        CType(Me.picSails, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numExportEventMask, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mnuMainMenuStrip.SuspendLayout()
        CType(Me.numAutoRunAisMinutes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnSailsUp
        '
        Me.btnSailsUp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnSailsUp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSailsUp.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.btnSailsUp.Image = CType(resources.GetObject("btnSailsUp.Image"), System.Drawing.Image)
        Me.btnSailsUp.Location = New System.Drawing.Point(3, 3)
        Me.btnSailsUp.Name = "btnSailsUp"
        Me.btnSailsUp.Size = New System.Drawing.Size(251, 77)
        Me.btnSailsUp.TabIndex = 3
        Me.btnSailsUp.Text = "Sails"
        Me.btnSailsUp.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSailsUp.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOpenEventFileFolder, Me.mnuWriteXML, Me.mnuNewBtDCfg, Me.ToolStripSeparator1, Me.mnuViewApplicationLog, Me.ToolStripSeparator2, Me.mnuClose})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(53, 29)
        Me.mnuFile.Text = "&File"
        '
        'mnuOpenEventFileFolder
        '
        Me.mnuOpenEventFileFolder.Name = "mnuOpenEventFileFolder"
        Me.mnuOpenEventFileFolder.Size = New System.Drawing.Size(273, 30)
        Me.mnuOpenEventFileFolder.Text = "Open Event File Folder..."
        '
        'mnuWriteXML
        '
        Me.mnuWriteXML.Name = "mnuWriteXML"
        Me.mnuWriteXML.Size = New System.Drawing.Size(273, 30)
        Me.mnuWriteXML.Text = "Save Race data to XML..."
        Me.mnuWriteXML.Visible = False
        '
        'mnuNewBtDCfg
        '
        Me.mnuNewBtDCfg.Name = "mnuNewBtDCfg"
        Me.mnuNewBtDCfg.Size = New System.Drawing.Size(273, 30)
        Me.mnuNewBtDCfg.Text = "New BtD Cfgs && Start app"
        '
        'mnuClose
        '
        Me.mnuClose.Name = "mnuClose"
        Me.mnuClose.Size = New System.Drawing.Size(273, 30)
        Me.mnuClose.Text = "E&xit"
        '
        'mnuTools
        '
        Me.mnuTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAutoFileBackup, Me.mnuBoatDayConfig, Me.mnuClearCountdown, Me.mnuManageSails, Me.mnuModifyEvents, Me.mnuModifyPhases, Me.mnuManeuvreTiming, Me.mnuExportEventsAndPhasesToText, Me.mnuMarineTrafficToAdrenaPosReport})
        Me.mnuTools.Name = "mnuTools"
        Me.mnuTools.Size = New System.Drawing.Size(67, 29)
        Me.mnuTools.Text = "&Tools"
        '
        'mnuAutoFileBackup
        '
        Me.mnuAutoFileBackup.Name = "mnuAutoFileBackup"
        Me.mnuAutoFileBackup.Size = New System.Drawing.Size(377, 30)
        Me.mnuAutoFileBackup.Text = "Automatically do File Backups..."
        '
        'mnuBoatDayConfig
        '
        Me.mnuBoatDayConfig.Name = "mnuBoatDayConfig"
        Me.mnuBoatDayConfig.Size = New System.Drawing.Size(377, 30)
        Me.mnuBoatDayConfig.Text = "Boat && Day Instrument Config..."
        '
        'mnuClearCountdown
        '
        Me.mnuClearCountdown.Name = "mnuClearCountdown"
        Me.mnuClearCountdown.Size = New System.Drawing.Size(377, 30)
        Me.mnuClearCountdown.Text = "Clear Race Countdown"
        '
        'mnuManageSails
        '
        Me.mnuManageSails.Name = "mnuManageSails"
        Me.mnuManageSails.Size = New System.Drawing.Size(377, 30)
        Me.mnuManageSails.Text = "Manage Sails..."
        '
        'mnuModifyEvents
        '
        Me.mnuModifyEvents.Name = "mnuModifyEvents"
        Me.mnuModifyEvents.Size = New System.Drawing.Size(377, 30)
        Me.mnuModifyEvents.Text = "Edit Events from File..."
        '
        'mnuModifyPhases
        '
        Me.mnuModifyPhases.Name = "mnuModifyPhases"
        Me.mnuModifyPhases.Size = New System.Drawing.Size(377, 30)
        Me.mnuModifyPhases.Text = "Edit Phases from File..."
        '
        'mnuManeuvreTiming
        '
        Me.mnuManeuvreTiming.Name = "mnuManeuvreTiming"
        Me.mnuManeuvreTiming.Size = New System.Drawing.Size(377, 30)
        Me.mnuManeuvreTiming.Text = "Measure Gybes from File..."
        '
        'mnuExportEventsAndPhasesToText
        '
        Me.mnuExportEventsAndPhasesToText.Name = "mnuExportEventsAndPhasesToText"
        Me.mnuExportEventsAndPhasesToText.Size = New System.Drawing.Size(377, 30)
        Me.mnuExportEventsAndPhasesToText.Text = "Export Events and Phases to Formatted Text..."
        '
        'mnuMarineTrafficToAdrenaPosReport
        '
        Me.mnuMarineTrafficToAdrenaPosReport.Name = "mnuMarineTrafficToAdrenaPosReport"
        Me.mnuMarineTrafficToAdrenaPosReport.Size = New System.Drawing.Size(377, 30)
        Me.mnuMarineTrafficToAdrenaPosReport.Text = "Convert MarineTraffic File to PosReport for Adrena..."
        Me.mnuMarineTrafficToAdrenaPosReport.Visible = False
        '
        'mnuOptions
        '
        Me.mnuOptions.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItem4, Me.mnuAdrenaSettings, Me.mnuBravoSettings, Me.EventButtonsToolStripMenuItem, Me.mnuExpeditionSettings, Me.mnuiDataNetSettings, Me.MenuItem3, Me.mnuSailVisionSettings, Me.mnuVideoEventsSettings, Me.mnuVSparsSettings, Me.mnuWTPCorrection})
        Me.mnuOptions.Name = "mnuOptions"
        Me.mnuOptions.Size = New System.Drawing.Size(90, 29)
        Me.mnuOptions.Text = "&Options"
        '
        'MenuItem4
        '
        Me.MenuItem4.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAlwaysShowManualEntry, Me.mnuAlwaysShowManualCalib, Me.mnuStartNewEventFileOnDateChange})
        Me.MenuItem4.Name = "MenuItem4"
        Me.MenuItem4.Size = New System.Drawing.Size(267, 30)
        Me.MenuItem4.Text = "General Settings"
        '
        'mnuAlwaysShowManualEntry
        '
        Me.mnuAlwaysShowManualEntry.Name = "mnuAlwaysShowManualEntry"
        Me.mnuAlwaysShowManualEntry.Size = New System.Drawing.Size(414, 30)
        Me.mnuAlwaysShowManualEntry.Text = "Enable button to allow phase entry from multiple relays"
        '
        'mnuAlwaysShowManualCalib
        '
        Me.mnuAlwaysShowManualCalib.Name = "mnuAlwaysShowManualCalib"
        Me.mnuAlwaysShowManualCalib.Size = New System.Drawing.Size(414, 30)
        Me.mnuAlwaysShowManualCalib.Text = "Automatically start Calibration Event(s) on phase"
        '
        'mnuStartNewEventFileOnDateChange
        '
        Me.mnuStartNewEventFileOnDateChange.Name = "mnuStartNewEventFileOnDateChange"
        Me.mnuStartNewEventFileOnDateChange.Size = New System.Drawing.Size(414, 30)
        Me.mnuStartNewEventFileOnDateChange.Text = "Start New Event File on date change"
        '
        'mnuAdrenaSettings
        '
        Me.mnuAdrenaSettings.Name = "mnuAdrenaSettings"
        Me.mnuAdrenaSettings.Size = New System.Drawing.Size(267, 30)
        Me.mnuAdrenaSettings.Text = "Adrena ..."
        '
        'mnuBravoSettings
        '
        Me.mnuBravoSettings.Name = "mnuBravoSettings"
        Me.mnuBravoSettings.Size = New System.Drawing.Size(267, 30)
        Me.mnuBravoSettings.Text = "Bravo ..."
        '
        'EventButtonsToolStripMenuItem
        '
        Me.EventButtonsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEventButtonsLabelVisible})
        Me.EventButtonsToolStripMenuItem.Name = "EventButtonsToolStripMenuItem"
        Me.EventButtonsToolStripMenuItem.Size = New System.Drawing.Size(267, 30)
        Me.EventButtonsToolStripMenuItem.Text = "Event Buttons"
        '
        'mnuEventButtonsLabelVisible
        '
        Me.mnuEventButtonsLabelVisible.Checked = True
        Me.mnuEventButtonsLabelVisible.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuEventButtonsLabelVisible.Name = "mnuEventButtonsLabelVisible"
        Me.mnuEventButtonsLabelVisible.Size = New System.Drawing.Size(137, 30)
        Me.mnuEventButtonsLabelVisible.Text = "Show Labels"
        '
        'mnuExpeditionSettings
        '
        Me.mnuExpeditionSettings.Name = "mnuExpeditionSettings"
        Me.mnuExpeditionSettings.Size = New System.Drawing.Size(267, 30)
        Me.mnuExpeditionSettings.Text = "Expedition ..."
        '
        'mnuiDataNetSettings
        '
        Me.mnuiDataNetSettings.Name = "mnuiDataNetSettings"
        Me.mnuiDataNetSettings.Size = New System.Drawing.Size(267, 30)
        Me.mnuiDataNetSettings.Text = "iDataNet ..."
        '
        'MenuItem3
        '
        Me.MenuItem3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuKetchReefNumbering, Me.mnuSailsFromUDP})
        Me.MenuItem3.Name = "MenuItem3"
        Me.MenuItem3.Size = New System.Drawing.Size(267, 30)
        Me.MenuItem3.Text = "Sail Settings"
        '
        'mnuKetchReefNumbering
        '
        Me.mnuKetchReefNumbering.Name = "mnuKetchReefNumbering"
        Me.mnuKetchReefNumbering.Size = New System.Drawing.Size(254, 30)
        Me.mnuKetchReefNumbering.Text = "Use Ketch Reef Numbering"
        '
        'mnuSailsFromUDP
        '
        Me.mnuSailsFromUDP.Name = "mnuSailsFromUDP"
        Me.mnuSailsFromUDP.Size = New System.Drawing.Size(254, 30)
        Me.mnuSailsFromUDP.Text = "Sails From UDP"
        '
        'mnuSailVisionSettings
        '
        Me.mnuSailVisionSettings.Name = "mnuSailVisionSettings"
        Me.mnuSailVisionSettings.Size = New System.Drawing.Size(267, 30)
        Me.mnuSailVisionSettings.Text = "SailVision ..."
        Me.mnuSailVisionSettings.Visible = False
        '
        'mnuVideoEventsSettings
        '
        Me.mnuVideoEventsSettings.Name = "mnuVideoEventsSettings"
        Me.mnuVideoEventsSettings.Size = New System.Drawing.Size(267, 30)
        Me.mnuVideoEventsSettings.Text = "NavLab Video Events ..."
        Me.mnuVideoEventsSettings.Visible = False
        '
        'mnuVSparsSettings
        '
        Me.mnuVSparsSettings.Name = "mnuVSparsSettings"
        Me.mnuVSparsSettings.Size = New System.Drawing.Size(267, 30)
        Me.mnuVSparsSettings.Text = "VSpars ..."
        '
        'mnuWTPCorrection
        '
        Me.mnuWTPCorrection.Name = "mnuWTPCorrection"
        Me.mnuWTPCorrection.Size = New System.Drawing.Size(267, 30)
        Me.mnuWTPCorrection.Text = "Wind Corrections Setup..."
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAbout})
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(63, 29)
        Me.mnuHelp.Text = "&Help"
        '
        'mnuAbout
        '
        Me.mnuAbout.Name = "mnuAbout"
        Me.mnuAbout.Size = New System.Drawing.Size(135, 30)
        Me.mnuAbout.Text = "&About..."
        '
        'btnPhase
        '
        Me.btnPhase.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnPhase.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPhase.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.btnPhase.Image = CType(resources.GetObject("btnPhase.Image"), System.Drawing.Image)
        Me.btnPhase.Location = New System.Drawing.Point(3, 422)
        Me.btnPhase.Name = "btnPhase"
        Me.btnPhase.Size = New System.Drawing.Size(251, 79)
        Me.btnPhase.TabIndex = 9
        Me.btnPhase.Text = "Phase"
        Me.btnPhase.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnPhase.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'btnDayStartStop
        '
        Me.btnDayStartStop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnDayStartStop.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDayStartStop.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.btnDayStartStop.Image = CType(resources.GetObject("btnDayStartStop.Image"), System.Drawing.Image)
        Me.btnDayStartStop.Location = New System.Drawing.Point(0, 0)
        Me.btnDayStartStop.Name = "btnDayStartStop"
        Me.btnDayStartStop.Size = New System.Drawing.Size(514, 47)
        Me.btnDayStartStop.TabIndex = 10
        Me.btnDayStartStop.Text = "Day Start/Stop"
        Me.btnDayStartStop.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnDayStartStop.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'btnPhotoEvent
        '
        Me.btnPhotoEvent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnPhotoEvent.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPhotoEvent.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.btnPhotoEvent.Image = CType(resources.GetObject("btnPhotoEvent.Image"), System.Drawing.Image)
        Me.btnPhotoEvent.Location = New System.Drawing.Point(3, 3)
        Me.btnPhotoEvent.Name = "btnPhotoEvent"
        Me.btnPhotoEvent.Size = New System.Drawing.Size(119, 72)
        Me.btnPhotoEvent.TabIndex = 11
        Me.btnPhotoEvent.Text = "Photo"
        Me.btnPhotoEvent.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnPhotoEvent.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'txtMessage
        '
        Me.txtMessage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtMessage.Location = New System.Drawing.Point(0, 0)
        Me.txtMessage.Multiline = True
        Me.txtMessage.Name = "txtMessage"
        Me.txtMessage.Size = New System.Drawing.Size(492, 219)
        Me.txtMessage.TabIndex = 13
        '
        'btnManualEntryEvent
        '
        Me.btnManualEntryEvent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnManualEntryEvent.Enabled = False
        Me.btnManualEntryEvent.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnManualEntryEvent.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.btnManualEntryEvent.Image = CType(resources.GetObject("btnManualEntryEvent.Image"), System.Drawing.Image)
        Me.btnManualEntryEvent.Location = New System.Drawing.Point(260, 3)
        Me.btnManualEntryEvent.Name = "btnManualEntryEvent"
        Me.btnManualEntryEvent.Size = New System.Drawing.Size(251, 77)
        Me.btnManualEntryEvent.TabIndex = 14
        Me.btnManualEntryEvent.Text = "Phase"
        Me.btnManualEntryEvent.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnManualEntryEvent.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'btnComment
        '
        Me.btnComment.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnComment.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnComment.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.btnComment.Image = CType(resources.GetObject("btnComment.Image"), System.Drawing.Image)
        Me.btnComment.Location = New System.Drawing.Point(3, 86)
        Me.btnComment.Name = "btnComment"
        Me.btnComment.Size = New System.Drawing.Size(251, 78)
        Me.btnComment.TabIndex = 35
        Me.btnComment.Text = "Comment"
        Me.btnComment.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnComment.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'btnTechnicalProblem
        '
        Me.btnTechnicalProblem.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnTechnicalProblem.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnTechnicalProblem.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.btnTechnicalProblem.Image = CType(resources.GetObject("btnTechnicalProblem.Image"), System.Drawing.Image)
        Me.btnTechnicalProblem.Location = New System.Drawing.Point(260, 86)
        Me.btnTechnicalProblem.Name = "btnTechnicalProblem"
        Me.btnTechnicalProblem.Size = New System.Drawing.Size(251, 78)
        Me.btnTechnicalProblem.TabIndex = 36
        Me.btnTechnicalProblem.Text = "Technical Problem"
        Me.btnTechnicalProblem.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnTechnicalProblem.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'btnBalance
        '
        Me.btnBalance.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnBalance.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBalance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.btnBalance.Image = CType(resources.GetObject("btnBalance.Image"), System.Drawing.Image)
        Me.btnBalance.Location = New System.Drawing.Point(3, 254)
        Me.btnBalance.Name = "btnBalance"
        Me.btnBalance.Size = New System.Drawing.Size(251, 78)
        Me.btnBalance.TabIndex = 41
        Me.btnBalance.Text = "Balance"
        Me.btnBalance.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnBalance.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'chkAlwaysShowPerf
        '
        Me.chkAlwaysShowPerf.AutoSize = True
        Me.chkAlwaysShowPerf.Location = New System.Drawing.Point(94, 84)
        Me.chkAlwaysShowPerf.Name = "chkAlwaysShowPerf"
        Me.chkAlwaysShowPerf.Size = New System.Drawing.Size(163, 17)
        Me.chkAlwaysShowPerf.TabIndex = 45
        Me.chkAlwaysShowPerf.Text = "Show Labels on Event Buttons"
        Me.chkAlwaysShowPerf.UseVisualStyleBackColor = True
        Me.chkAlwaysShowPerf.Visible = False
        '
        'ofdOpenFile
        '
        '
        'txtPefValues
        '
        Me.txtPefValues.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.txtPefValues.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.txtPefValues.Location = New System.Drawing.Point(3, 40)
        Me.txtPefValues.Multiline = True
        Me.txtPefValues.Name = "txtPefValues"
        Me.txtPefValues.ReadOnly = True
        Me.txtPefValues.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtPefValues.Size = New System.Drawing.Size(486, 227)
        Me.txtPefValues.TabIndex = 104
        Me.txtPefValues.Text = "Perf Values will be displayed here..." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'btnCalibration
        '
        Me.btnCalibration.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnCalibration.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCalibration.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.btnCalibration.Image = CType(resources.GetObject("btnCalibration.Image"), System.Drawing.Image)
        Me.btnCalibration.Location = New System.Drawing.Point(260, 254)
        Me.btnCalibration.Name = "btnCalibration"
        Me.btnCalibration.Size = New System.Drawing.Size(251, 78)
        Me.btnCalibration.TabIndex = 105
        Me.btnCalibration.Text = "Calib"
        Me.btnCalibration.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnCalibration.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'tmrAdrena
        '
        Me.tmrAdrena.Interval = 2000
        '
        'btnRaceEvent
        '
        Me.btnRaceEvent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnRaceEvent.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRaceEvent.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.btnRaceEvent.Image = CType(resources.GetObject("btnRaceEvent.Image"), System.Drawing.Image)
        Me.btnRaceEvent.Location = New System.Drawing.Point(3, 338)
        Me.btnRaceEvent.Name = "btnRaceEvent"
        Me.btnRaceEvent.Size = New System.Drawing.Size(251, 78)
        Me.btnRaceEvent.TabIndex = 106
        Me.btnRaceEvent.Text = "Race"
        Me.btnRaceEvent.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnRaceEvent.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'txtCurCorWindAngleTable
        '
        Me.txtCurCorWindAngleTable.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCurCorWindAngleTable.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.txtCurCorWindAngleTable.Location = New System.Drawing.Point(37, 302)
        Me.txtCurCorWindAngleTable.Name = "txtCurCorWindAngleTable"
        Me.txtCurCorWindAngleTable.ReadOnly = True
        Me.txtCurCorWindAngleTable.Size = New System.Drawing.Size(413, 23)
        Me.txtCurCorWindAngleTable.TabIndex = 114
        Me.txtCurCorWindAngleTable.Text = "< Wind angle correction is displayed here"
        Me.txtCurCorWindAngleTable.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtCurCorWindSpeedTable
        '
        Me.txtCurCorWindSpeedTable.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCurCorWindSpeedTable.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.txtCurCorWindSpeedTable.Location = New System.Drawing.Point(37, 273)
        Me.txtCurCorWindSpeedTable.Name = "txtCurCorWindSpeedTable"
        Me.txtCurCorWindSpeedTable.ReadOnly = True
        Me.txtCurCorWindSpeedTable.Size = New System.Drawing.Size(413, 23)
        Me.txtCurCorWindSpeedTable.TabIndex = 113
        Me.txtCurCorWindSpeedTable.Text = "< Wind speed correction is displayed here"
        Me.txtCurCorWindSpeedTable.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblWindSpeedCorr
        '
        Me.lblWindSpeedCorr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblWindSpeedCorr.AutoSize = True
        Me.lblWindSpeedCorr.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.lblWindSpeedCorr.Location = New System.Drawing.Point(5, 276)
        Me.lblWindSpeedCorr.Name = "lblWindSpeedCorr"
        Me.lblWindSpeedCorr.Size = New System.Drawing.Size(24, 17)
        Me.lblWindSpeedCorr.TabIndex = 115
        Me.lblWindSpeedCorr.Text = "Spd"
        '
        'lblWindAngleCorr
        '
        Me.lblWindAngleCorr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblWindAngleCorr.AutoSize = True
        Me.lblWindAngleCorr.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.lblWindAngleCorr.Location = New System.Drawing.Point(6, 302)
        Me.lblWindAngleCorr.Name = "lblWindAngleCorr"
        Me.lblWindAngleCorr.Size = New System.Drawing.Size(25, 17)
        Me.lblWindAngleCorr.TabIndex = 116
        Me.lblWindAngleCorr.Text = "Ang"
        '
        'imlImageList
        '
        Me.imlImageList.ImageStream = CType(resources.GetObject("imlImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.imlImageList.Images.SetKeyName(0, "")
        Me.imlImageList.Images.SetKeyName(1, "")
        '
        'btnTCPtoWTP_WindTable
        '
        Me.btnTCPtoWTP_WindTable.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTCPtoWTP_WindTable.Image = CType(resources.GetObject("btnTCPtoWTP_WindTable.Image"), System.Drawing.Image)
        Me.btnTCPtoWTP_WindTable.Location = New System.Drawing.Point(456, 283)
        Me.btnTCPtoWTP_WindTable.Name = "btnTCPtoWTP_WindTable"
        Me.btnTCPtoWTP_WindTable.Size = New System.Drawing.Size(25, 23)
        Me.btnTCPtoWTP_WindTable.TabIndex = 119
        Me.btnTCPtoWTP_WindTable.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnTCPtoWTP_WindTable.UseVisualStyleBackColor = True
        '
        'tmrLicenseCheck
        '
        Me.tmrLicenseCheck.Interval = 10000
        '
        'tmriDataNet
        '
        Me.tmriDataNet.Interval = 3000
        '
        'tmrExpedition
        '
        Me.tmrExpedition.Interval = 2000
        '
        'chkAlwaysShowCalib
        '
        Me.chkAlwaysShowCalib.AutoSize = True
        Me.chkAlwaysShowCalib.Location = New System.Drawing.Point(94, 65)
        Me.chkAlwaysShowCalib.Name = "chkAlwaysShowCalib"
        Me.chkAlwaysShowCalib.Size = New System.Drawing.Size(127, 17)
        Me.chkAlwaysShowCalib.TabIndex = 120
        Me.chkAlwaysShowCalib.Text = "chkAlwaysShowCalib"
        Me.chkAlwaysShowCalib.UseVisualStyleBackColor = True
        Me.chkAlwaysShowCalib.Visible = False
        '
        'txtAutoTerminatePhaseMinutes
        '
        Me.txtAutoTerminatePhaseMinutes.Location = New System.Drawing.Point(94, 134)
        Me.txtAutoTerminatePhaseMinutes.Name = "txtAutoTerminatePhaseMinutes"
        Me.txtAutoTerminatePhaseMinutes.Size = New System.Drawing.Size(35, 20)
        Me.txtAutoTerminatePhaseMinutes.TabIndex = 121
        Me.txtAutoTerminatePhaseMinutes.Visible = False
        '
        'chkKetchReefNumbering
        '
        Me.chkKetchReefNumbering.AutoSize = True
        Me.chkKetchReefNumbering.Location = New System.Drawing.Point(94, 105)
        Me.chkKetchReefNumbering.Name = "chkKetchReefNumbering"
        Me.chkKetchReefNumbering.Size = New System.Drawing.Size(122, 17)
        Me.chkKetchReefNumbering.TabIndex = 123
        Me.chkKetchReefNumbering.Text = "Use Ketch Reefing"
        Me.chkKetchReefNumbering.UseVisualStyleBackColor = True
        Me.chkKetchReefNumbering.Visible = False
        '
        'btnAntiPhase
        '
        Me.btnAntiPhase.BackColor = System.Drawing.SystemColors.ControlDark
        Me.btnAntiPhase.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnAntiPhase.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAntiPhase.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.btnAntiPhase.Location = New System.Drawing.Point(260, 422)
        Me.btnAntiPhase.Name = "btnAntiPhase"
        Me.btnAntiPhase.Size = New System.Drawing.Size(251, 79)
        Me.btnAntiPhase.TabIndex = 9
        Me.btnAntiPhase.Text = "Anti-Phase"
        Me.btnAntiPhase.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnAntiPhase.UseVisualStyleBackColor = False
        '
        'tsMainToolStripContainer
        '
        '
        'tsMainToolStripContainer.BottomToolStripPanel
        '
        Me.tsMainToolStripContainer.BottomToolStripPanel.Controls.Add(Me.ssStatusStrip)
        '
        'tsMainToolStripContainer.ContentPanel
        '
        Me.tsMainToolStripContainer.ContentPanel.Controls.Add(Me.spltMain)
        Me.tsMainToolStripContainer.ContentPanel.Size = New System.Drawing.Size(1014, 557)
        Me.tsMainToolStripContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tsMainToolStripContainer.Location = New System.Drawing.Point(0, 0)
        Me.tsMainToolStripContainer.Name = "tsMainToolStripContainer"
        Me.tsMainToolStripContainer.Size = New System.Drawing.Size(1014, 612)
        Me.tsMainToolStripContainer.TabIndex = 124
        Me.tsMainToolStripContainer.Text = "ToolStripContainer2"
        '
        'tsMainToolStripContainer.TopToolStripPanel
        '
        Me.tsMainToolStripContainer.TopToolStripPanel.Controls.Add(Me.mnuMainMenuStrip)
        '
        'ssStatusStrip
        '
        Me.ssStatusStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.ssStatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.statusLabelTime})
        Me.ssStatusStrip.Location = New System.Drawing.Point(0, 0)
        Me.ssStatusStrip.Name = "ssStatusStrip"
        Me.ssStatusStrip.Size = New System.Drawing.Size(1014, 22)
        Me.ssStatusStrip.TabIndex = 0
        '
        'statusLabelTime
        '
        Me.statusLabelTime.Name = "statusLabelTime"
        Me.statusLabelTime.Size = New System.Drawing.Size(49, 17)
        Me.statusLabelTime.Text = "0:00:00"
        '
        'spltMain
        '
        Me.spltMain.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.spltMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spltMain.Location = New System.Drawing.Point(0, 0)
        Me.spltMain.Name = "spltMain"
        '
        'spltMain.Panel1
        '
        Me.spltMain.Panel1.Controls.Add(Me.spltEvent)
        '
        'spltMain.Panel2
        '
        Me.spltMain.Panel2.Controls.Add(Me.spltInfoPanel)
        Me.spltMain.Size = New System.Drawing.Size(1014, 557)
        Me.spltMain.SplitterDistance = 516
        Me.spltMain.TabIndex = 124
        '
        'spltEvent
        '
        Me.spltEvent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spltEvent.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.spltEvent.IsSplitterFixed = True
        Me.spltEvent.Location = New System.Drawing.Point(0, 0)
        Me.spltEvent.Name = "spltEvent"
        Me.spltEvent.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'spltEvent.Panel1
        '
        Me.spltEvent.Panel1.Controls.Add(Me.btnDayStartStop)
        '
        'spltEvent.Panel2
        '
        Me.spltEvent.Panel2.Controls.Add(Me.tlpEvents)
        Me.spltEvent.Size = New System.Drawing.Size(514, 555)
        Me.spltEvent.SplitterDistance = 47
        Me.spltEvent.TabIndex = 112
        '
        'tlpEvents
        '
        Me.tlpEvents.ColumnCount = 2
        Dim firstColumnIndex As System.Int32 = Me.tlpEvents.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Dim secondColumnIndex As System.Int32 = Me.tlpEvents.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpEvents.Controls.Add(Me.btnTechnicalProblem, 1, 1)
        Me.tlpEvents.Controls.Add(Me.btnCalibration, 1, 3)
        Me.tlpEvents.Controls.Add(Me.btnBalance, 0, 3)
        Me.tlpEvents.Controls.Add(Me.btnComment, 0, 1)
        Me.tlpEvents.Controls.Add(Me.btnPhase, 0, 5)
        Me.tlpEvents.Controls.Add(Me.btnAntiPhase, 1, 5)
        Me.tlpEvents.Controls.Add(Me.btnSailsUp, 0, 0)
        Me.tlpEvents.Controls.Add(Me.btnManualEntryEvent, 1, 0)
        Me.tlpEvents.Controls.Add(Me.btnStartTesting, 0, 2)
        Me.tlpEvents.Controls.Add(Me.btnStopTesting, 1, 2)
        Me.tlpEvents.Controls.Add(Me.btnRaceEvent, 0, 4)
        Me.tlpEvents.Controls.Add(Me.tlpEvents_Photos, 1, 4)
        Me.tlpEvents.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpEvents.Enabled = False
        Me.tlpEvents.Location = New System.Drawing.Point(0, 0)
        Me.tlpEvents.Name = "tlpEvents"
        Me.tlpEvents.RowCount = 6
        Dim firstRowIndex As System.Int32 = Me.tlpEvents.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66666!))
        Dim secondRowIndex As System.Int32 = Me.tlpEvents.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Dim thirdRowIndex As System.Int32 = Me.tlpEvents.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Dim fourthRowIndex As System.Int32 = Me.tlpEvents.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Dim fifthRowIndex As System.Int32 = Me.tlpEvents.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.tlpEvents.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66666!))
        Me.tlpEvents.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpEvents.Size = New System.Drawing.Size(514, 504)
        Me.tlpEvents.TabIndex = 111
        '
        'btnStartTesting
        '
        Me.btnStartTesting.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnStartTesting.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnStartTesting.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.btnStartTesting.Image = CType(resources.GetObject("btnStartTesting.Image"), System.Drawing.Image)
        Me.btnStartTesting.Location = New System.Drawing.Point(3, 170)
        Me.btnStartTesting.Name = "btnStartTesting"
        Me.btnStartTesting.Size = New System.Drawing.Size(251, 78)
        Me.btnStartTesting.TabIndex = 110
        Me.btnStartTesting.Text = "Start Testing"
        Me.btnStartTesting.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnStartTesting.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'btnStopTesting
        '
        Me.btnStopTesting.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnStopTesting.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnStopTesting.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.btnStopTesting.Image = CType(resources.GetObject("btnStopTesting.Image"), System.Drawing.Image)
        Me.btnStopTesting.Location = New System.Drawing.Point(260, 170)
        Me.btnStopTesting.Name = "btnStopTesting"
        Me.btnStopTesting.Size = New System.Drawing.Size(251, 78)
        Me.btnStopTesting.TabIndex = 110
        Me.btnStopTesting.Text = "End Testing"
        Me.btnStopTesting.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnStopTesting.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'tlpEvents_Photos
        '
        Me.tlpEvents_Photos.ColumnCount = 2
        Me.tlpEvents_Photos.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Dim photosColumnIndex As System.Int32 = Me.tlpEvents_Photos.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpEvents_Photos.Controls.Add(Me.btnVSparsEvent, 1, 0)
        Me.tlpEvents_Photos.Controls.Add(Me.btnPhotoEvent, 0, 0)
        Me.tlpEvents_Photos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpEvents_Photos.Location = New System.Drawing.Point(260, 338)
        Me.tlpEvents_Photos.Name = "tlpEvents_Photos"
        Me.tlpEvents_Photos.RowCount = 1
        Me.tlpEvents_Photos.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpEvents_Photos.Size = New System.Drawing.Size(251, 78)
        Me.tlpEvents_Photos.TabIndex = 111
        '
        'btnVSparsEvent
        '
        Me.btnVSparsEvent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnVSparsEvent.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnVSparsEvent.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.btnVSparsEvent.Image = CType(resources.GetObject("btnVSparsEvent.Image"), System.Drawing.Image)
        Me.btnVSparsEvent.Location = New System.Drawing.Point(128, 3)
        Me.btnVSparsEvent.Name = "btnVSparsEvent"
        Me.btnVSparsEvent.Size = New System.Drawing.Size(120, 72)
        Me.btnVSparsEvent.TabIndex = 12
        Me.btnVSparsEvent.Text = "V.Spar"
        Me.btnVSparsEvent.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnVSparsEvent.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'spltInfoPanel
        '
        Me.spltInfoPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.spltInfoPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spltInfoPanel.Location = New System.Drawing.Point(0, 0)
        Me.spltInfoPanel.Name = "spltInfoPanel"
        Me.spltInfoPanel.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'spltInfoPanel.Panel1
        '
        Me.spltInfoPanel.Panel1.Controls.Add(Me.lblRaceTime)
        Me.spltInfoPanel.Panel1.Controls.Add(Me.lblSailsUp)
        Me.spltInfoPanel.Panel1.Controls.Add(Me.picSails)
        Me.spltInfoPanel.Panel1.Controls.Add(Me.txtCurCorWindSpeedTable)
        Me.spltInfoPanel.Panel1.Controls.Add(Me.txtCurCorWindAngleTable)
        Me.spltInfoPanel.Panel1.Controls.Add(Me.btnTCPtoWTP_WindTable)
        Me.spltInfoPanel.Panel1.Controls.Add(Me.lblWindSpeedCorr)
        Me.spltInfoPanel.Panel1.Controls.Add(Me.lblWindAngleCorr)
        Me.spltInfoPanel.Panel1.Controls.Add(Me.txtPefValues)
        '
        'spltInfoPanel.Panel2
        '
        Me.spltInfoPanel.Panel2.Controls.Add(Me.numAutoRunAisMinutes)
        Me.spltInfoPanel.Panel2.Controls.Add(Me.chkAutoRunAis)
        Me.spltInfoPanel.Panel2.Controls.Add(Me.numExportEventMask)
        Me.spltInfoPanel.Panel2.Controls.Add(Me.txtExportEventsDir)
        Me.spltInfoPanel.Panel2.Controls.Add(Me.txtSailsUpFavourites)
        Me.spltInfoPanel.Panel2.Controls.Add(Me.chkEventButtonsLabelVisible)
        Me.spltInfoPanel.Panel2.Controls.Add(Me.chkAlwaysShowPerf)
        Me.spltInfoPanel.Panel2.Controls.Add(Me.txtAutoTerminatePhaseMinutes)
        Me.spltInfoPanel.Panel2.Controls.Add(Me.chkStartNewEventFileOnDateChange)
        Me.spltInfoPanel.Panel2.Controls.Add(Me.chkAlwaysShowCalib)
        Me.spltInfoPanel.Panel2.Controls.Add(Me.chkKetchReefNumbering)
        Me.spltInfoPanel.Panel2.Controls.Add(Me.txtMessage)
        Me.spltInfoPanel.Size = New System.Drawing.Size(494, 557)
        Me.spltInfoPanel.SplitterDistance = 332
        Me.spltInfoPanel.TabIndex = 124
        '
        'lblRaceTime
        '
        Me.lblRaceTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRaceTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRaceTime.Location = New System.Drawing.Point(381, 6)
        Me.lblRaceTime.Name = "lblRaceTime"
        Me.lblRaceTime.Size = New System.Drawing.Size(100, 31)
        Me.lblRaceTime.TabIndex = 122
        Me.lblRaceTime.Text = "0:00:00"
        Me.lblRaceTime.Visible = False
        '
        'lblSailsUp
        '
        Me.lblSailsUp.AutoSize = True
        Me.lblSailsUp.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSailsUp.Location = New System.Drawing.Point(41, 9)
        Me.lblSailsUp.Name = "lblSailsUp"
        Me.lblSailsUp.Size = New System.Drawing.Size(29, 20)
        Me.lblSailsUp.TabIndex = 121
        Me.lblSailsUp.Text = "_ _"
        '
        'picSails
        '
        Me.picSails.Image = CType(resources.GetObject("picSails.Image"), System.Drawing.Image)
        Me.picSails.Location = New System.Drawing.Point(3, 2)
        Me.picSails.Name = "picSails"
        Me.picSails.Size = New System.Drawing.Size(32, 32)
        Me.picSails.TabIndex = 120
        Me.picSails.TabStop = False
        '
        'numExportEventMask
        '
        Me.numExportEventMask.Location = New System.Drawing.Point(184, 154)
        Me.numExportEventMask.Maximum = New Decimal(New System.Int32() {10000000, 0, 0, 0})
        Me.numExportEventMask.Name = "numExportEventMask"
        Me.numExportEventMask.Size = New System.Drawing.Size(73, 20)
        Me.numExportEventMask.TabIndex = 127
        Me.numExportEventMask.Value = New Decimal(New System.Int32() {65535, 0, 0, 0})
        Me.numExportEventMask.Visible = False
        '
        'txtExportEventsDir
        '
        Me.txtExportEventsDir.Location = New System.Drawing.Point(138, 168)
        Me.txtExportEventsDir.Name = "txtExportEventsDir"
        Me.txtExportEventsDir.Size = New System.Drawing.Size(35, 20)
        Me.txtExportEventsDir.TabIndex = 126
        Me.txtExportEventsDir.Visible = False
        '
        'txtSailsUpFavourites
        '
        Me.txtSailsUpFavourites.Location = New System.Drawing.Point(161, 128)
        Me.txtSailsUpFavourites.Name = "txtSailsUpFavourites"
        Me.txtSailsUpFavourites.Size = New System.Drawing.Size(35, 20)
        Me.txtSailsUpFavourites.TabIndex = 125
        Me.txtSailsUpFavourites.Visible = False
        '
        'chkEventButtonsLabelVisible
        '
        Me.chkEventButtonsLabelVisible.AutoSize = True
        Me.chkEventButtonsLabelVisible.Checked = True
        Me.chkEventButtonsLabelVisible.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkEventButtonsLabelVisible.Location = New System.Drawing.Point(53, 25)
        Me.chkEventButtonsLabelVisible.Name = "chkEventButtonsLabelVisible"
        Me.chkEventButtonsLabelVisible.Size = New System.Drawing.Size(163, 17)
        Me.chkEventButtonsLabelVisible.TabIndex = 124
        Me.chkEventButtonsLabelVisible.Text = "Show Labels on Event Buttons"
        Me.chkEventButtonsLabelVisible.UseVisualStyleBackColor = True
        Me.chkEventButtonsLabelVisible.Visible = False
        '
        'chkStartNewEventFileOnDateChange
        '
        Me.chkStartNewEventFileOnDateChange.AutoSize = True
        Me.chkStartNewEventFileOnDateChange.Location = New System.Drawing.Point(94, 48)
        Me.chkStartNewEventFileOnDateChange.Name = "chkStartNewEventFileOnDateChange"
        Me.chkStartNewEventFileOnDateChange.Size = New System.Drawing.Size(206, 17)
        Me.chkStartNewEventFileOnDateChange.TabIndex = 120
        Me.chkStartNewEventFileOnDateChange.Text = "chkStartNewEventFileOnDateChange"
        Me.chkStartNewEventFileOnDateChange.UseVisualStyleBackColor = True
        Me.chkStartNewEventFileOnDateChange.Visible = False
        '
        'mnuMainMenuStrip
        '
        Me.mnuMainMenuStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.mnuMainMenuStrip.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuMainMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuView, Me.mnuTools, Me.mnuOptions, Me.mnuHelp})
        Me.mnuMainMenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.mnuMainMenuStrip.Name = "mnuMainMenuStrip"
        Me.mnuMainMenuStrip.Size = New System.Drawing.Size(1014, 33)
        Me.mnuMainMenuStrip.TabIndex = 0
        Me.mnuMainMenuStrip.Text = "MenuStrip1"
        '
        'mnuView
        '
        Me.mnuView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuView_InfoPanel})
        Me.mnuView.Name = "mnuView"
        Me.mnuView.Size = New System.Drawing.Size(65, 29)
        Me.mnuView.Text = "&View"
        '
        'mnuView_InfoPanel
        '
        Me.mnuView_InfoPanel.Name = "mnuView_InfoPanel"
        Me.mnuView_InfoPanel.Size = New System.Drawing.Size(234, 30)
        Me.mnuView_InfoPanel.Text = "Information Panel"
        '
        'tmrBlinkTesting
        '
        Me.tmrBlinkTesting.Interval = 500
        Me.tmrBlinkTesting.Tag = "-1"
        '
        'iml32
        '
        Me.iml32.ImageStream = CType(resources.GetObject("iml32.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.iml32.TransparentColor = System.Drawing.Color.Transparent
        Me.iml32.Images.SetKeyName(0, "")
        Me.iml32.Images.SetKeyName(1, "")
        '
        'tmrStatusLabel
        '
        Me.tmrStatusLabel.Interval = 1000
        '
        'chkAutoRunAis
        '
        Me.chkAutoRunAis.AutoSize = True
        Me.chkAutoRunAis.Location = New System.Drawing.Point(243, 105)
        Me.chkAutoRunAis.Name = "chkAutoRunAis"
        Me.chkAutoRunAis.Size = New System.Drawing.Size(100, 17)
        Me.chkAutoRunAis.TabIndex = 128
        Me.chkAutoRunAis.Text = "chkAutoRunAis"
        Me.chkAutoRunAis.UseVisualStyleBackColor = True
        Me.chkAutoRunAis.Visible = False
        '
        'numAutoRunAisMinutes
        '
        Me.numAutoRunAisMinutes.Location = New System.Drawing.Point(287, 128)
        Me.numAutoRunAisMinutes.Maximum = New Decimal(New System.Int32() {100000, 0, 0, 0})
        Me.numAutoRunAisMinutes.Minimum = New Decimal(New System.Int32() {1, 0, 0, 0})
        Me.numAutoRunAisMinutes.Name = "numAutoRunAisMinutes"
        Me.numAutoRunAisMinutes.Size = New System.Drawing.Size(56, 20)
        Me.numAutoRunAisMinutes.TabIndex = 129
        Me.numAutoRunAisMinutes.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numAutoRunAisMinutes.Value = New Decimal(New System.Int32() {15, 0, 0, 0})
        Me.numAutoRunAisMinutes.Visible = False
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(270, 6)
        '
        'mnuViewApplicationLog
        '
        Me.mnuViewApplicationLog.Name = "mnuViewApplicationLog"
        Me.mnuViewApplicationLog.Size = New System.Drawing.Size(273, 30)
        Me.mnuViewApplicationLog.Text = "View Application Log..."
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(270, 6)
        '
        'tmrCallMarineTrafficApi
        '
        Me.tmrCallMarineTrafficApi.Interval = 1000
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(1014, 612)
        Me.Controls.Add(Me.tsMainToolStripContainer)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.mnuMainMenuStrip
        Me.Name = "frmMain"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "Onboard Assistant"
        Me.tsMainToolStripContainer.BottomToolStripPanel.ResumeLayout(False)
        Me.tsMainToolStripContainer.BottomToolStripPanel.PerformLayout()
        Me.tsMainToolStripContainer.ContentPanel.ResumeLayout(False)
        Me.tsMainToolStripContainer.TopToolStripPanel.ResumeLayout(False)
        Me.tsMainToolStripContainer.TopToolStripPanel.PerformLayout()
        Me.tsMainToolStripContainer.ResumeLayout(False)
        Me.tsMainToolStripContainer.PerformLayout()
        Me.ssStatusStrip.ResumeLayout(False)
        Me.ssStatusStrip.PerformLayout()
        Me.spltMain.Panel1.ResumeLayout(False)
        Me.spltMain.Panel2.ResumeLayout(False)
        CType(Me.spltMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spltMain.ResumeLayout(False)
        Me.spltEvent.Panel1.ResumeLayout(False)
        Me.spltEvent.Panel2.ResumeLayout(False)
        CType(Me.spltEvent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spltEvent.ResumeLayout(False)
        Me.tlpEvents.ResumeLayout(False)
        Me.tlpEvents_Photos.ResumeLayout(False)
        Me.spltInfoPanel.Panel1.ResumeLayout(False)
        Me.spltInfoPanel.Panel1.PerformLayout()
        Me.spltInfoPanel.Panel2.ResumeLayout(False)
        Me.spltInfoPanel.Panel2.PerformLayout()
        CType(Me.spltInfoPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spltInfoPanel.ResumeLayout(False)
        CType(Me.picSails, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numExportEventMask, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuMainMenuStrip.ResumeLayout(False)
        Me.mnuMainMenuStrip.PerformLayout()
        CType(Me.numAutoRunAisMinutes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
