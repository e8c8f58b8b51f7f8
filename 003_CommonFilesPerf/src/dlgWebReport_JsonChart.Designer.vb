Partial Class dlgWebReport_JsonChart
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgWebReport_JsonChart))
        Me.btnClose = New System.Windows.Forms.Button()
        Me.tbcMain = New System.Windows.Forms.TabControl()
        Me.tabTime = New System.Windows.Forms.TabPage()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.numChartOrientation_Custom = New System.Windows.Forms.NumericUpDown()
        Me.rdbChartOrientation_Custom = New System.Windows.Forms.RadioButton()
        Me.rdbChartOrientation_NorthUp = New System.Windows.Forms.RadioButton()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.gpTimestamps = New System.Windows.Forms.GroupBox()
        Me.chkTimeStamps_Relativeto = New System.Windows.Forms.CheckBox()
        Me.cboTimeStampsFreq = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.chkTimeStampsVisible = New System.Windows.Forms.CheckBox()
        Me.dtpTimerRelativeTo = New System.Windows.Forms.DateTimePicker()
        Me.cboOutputFreq = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btnClearComments = New System.Windows.Forms.Button()
        Me.txtComments = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtTitle = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtTimeRange_to = New System.Windows.Forms.TextBox()
        Me.txtTimeRange_from = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tabVariables = New System.Windows.Forms.TabPage()
        Me.chkOtherboats = New System.Windows.Forms.CheckBox()
        Me.gpDisplays = New System.Windows.Forms.GroupBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.chkDisplays_ShowTimer = New System.Windows.Forms.CheckBox()
        Me.chkDisplays_ShowTime = New System.Windows.Forms.CheckBox()
        Me.chkDisplays_ShowDate = New System.Windows.Forms.CheckBox()
        Me.gpOtherboats = New System.Windows.Forms.GroupBox()
        Me.chkOtherboats_graphs = New System.Windows.Forms.CheckBox()
        Me.chkOtherboats_displays = New System.Windows.Forms.CheckBox()
        Me.igVars = New TenTec.Windows.iGridLib.iGrid()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.btnSelectVariables = New System.Windows.Forms.Button()
        Me.btnMoveVarDn = New System.Windows.Forms.Button()
        Me.ImageList16 = New System.Windows.Forms.ImageList(Me.components)
        Me.btnMoveVarUp = New System.Windows.Forms.Button()
        Me.tabAdvanced = New System.Windows.Forms.TabPage()
        Me.chkExport_LinesAndMarks = New System.Windows.Forms.CheckBox()
        Me.chkExport_Annotations = New System.Windows.Forms.CheckBox()
        Me.chkExport_TackGybes = New System.Windows.Forms.CheckBox()
        Me.chkExport_Events = New System.Windows.Forms.CheckBox()
        Me.gpTackGybes = New System.Windows.Forms.GroupBox()
        Me.cboTackGybe_MinTimeBetween = New System.Windows.Forms.ComboBox()
        Me.btnTackGybeColourMap = New System.Windows.Forms.Button()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.gpChart = New System.Windows.Forms.GroupBox()
        Me.pnlGridLines = New System.Windows.Forms.Panel()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.numGridlines_Step = New System.Windows.Forms.NumericUpDown()
        Me.numGridLines_Alignto = New System.Windows.Forms.NumericUpDown()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.cboGridlines_Step_units = New System.Windows.Forms.ComboBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.numTrackThickness = New System.Windows.Forms.NumericUpDown()
        Me.chkGridlinesVisible = New System.Windows.Forms.CheckBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.numDrawBoat_Fixedsize_pix = New System.Windows.Forms.NumericUpDown()
        Me.rdbDrawBoat_Fixedsize = New System.Windows.Forms.RadioButton()
        Me.rdbDrawBoat_AtScale = New System.Windows.Forms.RadioButton()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.gpEvents = New System.Windows.Forms.GroupBox()
        Me.btnEvents_EditColourMapping = New System.Windows.Forms.Button()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.chkIgnoreMainsails = New System.Windows.Forms.CheckBox()
        Me.chkIgnoreStaysails = New System.Windows.Forms.CheckBox()
        Me.pnlBot = New System.Windows.Forms.Panel()
        Me.prbProgressBar = New System.Windows.Forms.ProgressBar()
        Me.btnSaveJsonToFile = New System.Windows.Forms.Button()
        Me.btnCopyJsonToClipboard = New System.Windows.Forms.Button()
        Me.mnuMenuStrip = New System.Windows.Forms.MenuStrip()
        Me.PresetsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLoadPreset = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSavePreset = New System.Windows.Forms.ToolStripMenuItem()
        Me.ttToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label14 = New System.Windows.Forms.Label()
        Me.chkDisplays_ShowDistToLine = New System.Windows.Forms.CheckBox()
        Me.tbcMain.SuspendLayout()
        Me.tabTime.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.numChartOrientation_Custom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gpTimestamps.SuspendLayout()
        Me.tabVariables.SuspendLayout()
        Me.gpDisplays.SuspendLayout()
        Me.gpOtherboats.SuspendLayout()
        CType(Me.igVars, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabAdvanced.SuspendLayout()
        Me.gpTackGybes.SuspendLayout()
        Me.gpChart.SuspendLayout()
        Me.pnlGridLines.SuspendLayout()
        CType(Me.numGridlines_Step, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numGridLines_Alignto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numTrackThickness, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.numDrawBoat_Fixedsize_pix, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gpEvents.SuspendLayout()
        Me.pnlBot.SuspendLayout()
        Me.mnuMenuStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(1011, 11)
        Me.btnClose.Margin = New System.Windows.Forms.Padding(5)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(127, 48)
        Me.btnClose.TabIndex = 0
        Me.btnClose.Text = "CLOSE"
        '
        'tbcMain
        '
        Me.tbcMain.Controls.Add(Me.tabTime)
        Me.tbcMain.Controls.Add(Me.tabVariables)
        Me.tbcMain.Controls.Add(Me.tabAdvanced)
        Me.tbcMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbcMain.Location = New System.Drawing.Point(0, 29)
        Me.tbcMain.Margin = New System.Windows.Forms.Padding(5)
        Me.tbcMain.Name = "tbcMain"
        Me.tbcMain.SelectedIndex = 0
        Me.tbcMain.Size = New System.Drawing.Size(1155, 604)
        Me.tbcMain.TabIndex = 1
        '
        'tabTime
        '
        Me.tabTime.Controls.Add(Me.Label13)
        Me.tabTime.Controls.Add(Me.Panel1)
        Me.tabTime.Controls.Add(Me.Label7)
        Me.tabTime.Controls.Add(Me.gpTimestamps)
        Me.tabTime.Controls.Add(Me.cboOutputFreq)
        Me.tabTime.Controls.Add(Me.Label6)
        Me.tabTime.Controls.Add(Me.Label5)
        Me.tabTime.Controls.Add(Me.btnClearComments)
        Me.tabTime.Controls.Add(Me.txtComments)
        Me.tabTime.Controls.Add(Me.Label4)
        Me.tabTime.Controls.Add(Me.txtTitle)
        Me.tabTime.Controls.Add(Me.Label3)
        Me.tabTime.Controls.Add(Me.txtTimeRange_to)
        Me.tabTime.Controls.Add(Me.txtTimeRange_from)
        Me.tabTime.Controls.Add(Me.Label2)
        Me.tabTime.Controls.Add(Me.Label1)
        Me.tabTime.Location = New System.Drawing.Point(4, 29)
        Me.tabTime.Margin = New System.Windows.Forms.Padding(5)
        Me.tabTime.Name = "tabTime"
        Me.tabTime.Padding = New System.Windows.Forms.Padding(5)
        Me.tabTime.Size = New System.Drawing.Size(1147, 571)
        Me.tabTime.TabIndex = 0
        Me.tabTime.Text = "CONFIGURATION"
        Me.tabTime.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(71, 249)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(99, 20)
        Me.Label13.TabIndex = 18
        Me.Label13.Text = "Orientation"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.numChartOrientation_Custom)
        Me.Panel1.Controls.Add(Me.rdbChartOrientation_Custom)
        Me.Panel1.Controls.Add(Me.rdbChartOrientation_NorthUp)
        Me.Panel1.Location = New System.Drawing.Point(176, 412)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(323, 35)
        Me.Panel1.TabIndex = 17
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(287, 4)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(14, 20)
        Me.Label9.TabIndex = 2
        Me.Label9.Text = "˚"
        '
        'numChartOrientation_Custom
        '
        Me.numChartOrientation_Custom.Location = New System.Drawing.Point(209, 2)
        Me.numChartOrientation_Custom.Maximum = New Decimal(New Integer() {360, 0, 0, 0})
        Me.numChartOrientation_Custom.Minimum = New Decimal(New Integer() {1, 0, 0, -2147483648})
        Me.numChartOrientation_Custom.Name = "numChartOrientation_Custom"
        Me.numChartOrientation_Custom.Size = New System.Drawing.Size(72, 26)
        Me.numChartOrientation_Custom.TabIndex = 1
        Me.numChartOrientation_Custom.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'rdbChartOrientation_Custom
        '
        Me.rdbChartOrientation_Custom.AutoSize = True
        Me.rdbChartOrientation_Custom.Location = New System.Drawing.Point(116, 2)
        Me.rdbChartOrientation_Custom.Name = "rdbChartOrientation_Custom"
        Me.rdbChartOrientation_Custom.Size = New System.Drawing.Size(82, 24)
        Me.rdbChartOrientation_Custom.TabIndex = 0
        Me.rdbChartOrientation_Custom.Text = "Custom"
        Me.rdbChartOrientation_Custom.UseVisualStyleBackColor = True
        '
        'rdbChartOrientation_NorthUp
        '
        Me.rdbChartOrientation_NorthUp.AutoSize = True
        Me.rdbChartOrientation_NorthUp.Checked = True
        Me.rdbChartOrientation_NorthUp.Location = New System.Drawing.Point(3, 2)
        Me.rdbChartOrientation_NorthUp.Name = "rdbChartOrientation_NorthUp"
        Me.rdbChartOrientation_NorthUp.Size = New System.Drawing.Size(88, 24)
        Me.rdbChartOrientation_NorthUp.TabIndex = 0
        Me.rdbChartOrientation_NorthUp.TabStop = True
        Me.rdbChartOrientation_NorthUp.Text = "North up"
        Me.rdbChartOrientation_NorthUp.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(39, 416)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(131, 20)
        Me.Label7.TabIndex = 16
        Me.Label7.Text = "Chart orientation"
        '
        'gpTimestamps
        '
        Me.gpTimestamps.Controls.Add(Me.chkTimeStamps_Relativeto)
        Me.gpTimestamps.Controls.Add(Me.cboTimeStampsFreq)
        Me.gpTimestamps.Controls.Add(Me.Label8)
        Me.gpTimestamps.Controls.Add(Me.chkTimeStampsVisible)
        Me.gpTimestamps.Controls.Add(Me.dtpTimerRelativeTo)
        Me.gpTimestamps.Location = New System.Drawing.Point(176, 247)
        Me.gpTimestamps.Name = "gpTimestamps"
        Me.gpTimestamps.Size = New System.Drawing.Size(490, 133)
        Me.gpTimestamps.TabIndex = 14
        Me.gpTimestamps.TabStop = False
        '
        'chkTimeStamps_Relativeto
        '
        Me.chkTimeStamps_Relativeto.AutoSize = True
        Me.chkTimeStamps_Relativeto.Location = New System.Drawing.Point(32, 25)
        Me.chkTimeStamps_Relativeto.Name = "chkTimeStamps_Relativeto"
        Me.chkTimeStamps_Relativeto.Size = New System.Drawing.Size(215, 24)
        Me.chkTimeStamps_Relativeto.TabIndex = 16
        Me.chkTimeStamps_Relativeto.Text = "Timestamps relative to"
        Me.chkTimeStamps_Relativeto.UseVisualStyleBackColor = True
        '
        'cboTimeStampsFreq
        '
        Me.cboTimeStampsFreq.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTimeStampsFreq.FormattingEnabled = True
        Me.cboTimeStampsFreq.Location = New System.Drawing.Point(148, 58)
        Me.cboTimeStampsFreq.Name = "cboTimeStampsFreq"
        Me.cboTimeStampsFreq.Size = New System.Drawing.Size(74, 28)
        Me.cboTimeStampsFreq.TabIndex = 15
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(34, 61)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(105, 20)
        Me.Label8.TabIndex = 14
        Me.Label8.Text = "Frequency (s)"
        '
        'chkTimeStampsVisible
        '
        Me.chkTimeStampsVisible.AutoSize = True
        Me.chkTimeStampsVisible.Checked = True
        Me.chkTimeStampsVisible.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkTimeStampsVisible.Location = New System.Drawing.Point(38, 99)
        Me.chkTimeStampsVisible.Name = "chkTimeStampsVisible"
        Me.chkTimeStampsVisible.Size = New System.Drawing.Size(215, 24)
        Me.chkTimeStampsVisible.TabIndex = 15
        Me.chkTimeStampsVisible.Text = "Display timestamps"
        Me.chkTimeStampsVisible.UseVisualStyleBackColor = True
        '
        'dtpTimerRelativeTo
        '
        Me.dtpTimerRelativeTo.CustomFormat = "yyyy/MM/dd HH:mm:ss"
        Me.dtpTimerRelativeTo.Enabled = False
        Me.dtpTimerRelativeTo.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpTimerRelativeTo.Location = New System.Drawing.Point(259, 23)
        Me.dtpTimerRelativeTo.Name = "dtpTimerRelativeTo"
        Me.dtpTimerRelativeTo.Size = New System.Drawing.Size(214, 26)
        Me.dtpTimerRelativeTo.TabIndex = 12
        '
        'cboOutputFreq
        '
        Me.cboOutputFreq.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOutputFreq.FormattingEnabled = True
        Me.cboOutputFreq.Location = New System.Drawing.Point(176, 196)
        Me.cboOutputFreq.Name = "cboOutputFreq"
        Me.cboOutputFreq.Size = New System.Drawing.Size(74, 28)
        Me.cboOutputFreq.TabIndex = 9
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(342, 446)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(0, 20)
        Me.Label6.TabIndex = 10
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(34, 199)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(136, 20)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Navdata frequency"
        '
        'btnClearComments
        '
        Me.btnClearComments.Image = CType(resources.GetObject("btnClearComments.Image"), System.Drawing.Image)
        Me.btnClearComments.Location = New System.Drawing.Point(647, 69)
        Me.btnClearComments.Name = "btnClearComments"
        Me.btnClearComments.Size = New System.Drawing.Size(30, 29)
        Me.btnClearComments.TabIndex = 7
        Me.ttToolTip.SetToolTip(Me.btnClearComments, "Clear comments")
        Me.btnClearComments.UseVisualStyleBackColor = True
        '
        'txtComments
        '
        Me.txtComments.Location = New System.Drawing.Point(176, 69)
        Me.txtComments.Multiline = True
        Me.txtComments.Name = "txtComments"
        Me.txtComments.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtComments.Size = New System.Drawing.Size(463, 70)
        Me.txtComments.TabIndex = 6
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(80, 72)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(90, 20)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Comments"
        '
        'txtTitle
        '
        Me.txtTitle.Location = New System.Drawing.Point(176, 30)
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.Size = New System.Drawing.Size(463, 26)
        Me.txtTitle.TabIndex = 4
        Me.txtTitle.Text = "TEMP title here"
        Me.txtTitle.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(124, 33)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(46, 20)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Title"
        '
        'txtTimeRange_to
        '
        Me.txtTimeRange_to.Location = New System.Drawing.Point(425, 161)
        Me.txtTimeRange_to.Name = "txtTimeRange_to"
        Me.txtTimeRange_to.ReadOnly = True
        Me.txtTimeRange_to.Size = New System.Drawing.Size(214, 26)
        Me.txtTimeRange_to.TabIndex = 2
        Me.txtTimeRange_to.Text = "TEMP to"
        Me.txtTimeRange_to.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtTimeRange_from
        '
        Me.txtTimeRange_from.Location = New System.Drawing.Point(176, 161)
        Me.txtTimeRange_from.Name = "txtTimeRange_from"
        Me.txtTimeRange_from.ReadOnly = True
        Me.txtTimeRange_from.Size = New System.Drawing.Size(214, 26)
        Me.txtTimeRange_from.TabIndex = 1
        Me.txtTimeRange_from.Text = "TEMP to"
        Me.txtTimeRange_from.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(396, 164)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(23, 20)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "to"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(78, 164)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(92, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "TimeRange"
        '
        'tabVariables
        '
        Me.tabVariables.Controls.Add(Me.Label14)
        Me.tabVariables.Controls.Add(Me.chkOtherboats)
        Me.tabVariables.Controls.Add(Me.gpDisplays)
        Me.tabVariables.Controls.Add(Me.gpOtherboats)
        Me.tabVariables.Controls.Add(Me.igVars)
        Me.tabVariables.Controls.Add(Me.Label17)
        Me.tabVariables.Controls.Add(Me.btnSelectVariables)
        Me.tabVariables.Controls.Add(Me.btnMoveVarDn)
        Me.tabVariables.Controls.Add(Me.btnMoveVarUp)
        Me.tabVariables.Location = New System.Drawing.Point(4, 29)
        Me.tabVariables.Margin = New System.Windows.Forms.Padding(5)
        Me.tabVariables.Name = "tabVariables"
        Me.tabVariables.Padding = New System.Windows.Forms.Padding(5)
        Me.tabVariables.Size = New System.Drawing.Size(1147, 571)
        Me.tabVariables.TabIndex = 1
        Me.tabVariables.Text = "VARIABLES"
        Me.tabVariables.UseVisualStyleBackColor = True
        '
        'chkOtherboats
        '
        Me.chkOtherboats.AutoSize = True
        Me.chkOtherboats.Location = New System.Drawing.Point(615, 175)
        Me.chkOtherboats.Name = "chkOtherboats"
        Me.chkOtherboats.Size = New System.Drawing.Size(205, 24)
        Me.chkOtherboats.TabIndex = 38
        Me.chkOtherboats.Text = "Include 'other boats' data"
        Me.chkOtherboats.UseVisualStyleBackColor = True
        '
        'gpDisplays
        '
        Me.gpDisplays.Controls.Add(Me.chkDisplays_ShowDistToLine)
        Me.gpDisplays.Controls.Add(Me.Label23)
        Me.gpDisplays.Controls.Add(Me.chkDisplays_ShowTimer)
        Me.gpDisplays.Controls.Add(Me.chkDisplays_ShowTime)
        Me.gpDisplays.Controls.Add(Me.chkDisplays_ShowDate)
        Me.gpDisplays.Location = New System.Drawing.Point(601, 72)
        Me.gpDisplays.Name = "gpDisplays"
        Me.gpDisplays.Size = New System.Drawing.Size(441, 84)
        Me.gpDisplays.TabIndex = 174
        Me.gpDisplays.TabStop = False
        Me.gpDisplays.Text = "Show"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(25, 40)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(53, 20)
        Me.Label23.TabIndex = 6
        Me.Label23.Text = "Calcs:"
        '
        'chkDisplays_ShowTimer
        '
        Me.chkDisplays_ShowTimer.AutoSize = True
        Me.chkDisplays_ShowTimer.Location = New System.Drawing.Point(250, 39)
        Me.chkDisplays_ShowTimer.Name = "chkDisplays_ShowTimer"
        Me.chkDisplays_ShowTimer.Size = New System.Drawing.Size(67, 24)
        Me.chkDisplays_ShowTimer.TabIndex = 1
        Me.chkDisplays_ShowTimer.Text = "Timer"
        Me.chkDisplays_ShowTimer.UseVisualStyleBackColor = True
        '
        'chkDisplays_ShowTime
        '
        Me.chkDisplays_ShowTime.AutoSize = True
        Me.chkDisplays_ShowTime.Checked = True
        Me.chkDisplays_ShowTime.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDisplays_ShowTime.Location = New System.Drawing.Point(170, 39)
        Me.chkDisplays_ShowTime.Name = "chkDisplays_ShowTime"
        Me.chkDisplays_ShowTime.Size = New System.Drawing.Size(62, 24)
        Me.chkDisplays_ShowTime.TabIndex = 0
        Me.chkDisplays_ShowTime.Text = "Time"
        Me.chkDisplays_ShowTime.UseVisualStyleBackColor = True
        '
        'chkDisplays_ShowDate
        '
        Me.chkDisplays_ShowDate.AutoSize = True
        Me.chkDisplays_ShowDate.Location = New System.Drawing.Point(90, 39)
        Me.chkDisplays_ShowDate.Name = "chkDisplays_ShowDate"
        Me.chkDisplays_ShowDate.Size = New System.Drawing.Size(63, 24)
        Me.chkDisplays_ShowDate.TabIndex = 0
        Me.chkDisplays_ShowDate.Text = "Date"
        Me.chkDisplays_ShowDate.UseVisualStyleBackColor = True
        '
        'gpOtherboats
        '
        Me.gpOtherboats.Controls.Add(Me.chkOtherboats_graphs)
        Me.gpOtherboats.Controls.Add(Me.chkOtherboats_displays)
        Me.gpOtherboats.Enabled = False
        Me.gpOtherboats.Location = New System.Drawing.Point(601, 178)
        Me.gpOtherboats.Name = "gpOtherboats"
        Me.gpOtherboats.Size = New System.Drawing.Size(362, 104)
        Me.gpOtherboats.TabIndex = 37
        Me.gpOtherboats.TabStop = False
        '
        'chkOtherboats_graphs
        '
        Me.chkOtherboats_graphs.AutoSize = True
        Me.chkOtherboats_graphs.Location = New System.Drawing.Point(34, 66)
        Me.chkOtherboats_graphs.Name = "chkOtherboats_graphs"
        Me.chkOtherboats_graphs.Size = New System.Drawing.Size(309, 24)
        Me.chkOtherboats_graphs.TabIndex = 40
        Me.chkOtherboats_graphs.Text = "Show in graphs (server 3.5 onwards)"
        Me.ttToolTip.SetToolTip(Me.chkOtherboats_graphs, "Server 3.5+ is required for this feature (starting 3rd Jan 2019)")
        Me.chkOtherboats_graphs.UseVisualStyleBackColor = True
        '
        'chkOtherboats_displays
        '
        Me.chkOtherboats_displays.AutoSize = True
        Me.chkOtherboats_displays.Location = New System.Drawing.Point(34, 36)
        Me.chkOtherboats_displays.Name = "chkOtherboats_displays"
        Me.chkOtherboats_displays.Size = New System.Drawing.Size(316, 24)
        Me.chkOtherboats_displays.TabIndex = 39
        Me.chkOtherboats_displays.Text = "Show in graphs and data displays"
        Me.ttToolTip.SetToolTip(Me.chkOtherboats_displays, "Server 3.1 or later is required for 'other boats' to be shown in 2D views.\nSimpl" &
        "y choose this option and 'display all boats' in the visualisation panel")
        Me.chkOtherboats_displays.UseVisualStyleBackColor = True
        '
        'igVars
        '
        Me.igVars.Header.Height = 22
        Me.igVars.Location = New System.Drawing.Point(54, 72)
        Me.igVars.Name = "igVars"
        Me.igVars.Size = New System.Drawing.Size(500, 444)
        Me.igVars.TabIndex = 173
        '
        'Label17
        '
        Me.Label17.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(61, 525)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(358, 13)
        Me.Label17.TabIndex = 171
        Me.Label17.Text = "Hint: Optimum collation to transfers to working spreadsheet data fields."
        '
        'btnSelectVariables
        '
        Me.btnSelectVariables.Location = New System.Drawing.Point(54, 21)
        Me.btnSelectVariables.Name = "btnSelectVariables"
        Me.btnSelectVariables.Size = New System.Drawing.Size(121, 35)
        Me.btnSelectVariables.TabIndex = 170
        Me.btnSelectVariables.Text = "LOAD/SAVE"
        Me.ttToolTip.SetToolTip(Me.btnSelectVariables, "Select the variables to be exported as contiguous columns (ie not 'grouped'), in " &
        "the defined order (top to bottom).")
        Me.btnSelectVariables.UseVisualStyleBackColor = True
        '
        'btnMoveVarDn
        '
        Me.btnMoveVarDn.ImageKey = "mv_down.png"
        Me.btnMoveVarDn.ImageList = Me.ImageList16
        Me.btnMoveVarDn.Location = New System.Drawing.Point(23, 131)
        Me.btnMoveVarDn.Name = "btnMoveVarDn"
        Me.btnMoveVarDn.Size = New System.Drawing.Size(25, 25)
        Me.btnMoveVarDn.TabIndex = 168
        Me.ttToolTip.SetToolTip(Me.btnMoveVarDn, "Move selected variable up the list - will change the column export order")
        Me.btnMoveVarDn.UseVisualStyleBackColor = True
        '
        'ImageList16
        '
        Me.ImageList16.ImageStream = CType(resources.GetObject("ImageList16.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList16.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList16.Images.SetKeyName(0, "mv_up.png")
        Me.ImageList16.Images.SetKeyName(1, "mv_down.png")
        '
        'btnMoveVarUp
        '
        Me.btnMoveVarUp.ImageKey = "mv_up.png"
        Me.btnMoveVarUp.ImageList = Me.ImageList16
        Me.btnMoveVarUp.Location = New System.Drawing.Point(23, 100)
        Me.btnMoveVarUp.Name = "btnMoveVarUp"
        Me.btnMoveVarUp.Size = New System.Drawing.Size(25, 25)
        Me.btnMoveVarUp.TabIndex = 169
        Me.ttToolTip.SetToolTip(Me.btnMoveVarUp, "Move selected variable up the list - will change the column export order")
        Me.btnMoveVarUp.UseVisualStyleBackColor = True
        '
        'tabAdvanced
        '
        Me.tabAdvanced.Controls.Add(Me.chkExport_LinesAndMarks)
        Me.tabAdvanced.Controls.Add(Me.chkExport_Annotations)
        Me.tabAdvanced.Controls.Add(Me.chkExport_TackGybes)
        Me.tabAdvanced.Controls.Add(Me.chkExport_Events)
        Me.tabAdvanced.Controls.Add(Me.gpTackGybes)
        Me.tabAdvanced.Controls.Add(Me.gpChart)
        Me.tabAdvanced.Controls.Add(Me.gpEvents)
        Me.tabAdvanced.Location = New System.Drawing.Point(4, 29)
        Me.tabAdvanced.Margin = New System.Windows.Forms.Padding(5)
        Me.tabAdvanced.Name = "tabAdvanced"
        Me.tabAdvanced.Size = New System.Drawing.Size(1147, 571)
        Me.tabAdvanced.TabIndex = 2
        Me.tabAdvanced.Text = "ADVANCED"
        Me.tabAdvanced.UseVisualStyleBackColor = True
        '
        'chkExport_LinesAndMarks
        '
        Me.chkExport_LinesAndMarks.AutoSize = True
        Me.chkExport_LinesAndMarks.Checked = True
        Me.chkExport_LinesAndMarks.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkExport_LinesAndMarks.Location = New System.Drawing.Point(42, 342)
        Me.chkExport_LinesAndMarks.Name = "chkExport_LinesAndMarks"
        Me.chkExport_LinesAndMarks.Size = New System.Drawing.Size(188, 24)
        Me.chkExport_LinesAndMarks.TabIndex = 0
        Me.chkExport_LinesAndMarks.Text = "Export lines and marks"
        Me.chkExport_LinesAndMarks.UseVisualStyleBackColor = True
        '
        'chkExport_Annotations
        '
        Me.chkExport_Annotations.AutoSize = True
        Me.chkExport_Annotations.Checked = True
        Me.chkExport_Annotations.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkExport_Annotations.Location = New System.Drawing.Point(42, 303)
        Me.chkExport_Annotations.Name = "chkExport_Annotations"
        Me.chkExport_Annotations.Size = New System.Drawing.Size(172, 24)
        Me.chkExport_Annotations.TabIndex = 0
        Me.chkExport_Annotations.Text = "Export annotations"
        Me.chkExport_Annotations.UseVisualStyleBackColor = True
        '
        'chkExport_TackGybes
        '
        Me.chkExport_TackGybes.AutoSize = True
        Me.chkExport_TackGybes.Checked = True
        Me.chkExport_TackGybes.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkExport_TackGybes.Location = New System.Drawing.Point(42, 167)
        Me.chkExport_TackGybes.Name = "chkExport_TackGybes"
        Me.chkExport_TackGybes.Size = New System.Drawing.Size(185, 24)
        Me.chkExport_TackGybes.TabIndex = 0
        Me.chkExport_TackGybes.Text = "Export tacks/gybes"
        Me.chkExport_TackGybes.UseVisualStyleBackColor = True
        '
        'chkExport_Events
        '
        Me.chkExport_Events.AutoSize = True
        Me.chkExport_Events.Checked = True
        Me.chkExport_Events.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkExport_Events.Location = New System.Drawing.Point(42, 26)
        Me.chkExport_Events.Name = "chkExport_Events"
        Me.chkExport_Events.Size = New System.Drawing.Size(125, 24)
        Me.chkExport_Events.TabIndex = 0
        Me.chkExport_Events.Text = "Export events"
        Me.chkExport_Events.UseVisualStyleBackColor = True
        '
        'gpTackGybes
        '
        Me.gpTackGybes.Controls.Add(Me.cboTackGybe_MinTimeBetween)
        Me.gpTackGybes.Controls.Add(Me.btnTackGybeColourMap)
        Me.gpTackGybes.Controls.Add(Me.Label25)
        Me.gpTackGybes.Controls.Add(Me.Label26)
        Me.gpTackGybes.Location = New System.Drawing.Point(30, 167)
        Me.gpTackGybes.Name = "gpTackGybes"
        Me.gpTackGybes.Size = New System.Drawing.Size(507, 120)
        Me.gpTackGybes.TabIndex = 0
        Me.gpTackGybes.TabStop = False
        '
        'cboTackGybe_MinTimeBetween
        '
        Me.cboTackGybe_MinTimeBetween.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTackGybe_MinTimeBetween.FormattingEnabled = True
        Me.cboTackGybe_MinTimeBetween.Location = New System.Drawing.Point(180, 74)
        Me.cboTackGybe_MinTimeBetween.Name = "cboTackGybe_MinTimeBetween"
        Me.cboTackGybe_MinTimeBetween.Size = New System.Drawing.Size(74, 28)
        Me.cboTackGybe_MinTimeBetween.TabIndex = 36
        Me.ttToolTip.SetToolTip(Me.cboTackGybe_MinTimeBetween, "If there are 2 or more tacks/gybes within this time period, only the last one will" &
        " be reported - eliminating 'slow' tacks/gybes")
        '
        'btnTackGybeColourMap
        '
        Me.btnTackGybeColourMap.Location = New System.Drawing.Point(180, 32)
        Me.btnTackGybeColourMap.Name = "btnTackGybeColourMap"
        Me.btnTackGybeColourMap.Size = New System.Drawing.Size(156, 33)
        Me.btnTackGybeColourMap.TabIndex = 35
        Me.btnTackGybeColourMap.Text = "Colour mappings"
        Me.btnTackGybeColourMap.UseVisualStyleBackColor = True
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(21, 38)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(153, 20)
        Me.Label25.TabIndex = 34
        Me.Label25.Text = "Tacks and gybes"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(37, 77)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(137, 20)
        Me.Label26.TabIndex = 33
        Me.Label26.Text = "Min. time between"
        '
        'gpChart
        '
        Me.gpChart.Controls.Add(Me.pnlGridLines)
        Me.gpChart.Controls.Add(Me.Label28)
        Me.gpChart.Controls.Add(Me.Label21)
        Me.gpChart.Controls.Add(Me.numTrackThickness)
        Me.gpChart.Controls.Add(Me.chkGridlinesVisible)
        Me.gpChart.Controls.Add(Me.Label20)
        Me.gpChart.Controls.Add(Me.Panel2)
        Me.gpChart.Location = New System.Drawing.Point(559, 26)
        Me.gpChart.Name = "gpChart"
        Me.gpChart.Size = New System.Drawing.Size(575, 243)
        Me.gpChart.TabIndex = 31
        Me.gpChart.TabStop = False
        Me.gpChart.Text = "Chart view"
        '
        'pnlGridLines
        '
        Me.pnlGridLines.Controls.Add(Me.Label16)
        Me.pnlGridLines.Controls.Add(Me.numGridlines_Step)
        Me.pnlGridLines.Controls.Add(Me.numGridLines_Alignto)
        Me.pnlGridLines.Controls.Add(Me.Label15)
        Me.pnlGridLines.Controls.Add(Me.Label12)
        Me.pnlGridLines.Controls.Add(Me.cboGridlines_Step_units)
        Me.pnlGridLines.Enabled = False
        Me.pnlGridLines.Location = New System.Drawing.Point(139, 155)
        Me.pnlGridLines.Name = "pnlGridLines"
        Me.pnlGridLines.Size = New System.Drawing.Size(302, 82)
        Me.pnlGridLines.TabIndex = 36
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(202, 50)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(14, 20)
        Me.Label16.TabIndex = 18
        Me.Label16.Text = "˚"
        '
        'numGridlines_Step
        '
        Me.numGridlines_Step.Location = New System.Drawing.Point(124, 9)
        Me.numGridlines_Step.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.numGridlines_Step.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numGridlines_Step.Name = "numGridlines_Step"
        Me.numGridlines_Step.Size = New System.Drawing.Size(72, 26)
        Me.numGridlines_Step.TabIndex = 17
        Me.numGridlines_Step.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numGridlines_Step.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'numGridLines_Alignto
        '
        Me.numGridLines_Alignto.Location = New System.Drawing.Point(124, 48)
        Me.numGridLines_Alignto.Maximum = New Decimal(New Integer() {360, 0, 0, 0})
        Me.numGridLines_Alignto.Minimum = New Decimal(New Integer() {1, 0, 0, -2147483648})
        Me.numGridLines_Alignto.Name = "numGridLines_Alignto"
        Me.numGridLines_Alignto.Size = New System.Drawing.Size(72, 26)
        Me.numGridLines_Alignto.TabIndex = 17
        Me.numGridLines_Alignto.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(17, 11)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(105, 20)
        Me.Label15.TabIndex = 14
        Me.Label15.Text = "Frequency (s)"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(56, 50)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(66, 20)
        Me.Label12.TabIndex = 16
        Me.Label12.Text = "Align to"
        '
        'cboGridlines_Step_units
        '
        Me.cboGridlines_Step_units.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGridlines_Step_units.FormattingEnabled = True
        Me.cboGridlines_Step_units.Items.AddRange(New Object() {"secs", "mins", "hours", "Y-M-D"})
        Me.cboGridlines_Step_units.Location = New System.Drawing.Point(206, 8)
        Me.cboGridlines_Step_units.Name = "cboGridlines_Step_units"
        Me.cboGridlines_Step_units.Size = New System.Drawing.Size(74, 28)
        Me.cboGridlines_Step_units.TabIndex = 15
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.ForeColor = System.Drawing.Color.Red
        Me.Label28.Location = New System.Drawing.Point(157, 135)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(108, 13)
        Me.Label28.TabIndex = 36
        Me.Label28.Text = "Grid lines only appear"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(238, 38)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(48, 20)
        Me.Label21.TabIndex = 34
        Me.Label21.Text = "pixels"
        '
        'numTrackThickness
        '
        Me.numTrackThickness.DecimalPlaces = 1
        Me.numTrackThickness.Increment = New Decimal(New Integer() {5, 0, 0, 65536})
        Me.numTrackThickness.Location = New System.Drawing.Point(160, 36)
        Me.numTrackThickness.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.numTrackThickness.Minimum = New Decimal(New Integer() {5, 0, 0, 65536})
        Me.numTrackThickness.Name = "numTrackThickness"
        Me.numTrackThickness.Size = New System.Drawing.Size(72, 26)
        Me.numTrackThickness.TabIndex = 33
        Me.numTrackThickness.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numTrackThickness.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'chkGridlinesVisible
        '
        Me.chkGridlinesVisible.AutoSize = True
        Me.chkGridlinesVisible.Enabled = False
        Me.chkGridlinesVisible.Location = New System.Drawing.Point(18, 129)
        Me.chkGridlinesVisible.Name = "chkGridlinesVisible"
        Me.chkGridlinesVisible.Size = New System.Drawing.Size(140, 24)
        Me.chkGridlinesVisible.TabIndex = 27
        Me.chkGridlinesVisible.Text = "Display gridlines"
        Me.chkGridlinesVisible.UseVisualStyleBackColor = True
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(35, 38)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(123, 20)
        Me.Label20.TabIndex = 32
        Me.Label20.Text = "Track thickness"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Label27)
        Me.Panel2.Controls.Add(Me.Label11)
        Me.Panel2.Controls.Add(Me.numDrawBoat_Fixedsize_pix)
        Me.Panel2.Controls.Add(Me.rdbDrawBoat_Fixedsize)
        Me.Panel2.Controls.Add(Me.rdbDrawBoat_AtScale)
        Me.Panel2.Controls.Add(Me.Label10)
        Me.Panel2.Location = New System.Drawing.Point(32, 71)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(510, 52)
        Me.Panel2.TabIndex = 23
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.ForeColor = System.Drawing.Color.Red
        Me.Label27.Location = New System.Drawing.Point(114, 29)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(212, 13)
        Me.Label27.TabIndex = 35
        Me.Label27.Text = "This option not yet actively supported"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(451, 3)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(48, 20)
        Me.Label11.TabIndex = 2
        Me.Label11.Text = "pixels"
        '
        'numDrawBoat_Fixedsize_pix
        '
        Me.numDrawBoat_Fixedsize_pix.Location = New System.Drawing.Point(373, 1)
        Me.numDrawBoat_Fixedsize_pix.Maximum = New Decimal(New Integer() {150, 0, 0, 0})
        Me.numDrawBoat_Fixedsize_pix.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.numDrawBoat_Fixedsize_pix.Name = "numDrawBoat_Fixedsize_pix"
        Me.numDrawBoat_Fixedsize_pix.Size = New System.Drawing.Size(72, 26)
        Me.numDrawBoat_Fixedsize_pix.TabIndex = 1
        Me.numDrawBoat_Fixedsize_pix.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numDrawBoat_Fixedsize_pix.Value = New Decimal(New Integer() {30, 0, 0, 0})
        '
        'rdbDrawBoat_Fixedsize
        '
        Me.rdbDrawBoat_Fixedsize.AutoSize = True
        Me.rdbDrawBoat_Fixedsize.Checked = True
        Me.rdbDrawBoat_Fixedsize.Location = New System.Drawing.Point(267, 1)
        Me.rdbDrawBoat_Fixedsize.Name = "rdbDrawBoat_Fixedsize"
        Me.rdbDrawBoat_Fixedsize.Size = New System.Drawing.Size(97, 24)
        Me.rdbDrawBoat_Fixedsize.TabIndex = 0
        Me.rdbDrawBoat_Fixedsize.TabStop = True
        Me.rdbDrawBoat_Fixedsize.Text = "Fixed size"
        Me.rdbDrawBoat_Fixedsize.UseVisualStyleBackColor = True
        '
        'rdbDrawBoat_AtScale
        '
        Me.rdbDrawBoat_AtScale.AutoSize = True
        Me.rdbDrawBoat_AtScale.Enabled = False
        Me.rdbDrawBoat_AtScale.Location = New System.Drawing.Point(132, 1)
        Me.rdbDrawBoat_AtScale.Name = "rdbDrawBoat_AtScale"
        Me.rdbDrawBoat_AtScale.Size = New System.Drawing.Size(84, 24)
        Me.rdbDrawBoat_AtScale.TabIndex = 0
        Me.rdbDrawBoat_AtScale.Text = "Draw to sc"
        Me.rdbDrawBoat_AtScale.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(32, 3)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(94, 20)
        Me.Label10.TabIndex = 22
        Me.Label10.Text = "Draw boat as"
        '
        'gpEvents
        '
        Me.gpEvents.Controls.Add(Me.btnEvents_EditColourMapping)
        Me.gpEvents.Controls.Add(Me.Label24)
        Me.gpEvents.Controls.Add(Me.Label22)
        Me.gpEvents.Controls.Add(Me.chkIgnoreMainsails)
        Me.gpEvents.Controls.Add(Me.chkIgnoreStaysails)
        Me.gpEvents.Location = New System.Drawing.Point(30, 26)
        Me.gpEvents.Name = "gpEvents"
        Me.gpEvents.Size = New System.Drawing.Size(507, 135)
        Me.gpEvents.TabIndex = 0
        Me.gpEvents.TabStop = False
        '
        'btnEvents_EditColourMapping
        '
        Me.btnEvents_EditColourMapping.Location = New System.Drawing.Point(180, 32)
        Me.btnEvents_EditColourMapping.Name = "btnEvents_EditColourMapping"
        Me.btnEvents_EditColourMapping.Size = New System.Drawing.Size(156, 33)
        Me.btnEvents_EditColourMapping.TabIndex = 35
        Me.btnEvents_EditColourMapping.Text = "Colour mappings"
        Me.btnEvents_EditColourMapping.UseVisualStyleBackColor = True
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(21, 38)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(153, 20)
        Me.Label24.TabIndex = 34
        Me.Label24.Text = "Tacks and gybes"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(55, 91)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(119, 20)
        Me.Label22.TabIndex = 33
        Me.Label22.Text = "Ignore variants"
        '
        'chkIgnoreMainsails
        '
        Me.chkIgnoreMainsails.AutoSize = True
        Me.chkIgnoreMainsails.Checked = True
        Me.chkIgnoreMainsails.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkIgnoreMainsails.Location = New System.Drawing.Point(335, 90)
        Me.chkIgnoreMainsails.Name = "chkIgnoreMainsails"
        Me.chkIgnoreMainsails.Size = New System.Drawing.Size(143, 24)
        Me.chkIgnoreMainsails.TabIndex = 29
        Me.chkIgnoreMainsails.Text = "Mainsail events"
        Me.chkIgnoreMainsails.UseVisualStyleBackColor = True
        '
        'chkIgnoreStaysails
        '
        Me.chkIgnoreStaysails.AutoSize = True
        Me.chkIgnoreStaysails.Location = New System.Drawing.Point(188, 90)
        Me.chkIgnoreStaysails.Name = "chkIgnoreStaysails"
        Me.chkIgnoreStaysails.Size = New System.Drawing.Size(138, 24)
        Me.chkIgnoreStaysails.TabIndex = 28
        Me.chkIgnoreStaysails.Text = "Staysail events"
        Me.chkIgnoreStaysails.UseVisualStyleBackColor = True
        '
        'pnlBot
        '
        Me.pnlBot.Controls.Add(Me.prbProgressBar)
        Me.pnlBot.Controls.Add(Me.btnSaveJsonToFile)
        Me.pnlBot.Controls.Add(Me.btnCopyJsonToClipboard)
        Me.pnlBot.Controls.Add(Me.btnClose)
        Me.pnlBot.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBot.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlBot.Location = New System.Drawing.Point(0, 633)
        Me.pnlBot.Margin = New System.Windows.Forms.Padding(5)
        Me.pnlBot.Name = "pnlBot"
        Me.pnlBot.Size = New System.Drawing.Size(1155, 72)
        Me.pnlBot.TabIndex = 2
        '
        'prbProgressBar
        '
        Me.prbProgressBar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.prbProgressBar.Location = New System.Drawing.Point(466, 26)
        Me.prbProgressBar.Name = "prbProgressBar"
        Me.prbProgressBar.Size = New System.Drawing.Size(487, 23)
        Me.prbProgressBar.TabIndex = 6
        '
        'btnSaveJsonToFile
        '
        Me.btnSaveJsonToFile.Image = CType(resources.GetObject("btnSaveJsonToFile.Image"), System.Drawing.Image)
        Me.btnSaveJsonToFile.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSaveJsonToFile.Location = New System.Drawing.Point(5, 11)
        Me.btnSaveJsonToFile.Margin = New System.Windows.Forms.Padding(5)
        Me.btnSaveJsonToFile.Name = "btnSaveJsonToFile"
        Me.btnSaveJsonToFile.Size = New System.Drawing.Size(197, 48)
        Me.btnSaveJsonToFile.TabIndex = 5
        Me.btnSaveJsonToFile.Text = "Save to file "
        Me.btnSaveJsonToFile.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'btnCopyJsonToClipboard
        '
        Me.btnCopyJsonToClipboard.Image = CType(resources.GetObject("btnCopyJsonToClipboard.Image"), System.Drawing.Image)
        Me.btnCopyJsonToClipboard.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnCopyJsonToClipboard.Location = New System.Drawing.Point(212, 11)
        Me.btnCopyJsonToClipboard.Margin = New System.Windows.Forms.Padding(5)
        Me.btnCopyJsonToClipboard.Name = "btnCopyJsonToClipboard"
        Me.btnCopyJsonToClipboard.Size = New System.Drawing.Size(222, 48)
        Me.btnCopyJsonToClipboard.TabIndex = 2
        Me.btnCopyJsonToClipboard.Text = "Copy to clipboard "
        Me.btnCopyJsonToClipboard.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'mnuMenuStrip
        '
        Me.mnuMenuStrip.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.mnuMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PresetsToolStripMenuItem})
        Me.mnuMenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.mnuMenuStrip.Name = "mnuMenuStrip"
        Me.mnuMenuStrip.Size = New System.Drawing.Size(1155, 29)
        Me.mnuMenuStrip.TabIndex = 5
        Me.mnuMenuStrip.Text = "MenuStrip1"
        '
        'PresetsToolStripMenuItem
        '
        Me.PresetsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuLoadPreset, Me.mnuSavePreset})
        Me.PresetsToolStripMenuItem.Name = "PresetsToolStripMenuItem"
        Me.PresetsToolStripMenuItem.Size = New System.Drawing.Size(72, 25)
        Me.PresetsToolStripMenuItem.Text = "Presets"
        '
        'mnuLoadPreset
        '
        Me.mnuLoadPreset.Name = "mnuLoadPreset"
        Me.mnuLoadPreset.Size = New System.Drawing.Size(114, 26)
        Me.mnuLoadPreset.Text = "Load ..."
        '
        'mnuSavePreset
        '
        Me.mnuSavePreset.Name = "mnuSavePreset"
        Me.mnuSavePreset.Size = New System.Drawing.Size(114, 26)
        Me.mnuSavePreset.Text = "Save as..."
        '
        'Label14
        '
        Me.Label14.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(61, 543)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(477, 13)
        Me.Label14.TabIndex = 175
        Me.Label14.Text = "Hint: Optimum collation to match 3DViz file format. IMPORTANT: For the 3DViz file " &
    "the first 3 columns must be Lat, Lon, Date."
        '
        'chkDisplays_ShowDistToLine
        '
        Me.chkDisplays_ShowDistToLine.AutoSize = True
        Me.chkDisplays_ShowDistToLine.Location = New System.Drawing.Point(331, 39)
        Me.chkDisplays_ShowDistToLine.Name = "chkDisplays_ShowDistToLine"
        Me.chkDisplays_ShowDistToLine.Size = New System.Drawing.Size(104, 24)
        Me.chkDisplays_ShowDistToLine.TabIndex = 7
        Me.chkDisplays_ShowDistToLine.Text = "Dist to line"
        Me.chkDisplays_ShowDistToLine.UseVisualStyleBackColor = True
        '
        'dlgWebReport_JsonChart
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1155, 705)
        Me.Controls.Add(Me.tbcMain)
        Me.Controls.Add(Me.pnlBot)
        Me.Controls.Add(Me.mnuMenuStrip)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.mnuMenuStrip
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.Name = "dlgWebReport_JsonChart"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "CHART JSON EXPORT PARAMETERS"
        Me.tbcMain.ResumeLayout(False)
        Me.tabTime.ResumeLayout(False)
        Me.tabTime.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.numChartOrientation_Custom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gpTimestamps.ResumeLayout(False)
        Me.gpTimestamps.PerformLayout()
        Me.tabVariables.ResumeLayout(False)
        Me.tabVariables.PerformLayout()
        Me.gpDisplays.ResumeLayout(False)
        Me.gpDisplays.PerformLayout()
        Me.gpOtherboats.ResumeLayout(False)
        Me.gpOtherboats.PerformLayout()
        CType(Me.igVars, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabAdvanced.ResumeLayout(False)
        Me.tabAdvanced.PerformLayout()
        Me.gpTackGybes.ResumeLayout(False)
        Me.gpTackGybes.PerformLayout()
        Me.gpChart.ResumeLayout(False)
        Me.gpChart.PerformLayout()
        Me.pnlGridLines.ResumeLayout(False)
        Me.pnlGridLines.PerformLayout()
        CType(Me.numGridlines_Step, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numGridLines_Alignto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numTrackThickness, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.numDrawBoat_Fixedsize_pix, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gpEvents.ResumeLayout(False)
        Me.gpEvents.PerformLayout()
        Me.pnlBot.ResumeLayout(False)
        Me.mnuMenuStrip.ResumeLayout(False)
        Me.mnuMenuStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
