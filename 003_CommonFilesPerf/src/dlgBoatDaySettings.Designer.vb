<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgBoatDaySettings
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgBoatDaySettings))
        Me.btnOk = New System.Windows.Forms.Button()
        Me.lblBoatDayConfigProp0 = New System.Windows.Forms.Label()
        Me.lsbBoatDayConfigProp3 = New System.Windows.Forms.ListBox()
        Me.numExtraWeight = New System.Windows.Forms.NumericUpDown()
        Me.lsbBoatDayConfigProp1 = New System.Windows.Forms.ListBox()
        Me.btnEditLocation = New System.Windows.Forms.Button()
        Me.iml16 = New System.Windows.Forms.ImageList(Me.components)
        Me.lsbBoatDayConfigProp2 = New System.Windows.Forms.ListBox()
        Me.lsbBoatDayConfigProp5 = New System.Windows.Forms.ListBox()
        Me.lsbBoatDayConfigProp4 = New System.Windows.Forms.ListBox()
        Me.numCrewWeight = New System.Windows.Forms.NumericUpDown()
        Me.lblConfigNum = New System.Windows.Forms.Label()
        Me.epBoatConfig = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.lsbNothing = New System.Windows.Forms.ListBox()
        Me.btnNothing = New System.Windows.Forms.Button()
        Me.lblNothing = New System.Windows.Forms.Label()
        Me.lsbBoatDayConfigProp0 = New System.Windows.Forms.ListBox()
        Me.lsbBoatDayConfigProp6 = New System.Windows.Forms.ListBox()
        Me.lsbBoatDayConfigProp7 = New System.Windows.Forms.ListBox()
        Me.lblBoatDayConfigProp1 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.lblBoatDayConfigProp2 = New System.Windows.Forms.Label()
        Me.lblBoatDayConfigProp3 = New System.Windows.Forms.Label()
        Me.lblBoatDayConfigProp4 = New System.Windows.Forms.Label()
        Me.lblBoatDayConfigProp5 = New System.Windows.Forms.Label()
        Me.lblBoatDayConfigProp6 = New System.Windows.Forms.Label()
        Me.ttToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblExtraWeight = New System.Windows.Forms.Label()
        Me.lblCrewWeight = New System.Windows.Forms.Label()
        Me.numCalibrationQuality = New System.Windows.Forms.NumericUpDown()
        Me.txtPerformance = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtSails = New System.Windows.Forms.TextBox()
        Me.txtTechnicalProblems = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.lblComments = New System.Windows.Forms.Label()
        Me.btnBoatDayConfig_EditField7 = New System.Windows.Forms.Button()
        Me.lblBoatDayConfig_NoProps = New System.Windows.Forms.Label()
        Me.lblBoatDayConfigProp7 = New System.Windows.Forms.Label()
        Me.lblBoatName = New System.Windows.Forms.Label()
        Me.ofdOpenFile = New System.Windows.Forms.OpenFileDialog()
        Me.txtBoatDayDescription = New System.Windows.Forms.TextBox()
        Me.lblDate = New System.Windows.Forms.Label()
        Me.btnBoatDayConfig_EditField0 = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboLocation = New System.Windows.Forms.ComboBox()
        Me.chkOther = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkWinLee = New System.Windows.Forms.CheckBox()
        Me.chkOffshore = New System.Windows.Forms.CheckBox()
        Me.chkCoastal = New System.Windows.Forms.CheckBox()
        Me.chkRacing = New System.Windows.Forms.CheckBox()
        Me.btnBoatDayConfig_EditField6 = New System.Windows.Forms.Button()
        Me.btnBoatDayConfig_EditField1 = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btnBoatDayConfig_EditField2 = New System.Windows.Forms.Button()
        Me.btnBoatDayConfig_EditField5 = New System.Windows.Forms.Button()
        Me.btnBoatDayConfig_EditField3 = New System.Windows.Forms.Button()
        Me.btnBoatDayConfig_EditField4 = New System.Windows.Forms.Button()
        Me.gpBoatDayConfig = New System.Windows.Forms.GroupBox()
        Me.numConfigNum = New System.Windows.Forms.NumericUpDown()
        Me.tbcTabControl = New System.Windows.Forms.TabControl()
        Me.tabBoatDayConfig = New System.Windows.Forms.TabPage()
        Me.tabComments = New System.Windows.Forms.TabPage()
        Me.txtSailsUsed = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.txtDayComments = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.tabWeatherCalib = New System.Windows.Forms.TabPage()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtElectronics = New System.Windows.Forms.TextBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.txtWeatherForecast = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtCalibrationComments = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtWeatherComments = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.mnuMain = New System.Windows.Forms.MainMenu(Me.components)
        Me.mnuTools = New System.Windows.Forms.MenuItem()
        Me.mnuClearAll = New System.Windows.Forms.MenuItem()
        Me.mnuAddBoatDayProperty = New System.Windows.Forms.MenuItem()
        Me.mnuDeleteBoatDayProperty = New System.Windows.Forms.MenuItem()
        Me.mnuLoadBoatDayFromEvFile = New System.Windows.Forms.MenuItem()
        Me.mnuLoadDailyCommentsFromFile = New System.Windows.Forms.MenuItem()
        CType(Me.numExtraWeight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numCrewWeight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.epBoatConfig, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numCalibrationQuality, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.gpBoatDayConfig.SuspendLayout()
        CType(Me.numConfigNum, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbcTabControl.SuspendLayout()
        Me.tabBoatDayConfig.SuspendLayout()
        Me.tabComments.SuspendLayout()
        Me.tabWeatherCalib.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOk.Location = New System.Drawing.Point(466, 468)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(80, 29)
        Me.btnOk.TabIndex = 259
        Me.btnOk.Text = "&OK"
        '
        'lblBoatDayConfigProp0
        '
        Me.lblBoatDayConfigProp0.AutoSize = True
        Me.lblBoatDayConfigProp0.Location = New System.Drawing.Point(34, 26)
        Me.lblBoatDayConfigProp0.Name = "lblBoatDayConfigProp0"
        Me.lblBoatDayConfigProp0.Size = New System.Drawing.Size(44, 13)
        Me.lblBoatDayConfigProp0.TabIndex = 154
        Me.lblBoatDayConfigProp0.Text = "Weight:"
        '
        'lsbBoatDayConfigProp3
        '
        Me.lsbBoatDayConfigProp3.FormattingEnabled = True
        Me.lsbBoatDayConfigProp3.Location = New System.Drawing.Point(463, 44)
        Me.lsbBoatDayConfigProp3.Name = "lsbBoatDayConfigProp3"
        Me.lsbBoatDayConfigProp3.Size = New System.Drawing.Size(140, 69)
        Me.lsbBoatDayConfigProp3.TabIndex = 149
        '
        'numExtraWeight
        '
        Me.numExtraWeight.DecimalPlaces = 1
        Me.numExtraWeight.Increment = New Decimal(New Integer() {5, 0, 0, 65536})
        Me.numExtraWeight.Location = New System.Drawing.Point(303, 111)
        Me.numExtraWeight.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.numExtraWeight.Name = "numExtraWeight"
        Me.numExtraWeight.Size = New System.Drawing.Size(81, 20)
        Me.numExtraWeight.TabIndex = 274
        Me.numExtraWeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lsbBoatDayConfigProp1
        '
        Me.lsbBoatDayConfigProp1.FormattingEnabled = True
        Me.lsbBoatDayConfigProp1.Location = New System.Drawing.Point(161, 44)
        Me.lsbBoatDayConfigProp1.Name = "lsbBoatDayConfigProp1"
        Me.lsbBoatDayConfigProp1.Size = New System.Drawing.Size(140, 69)
        Me.lsbBoatDayConfigProp1.TabIndex = 147
        '
        'btnEditLocation
        '
        Me.btnEditLocation.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEditLocation.ImageKey = "edit.ico"
        Me.btnEditLocation.ImageList = Me.iml16
        Me.btnEditLocation.Location = New System.Drawing.Point(263, 58)
        Me.btnEditLocation.Name = "btnEditLocation"
        Me.btnEditLocation.Size = New System.Drawing.Size(25, 25)
        Me.btnEditLocation.TabIndex = 277
        '
        'iml16
        '
        Me.iml16.ImageStream = CType(resources.GetObject("iml16.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.iml16.TransparentColor = System.Drawing.Color.Transparent
        Me.iml16.Images.SetKeyName(0, "edit.ico")
        '
        'lsbBoatDayConfigProp2
        '
        Me.lsbBoatDayConfigProp2.FormattingEnabled = True
        Me.lsbBoatDayConfigProp2.Location = New System.Drawing.Point(311, 44)
        Me.lsbBoatDayConfigProp2.Name = "lsbBoatDayConfigProp2"
        Me.lsbBoatDayConfigProp2.Size = New System.Drawing.Size(140, 69)
        Me.lsbBoatDayConfigProp2.TabIndex = 148
        '
        'lsbBoatDayConfigProp5
        '
        Me.lsbBoatDayConfigProp5.FormattingEnabled = True
        Me.lsbBoatDayConfigProp5.Location = New System.Drawing.Point(161, 140)
        Me.lsbBoatDayConfigProp5.Name = "lsbBoatDayConfigProp5"
        Me.lsbBoatDayConfigProp5.Size = New System.Drawing.Size(140, 69)
        Me.lsbBoatDayConfigProp5.TabIndex = 151
        '
        'lsbBoatDayConfigProp4
        '
        Me.lsbBoatDayConfigProp4.FormattingEnabled = True
        Me.lsbBoatDayConfigProp4.Location = New System.Drawing.Point(11, 140)
        Me.lsbBoatDayConfigProp4.Name = "lsbBoatDayConfigProp4"
        Me.lsbBoatDayConfigProp4.Size = New System.Drawing.Size(140, 69)
        Me.lsbBoatDayConfigProp4.TabIndex = 150
        '
        'numCrewWeight
        '
        Me.numCrewWeight.DecimalPlaces = 1
        Me.numCrewWeight.Increment = New Decimal(New Integer() {5, 0, 0, 65536})
        Me.numCrewWeight.Location = New System.Drawing.Point(113, 111)
        Me.numCrewWeight.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.numCrewWeight.Name = "numCrewWeight"
        Me.numCrewWeight.Size = New System.Drawing.Size(81, 20)
        Me.numCrewWeight.TabIndex = 272
        Me.numCrewWeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblConfigNum
        '
        Me.lblConfigNum.Location = New System.Drawing.Point(256, 13)
        Me.lblConfigNum.Name = "lblConfigNum"
        Me.lblConfigNum.Size = New System.Drawing.Size(31, 16)
        Me.lblConfigNum.TabIndex = 278
        Me.lblConfigNum.Text = "x"
        '
        'epBoatConfig
        '
        Me.epBoatConfig.ContainerControl = Me
        '
        'lsbNothing
        '
        Me.lsbNothing.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lsbNothing.FormattingEnabled = True
        Me.lsbNothing.Location = New System.Drawing.Point(236, 159)
        Me.lsbNothing.Name = "lsbNothing"
        Me.lsbNothing.Size = New System.Drawing.Size(45, 30)
        Me.lsbNothing.TabIndex = 280
        Me.lsbNothing.Visible = False
        '
        'btnNothing
        '
        Me.btnNothing.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnNothing.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnNothing.Location = New System.Drawing.Point(205, 146)
        Me.btnNothing.Name = "btnNothing"
        Me.btnNothing.Size = New System.Drawing.Size(25, 21)
        Me.btnNothing.TabIndex = 281
        Me.btnNothing.Tag = "No_Edit"
        Me.btnNothing.UseVisualStyleBackColor = True
        Me.btnNothing.Visible = False
        '
        'lblNothing
        '
        Me.lblNothing.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblNothing.AutoSize = True
        Me.lblNothing.Location = New System.Drawing.Point(209, 159)
        Me.lblNothing.Name = "lblNothing"
        Me.lblNothing.Size = New System.Drawing.Size(39, 13)
        Me.lblNothing.TabIndex = 279
        Me.lblNothing.Text = "Label2"
        Me.lblNothing.Visible = False
        '
        'lsbBoatDayConfigProp0
        '
        Me.lsbBoatDayConfigProp0.FormattingEnabled = True
        Me.lsbBoatDayConfigProp0.Location = New System.Drawing.Point(11, 44)
        Me.lsbBoatDayConfigProp0.Name = "lsbBoatDayConfigProp0"
        Me.lsbBoatDayConfigProp0.Size = New System.Drawing.Size(140, 69)
        Me.lsbBoatDayConfigProp0.TabIndex = 146
        '
        'lsbBoatDayConfigProp6
        '
        Me.lsbBoatDayConfigProp6.FormattingEnabled = True
        Me.lsbBoatDayConfigProp6.Location = New System.Drawing.Point(311, 140)
        Me.lsbBoatDayConfigProp6.Name = "lsbBoatDayConfigProp6"
        Me.lsbBoatDayConfigProp6.Size = New System.Drawing.Size(140, 69)
        Me.lsbBoatDayConfigProp6.TabIndex = 152
        '
        'lsbBoatDayConfigProp7
        '
        Me.lsbBoatDayConfigProp7.FormattingEnabled = True
        Me.lsbBoatDayConfigProp7.Location = New System.Drawing.Point(463, 140)
        Me.lsbBoatDayConfigProp7.Name = "lsbBoatDayConfigProp7"
        Me.lsbBoatDayConfigProp7.Size = New System.Drawing.Size(140, 69)
        Me.lsbBoatDayConfigProp7.TabIndex = 153
        '
        'lblBoatDayConfigProp1
        '
        Me.lblBoatDayConfigProp1.AutoSize = True
        Me.lblBoatDayConfigProp1.Location = New System.Drawing.Point(184, 26)
        Me.lblBoatDayConfigProp1.Name = "lblBoatDayConfigProp1"
        Me.lblBoatDayConfigProp1.Size = New System.Drawing.Size(44, 13)
        Me.lblBoatDayConfigProp1.TabIndex = 155
        Me.lblBoatDayConfigProp1.Text = "Weight:"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(16, 38)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(33, 13)
        Me.Label13.TabIndex = 265
        Me.Label13.Text = "Date:"
        '
        'lblBoatDayConfigProp2
        '
        Me.lblBoatDayConfigProp2.AutoSize = True
        Me.lblBoatDayConfigProp2.Location = New System.Drawing.Point(334, 26)
        Me.lblBoatDayConfigProp2.Name = "lblBoatDayConfigProp2"
        Me.lblBoatDayConfigProp2.Size = New System.Drawing.Size(44, 13)
        Me.lblBoatDayConfigProp2.TabIndex = 156
        Me.lblBoatDayConfigProp2.Text = "Weight:"
        '
        'lblBoatDayConfigProp3
        '
        Me.lblBoatDayConfigProp3.AutoSize = True
        Me.lblBoatDayConfigProp3.Location = New System.Drawing.Point(486, 26)
        Me.lblBoatDayConfigProp3.Name = "lblBoatDayConfigProp3"
        Me.lblBoatDayConfigProp3.Size = New System.Drawing.Size(44, 13)
        Me.lblBoatDayConfigProp3.TabIndex = 157
        Me.lblBoatDayConfigProp3.Text = "Weight:"
        '
        'lblBoatDayConfigProp4
        '
        Me.lblBoatDayConfigProp4.AutoSize = True
        Me.lblBoatDayConfigProp4.Location = New System.Drawing.Point(34, 122)
        Me.lblBoatDayConfigProp4.Name = "lblBoatDayConfigProp4"
        Me.lblBoatDayConfigProp4.Size = New System.Drawing.Size(44, 13)
        Me.lblBoatDayConfigProp4.TabIndex = 158
        Me.lblBoatDayConfigProp4.Text = "Weight:"
        '
        'lblBoatDayConfigProp5
        '
        Me.lblBoatDayConfigProp5.AutoSize = True
        Me.lblBoatDayConfigProp5.Location = New System.Drawing.Point(184, 122)
        Me.lblBoatDayConfigProp5.Name = "lblBoatDayConfigProp5"
        Me.lblBoatDayConfigProp5.Size = New System.Drawing.Size(44, 13)
        Me.lblBoatDayConfigProp5.TabIndex = 159
        Me.lblBoatDayConfigProp5.Text = "Weight:"
        '
        'lblBoatDayConfigProp6
        '
        Me.lblBoatDayConfigProp6.AutoSize = True
        Me.lblBoatDayConfigProp6.Location = New System.Drawing.Point(334, 122)
        Me.lblBoatDayConfigProp6.Name = "lblBoatDayConfigProp6"
        Me.lblBoatDayConfigProp6.Size = New System.Drawing.Size(44, 13)
        Me.lblBoatDayConfigProp6.TabIndex = 160
        Me.lblBoatDayConfigProp6.Text = "Weight:"
        '
        'lblExtraWeight
        '
        Me.lblExtraWeight.AutoSize = True
        Me.lblExtraWeight.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExtraWeight.Location = New System.Drawing.Point(210, 113)
        Me.lblExtraWeight.Name = "lblExtraWeight"
        Me.lblExtraWeight.Size = New System.Drawing.Size(93, 13)
        Me.lblExtraWeight.TabIndex = 273
        Me.lblExtraWeight.Text = "Extra Weight (lbs):"
        Me.ttToolTip.SetToolTip(Me.lblExtraWeight, "<Optional> For recording extra weight for specialized equipment or specific condi" & _
        "tions.")
        '
        'lblCrewWeight
        '
        Me.lblCrewWeight.AutoSize = True
        Me.lblCrewWeight.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCrewWeight.Location = New System.Drawing.Point(14, 113)
        Me.lblCrewWeight.Name = "lblCrewWeight"
        Me.lblCrewWeight.Size = New System.Drawing.Size(93, 13)
        Me.lblCrewWeight.TabIndex = 271
        Me.lblCrewWeight.Text = "Crew Weight (lbs):"
        Me.ttToolTip.SetToolTip(Me.lblCrewWeight, "<Optional> For recording extra weight for specialized equipment or specific condi" & _
        "tions.")
        '
        'numCalibrationQuality
        '
        Me.numCalibrationQuality.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numCalibrationQuality.Font = New System.Drawing.Font("Segoe UI", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numCalibrationQuality.Location = New System.Drawing.Point(508, 107)
        Me.numCalibrationQuality.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.numCalibrationQuality.Minimum = New Decimal(New Integer() {1, 0, 0, -2147483648})
        Me.numCalibrationQuality.Name = "numCalibrationQuality"
        Me.numCalibrationQuality.Size = New System.Drawing.Size(88, 44)
        Me.numCalibrationQuality.TabIndex = 3
        Me.numCalibrationQuality.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ttToolTip.SetToolTip(Me.numCalibrationQuality, "0 to 6 rating.")
        Me.numCalibrationQuality.Value = New Decimal(New Integer() {1, 0, 0, -2147483648})
        '
        'txtPerformance
        '
        Me.txtPerformance.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPerformance.Location = New System.Drawing.Point(3, 170)
        Me.txtPerformance.Multiline = True
        Me.txtPerformance.Name = "txtPerformance"
        Me.txtPerformance.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtPerformance.Size = New System.Drawing.Size(620, 105)
        Me.txtPerformance.TabIndex = 110
        Me.ttToolTip.SetToolTip(Me.txtPerformance, "Comments about boat speed.  This can include RRP's, Verification Tests, Vmg ratio" & _
        "s, and/or real wind angles/wind speeds.")
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(3, 151)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(256, 16)
        Me.Label10.TabIndex = 111
        Me.Label10.Text = "Performance Comments: (? mouse over)"
        Me.ttToolTip.SetToolTip(Me.Label10, "Auto-saves 'as typed'.")
        '
        'txtSails
        '
        Me.txtSails.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSails.Location = New System.Drawing.Point(8, 312)
        Me.txtSails.Multiline = True
        Me.txtSails.Name = "txtSails"
        Me.txtSails.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtSails.Size = New System.Drawing.Size(615, 87)
        Me.txtSails.TabIndex = 125
        Me.ttToolTip.SetToolTip(Me.txtSails, "Comments about Rig tuning, sail tuning, or sail quality.")
        '
        'txtTechnicalProblems
        '
        Me.txtTechnicalProblems.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTechnicalProblems.Location = New System.Drawing.Point(5, 297)
        Me.txtTechnicalProblems.Multiline = True
        Me.txtTechnicalProblems.Name = "txtTechnicalProblems"
        Me.txtTechnicalProblems.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtTechnicalProblems.Size = New System.Drawing.Size(623, 104)
        Me.txtTechnicalProblems.TabIndex = 112
        Me.ttToolTip.SetToolTip(Me.txtTechnicalProblems, "Comments about boat speed.  This can include RRP's, Verification Tests, Vmg ratio" & _
        "s, and/or real wind angles/wind speeds.")
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(5, 275)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(256, 16)
        Me.Label14.TabIndex = 113
        Me.Label14.Text = "Technical / Equipment Problems:"
        Me.ttToolTip.SetToolTip(Me.Label14, "Auto-saves 'as typed'.")
        '
        'lblComments
        '
        Me.lblComments.AutoSize = True
        Me.lblComments.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComments.Location = New System.Drawing.Point(16, 363)
        Me.lblComments.Name = "lblComments"
        Me.lblComments.Size = New System.Drawing.Size(186, 13)
        Me.lblComments.TabIndex = 268
        Me.lblComments.Text = "Description (Goals and Conditions):"
        '
        'btnBoatDayConfig_EditField7
        '
        Me.btnBoatDayConfig_EditField7.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnBoatDayConfig_EditField7.ImageKey = "edit.ico"
        Me.btnBoatDayConfig_EditField7.ImageList = Me.iml16
        Me.btnBoatDayConfig_EditField7.Location = New System.Drawing.Point(464, 116)
        Me.btnBoatDayConfig_EditField7.Name = "btnBoatDayConfig_EditField7"
        Me.btnBoatDayConfig_EditField7.Size = New System.Drawing.Size(21, 21)
        Me.btnBoatDayConfig_EditField7.TabIndex = 245
        Me.btnBoatDayConfig_EditField7.Tag = "No_Edit"
        Me.btnBoatDayConfig_EditField7.UseVisualStyleBackColor = True
        '
        'lblBoatDayConfig_NoProps
        '
        Me.lblBoatDayConfig_NoProps.AutoSize = True
        Me.lblBoatDayConfig_NoProps.Location = New System.Drawing.Point(72, 61)
        Me.lblBoatDayConfig_NoProps.Name = "lblBoatDayConfig_NoProps"
        Me.lblBoatDayConfig_NoProps.Size = New System.Drawing.Size(428, 13)
        Me.lblBoatDayConfig_NoProps.TabIndex = 164
        Me.lblBoatDayConfig_NoProps.Text = "No properties exist for the default BoatDay configuration. Use 'Tools > Add/Dele" & _
        "te Bd Properties...' to add properties."
        Me.lblBoatDayConfig_NoProps.Visible = False
        '
        'lblBoatDayConfigProp7
        '
        Me.lblBoatDayConfigProp7.AutoSize = True
        Me.lblBoatDayConfigProp7.Location = New System.Drawing.Point(486, 122)
        Me.lblBoatDayConfigProp7.Name = "lblBoatDayConfigProp7"
        Me.lblBoatDayConfigProp7.Size = New System.Drawing.Size(44, 13)
        Me.lblBoatDayConfigProp7.TabIndex = 161
        Me.lblBoatDayConfigProp7.Text = "Weight:"
        '
        'lblBoatName
        '
        Me.lblBoatName.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBoatName.Location = New System.Drawing.Point(56, 13)
        Me.lblBoatName.Name = "lblBoatName"
        Me.lblBoatName.Size = New System.Drawing.Size(130, 16)
        Me.lblBoatName.TabIndex = 267
        Me.lblBoatName.Text = "x"
        '
        'txtBoatDayDescription
        '
        Me.txtBoatDayDescription.Location = New System.Drawing.Point(16, 379)
        Me.txtBoatDayDescription.Multiline = True
        Me.txtBoatDayDescription.Name = "txtBoatDayDescription"
        Me.txtBoatDayDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtBoatDayDescription.Size = New System.Drawing.Size(617, 53)
        Me.txtBoatDayDescription.TabIndex = 258
        '
        'lblDate
        '
        Me.lblDate.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDate.Location = New System.Drawing.Point(56, 38)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New System.Drawing.Size(130, 16)
        Me.lblDate.TabIndex = 266
        Me.lblDate.Text = "x"
        '
        'btnBoatDayConfig_EditField0
        '
        Me.btnBoatDayConfig_EditField0.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnBoatDayConfig_EditField0.ImageKey = "edit.ico"
        Me.btnBoatDayConfig_EditField0.ImageList = Me.iml16
        Me.btnBoatDayConfig_EditField0.Location = New System.Drawing.Point(12, 20)
        Me.btnBoatDayConfig_EditField0.Name = "btnBoatDayConfig_EditField0"
        Me.btnBoatDayConfig_EditField0.Size = New System.Drawing.Size(21, 21)
        Me.btnBoatDayConfig_EditField0.TabIndex = 238
        Me.btnBoatDayConfig_EditField0.Tag = "P:\Commonfiles_BoatDay_Config_Boats.txt"
        Me.btnBoatDayConfig_EditField0.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(552, 468)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 29)
        Me.btnCancel.TabIndex = 269
        Me.btnCancel.Text = "&Cancel"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(13, 63)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(84, 13)
        Me.Label1.TabIndex = 260
        Me.Label1.Text = "Location (boat):"
        '
        'cboLocation
        '
        Me.cboLocation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLocation.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboLocation.Location = New System.Drawing.Point(103, 60)
        Me.cboLocation.Name = "cboLocation"
        Me.cboLocation.Size = New System.Drawing.Size(156, 21)
        Me.cboLocation.TabIndex = 257
        '
        'chkOther
        '
        Me.chkOther.AutoSize = True
        Me.chkOther.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkOther.Location = New System.Drawing.Point(98, 19)
        Me.chkOther.Name = "chkOther"
        Me.chkOther.Size = New System.Drawing.Size(52, 17)
        Me.chkOther.TabIndex = 5
        Me.chkOther.Text = "Other"
        Me.chkOther.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(183, 13)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(63, 13)
        Me.Label7.TabIndex = 263
        Me.Label7.Text = "Day Type(s):"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkWinLee)
        Me.GroupBox1.Controls.Add(Me.chkOffshore)
        Me.GroupBox1.Controls.Add(Me.chkCoastal)
        Me.GroupBox1.Controls.Add(Me.chkOther)
        Me.GroupBox1.Controls.Add(Me.chkRacing)
        Me.GroupBox1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(293, 19)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(302, 74)
        Me.GroupBox1.TabIndex = 262
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Day Type"
        '
        'chkWinLee
        '
        Me.chkWinLee.AutoSize = True
        Me.chkWinLee.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkWinLee.Location = New System.Drawing.Point(15, 47)
        Me.chkWinLee.Name = "chkWinLee"
        Me.chkWinLee.Size = New System.Drawing.Size(114, 17)
        Me.chkWinLee.TabIndex = 5
        Me.chkWinLee.Text = "Demo (Win/Lee)"
        Me.chkWinLee.UseVisualStyleBackColor = True
        '
        'chkOffshore
        '
        Me.chkOffshore.AutoSize = True
        Me.chkOffshore.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkOffshore.Location = New System.Drawing.Point(211, 47)
        Me.chkOffshore.Name = "chkOffshore"
        Me.chkOffshore.Size = New System.Drawing.Size(66, 17)
        Me.chkOffshore.TabIndex = 5
        Me.chkOffshore.Text = "Offshore"
        Me.chkOffshore.UseVisualStyleBackColor = True
        '
        'chkCoastal
        '
        Me.chkCoastal.AutoSize = True
        Me.chkCoastal.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCoastal.Location = New System.Drawing.Point(135, 47)
        Me.chkCoastal.Name = "chkCoastal"
        Me.chkCoastal.Size = New System.Drawing.Size(61, 17)
        Me.chkCoastal.TabIndex = 5
        Me.chkCoastal.Text = "Coastal"
        Me.chkCoastal.UseVisualStyleBackColor = True
        '
        'chkRacing
        '
        Me.chkRacing.AutoSize = True
        Me.chkRacing.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRacing.Location = New System.Drawing.Point(15, 19)
        Me.chkRacing.Name = "chkRacing"
        Me.chkRacing.Size = New System.Drawing.Size(60, 17)
        Me.chkRacing.TabIndex = 2
        Me.chkRacing.Text = "Racing"
        Me.chkRacing.UseVisualStyleBackColor = True
        '
        'btnBoatDayConfig_EditField6
        '
        Me.btnBoatDayConfig_EditField6.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnBoatDayConfig_EditField6.ImageKey = "edit.ico"
        Me.btnBoatDayConfig_EditField6.ImageList = Me.iml16
        Me.btnBoatDayConfig_EditField6.Location = New System.Drawing.Point(312, 116)
        Me.btnBoatDayConfig_EditField6.Name = "btnBoatDayConfig_EditField6"
        Me.btnBoatDayConfig_EditField6.Size = New System.Drawing.Size(21, 21)
        Me.btnBoatDayConfig_EditField6.TabIndex = 244
        Me.btnBoatDayConfig_EditField6.Tag = "P:\Commonfiles_BoatDay_Config_Sails.txt"
        Me.btnBoatDayConfig_EditField6.UseVisualStyleBackColor = True
        '
        'btnBoatDayConfig_EditField1
        '
        Me.btnBoatDayConfig_EditField1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnBoatDayConfig_EditField1.ImageKey = "edit.ico"
        Me.btnBoatDayConfig_EditField1.ImageList = Me.iml16
        Me.btnBoatDayConfig_EditField1.Location = New System.Drawing.Point(162, 20)
        Me.btnBoatDayConfig_EditField1.Name = "btnBoatDayConfig_EditField1"
        Me.btnBoatDayConfig_EditField1.Size = New System.Drawing.Size(21, 21)
        Me.btnBoatDayConfig_EditField1.TabIndex = 239
        Me.btnBoatDayConfig_EditField1.Tag = "P:\Commonfiles_BoatDay_Config_Winches.txt"
        Me.btnBoatDayConfig_EditField1.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(16, 13)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(32, 13)
        Me.Label6.TabIndex = 264
        Me.Label6.Text = "Boat:"
        '
        'btnBoatDayConfig_EditField2
        '
        Me.btnBoatDayConfig_EditField2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnBoatDayConfig_EditField2.ImageKey = "edit.ico"
        Me.btnBoatDayConfig_EditField2.ImageList = Me.iml16
        Me.btnBoatDayConfig_EditField2.Location = New System.Drawing.Point(312, 20)
        Me.btnBoatDayConfig_EditField2.Name = "btnBoatDayConfig_EditField2"
        Me.btnBoatDayConfig_EditField2.Size = New System.Drawing.Size(21, 21)
        Me.btnBoatDayConfig_EditField2.TabIndex = 240
        Me.btnBoatDayConfig_EditField2.Tag = "P:\Commonfiles_BoatDay_Config_Runners.txt"
        Me.btnBoatDayConfig_EditField2.UseVisualStyleBackColor = True
        '
        'btnBoatDayConfig_EditField5
        '
        Me.btnBoatDayConfig_EditField5.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnBoatDayConfig_EditField5.ImageKey = "edit.ico"
        Me.btnBoatDayConfig_EditField5.ImageList = Me.iml16
        Me.btnBoatDayConfig_EditField5.Location = New System.Drawing.Point(162, 116)
        Me.btnBoatDayConfig_EditField5.Name = "btnBoatDayConfig_EditField5"
        Me.btnBoatDayConfig_EditField5.Size = New System.Drawing.Size(21, 21)
        Me.btnBoatDayConfig_EditField5.TabIndex = 243
        Me.btnBoatDayConfig_EditField5.Tag = "P:\Commonfiles_BoatDay_Config_Jibs.txt"
        Me.btnBoatDayConfig_EditField5.UseVisualStyleBackColor = True
        '
        'btnBoatDayConfig_EditField3
        '
        Me.btnBoatDayConfig_EditField3.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnBoatDayConfig_EditField3.ImageKey = "edit.ico"
        Me.btnBoatDayConfig_EditField3.ImageList = Me.iml16
        Me.btnBoatDayConfig_EditField3.Location = New System.Drawing.Point(464, 20)
        Me.btnBoatDayConfig_EditField3.Name = "btnBoatDayConfig_EditField3"
        Me.btnBoatDayConfig_EditField3.Size = New System.Drawing.Size(21, 21)
        Me.btnBoatDayConfig_EditField3.TabIndex = 241
        Me.btnBoatDayConfig_EditField3.Tag = "P:\Commonfiles_BoatDay_Config_Bars.txt"
        Me.btnBoatDayConfig_EditField3.UseVisualStyleBackColor = True
        '
        'btnBoatDayConfig_EditField4
        '
        Me.btnBoatDayConfig_EditField4.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnBoatDayConfig_EditField4.ImageKey = "edit.ico"
        Me.btnBoatDayConfig_EditField4.ImageList = Me.iml16
        Me.btnBoatDayConfig_EditField4.Location = New System.Drawing.Point(12, 116)
        Me.btnBoatDayConfig_EditField4.Name = "btnBoatDayConfig_EditField4"
        Me.btnBoatDayConfig_EditField4.Size = New System.Drawing.Size(21, 21)
        Me.btnBoatDayConfig_EditField4.TabIndex = 242
        Me.btnBoatDayConfig_EditField4.Tag = "P:\Commonfiles_BoatDay_Config_Mainsails.txt"
        Me.btnBoatDayConfig_EditField4.UseVisualStyleBackColor = True
        '
        'gpBoatDayConfig
        '
        Me.gpBoatDayConfig.Controls.Add(Me.lblBoatDayConfigProp0)
        Me.gpBoatDayConfig.Controls.Add(Me.lsbBoatDayConfigProp3)
        Me.gpBoatDayConfig.Controls.Add(Me.lsbBoatDayConfigProp2)
        Me.gpBoatDayConfig.Controls.Add(Me.lsbBoatDayConfigProp4)
        Me.gpBoatDayConfig.Controls.Add(Me.lsbNothing)
        Me.gpBoatDayConfig.Controls.Add(Me.lsbBoatDayConfigProp1)
        Me.gpBoatDayConfig.Controls.Add(Me.btnNothing)
        Me.gpBoatDayConfig.Controls.Add(Me.lblNothing)
        Me.gpBoatDayConfig.Controls.Add(Me.lsbBoatDayConfigProp5)
        Me.gpBoatDayConfig.Controls.Add(Me.lsbBoatDayConfigProp0)
        Me.gpBoatDayConfig.Controls.Add(Me.lsbBoatDayConfigProp6)
        Me.gpBoatDayConfig.Controls.Add(Me.lsbBoatDayConfigProp7)
        Me.gpBoatDayConfig.Controls.Add(Me.lblBoatDayConfigProp1)
        Me.gpBoatDayConfig.Controls.Add(Me.lblBoatDayConfigProp2)
        Me.gpBoatDayConfig.Controls.Add(Me.lblBoatDayConfigProp3)
        Me.gpBoatDayConfig.Controls.Add(Me.lblBoatDayConfigProp4)
        Me.gpBoatDayConfig.Controls.Add(Me.lblBoatDayConfigProp5)
        Me.gpBoatDayConfig.Controls.Add(Me.lblBoatDayConfigProp6)
        Me.gpBoatDayConfig.Controls.Add(Me.lblBoatDayConfigProp7)
        Me.gpBoatDayConfig.Controls.Add(Me.btnBoatDayConfig_EditField7)
        Me.gpBoatDayConfig.Controls.Add(Me.lblBoatDayConfig_NoProps)
        Me.gpBoatDayConfig.Controls.Add(Me.btnBoatDayConfig_EditField0)
        Me.gpBoatDayConfig.Controls.Add(Me.btnBoatDayConfig_EditField6)
        Me.gpBoatDayConfig.Controls.Add(Me.btnBoatDayConfig_EditField1)
        Me.gpBoatDayConfig.Controls.Add(Me.btnBoatDayConfig_EditField2)
        Me.gpBoatDayConfig.Controls.Add(Me.btnBoatDayConfig_EditField5)
        Me.gpBoatDayConfig.Controls.Add(Me.btnBoatDayConfig_EditField3)
        Me.gpBoatDayConfig.Controls.Add(Me.btnBoatDayConfig_EditField4)
        Me.gpBoatDayConfig.Location = New System.Drawing.Point(16, 137)
        Me.gpBoatDayConfig.Name = "gpBoatDayConfig"
        Me.gpBoatDayConfig.Size = New System.Drawing.Size(612, 223)
        Me.gpBoatDayConfig.TabIndex = 282
        Me.gpBoatDayConfig.TabStop = False
        Me.gpBoatDayConfig.Text = "Properties"
        '
        'numConfigNum
        '
        Me.numConfigNum.Location = New System.Drawing.Point(249, 29)
        Me.numConfigNum.Name = "numConfigNum"
        Me.numConfigNum.Size = New System.Drawing.Size(38, 20)
        Me.numConfigNum.TabIndex = 283
        Me.numConfigNum.Visible = False
        '
        'tbcTabControl
        '
        Me.tbcTabControl.Controls.Add(Me.tabBoatDayConfig)
        Me.tbcTabControl.Controls.Add(Me.tabComments)
        Me.tbcTabControl.Controls.Add(Me.tabWeatherCalib)
        Me.tbcTabControl.Location = New System.Drawing.Point(0, 0)
        Me.tbcTabControl.Name = "tbcTabControl"
        Me.tbcTabControl.SelectedIndex = 0
        Me.tbcTabControl.Size = New System.Drawing.Size(644, 464)
        Me.tbcTabControl.TabIndex = 284
        '
        'tabBoatDayConfig
        '
        Me.tabBoatDayConfig.Controls.Add(Me.Label6)
        Me.tabBoatDayConfig.Controls.Add(Me.numConfigNum)
        Me.tabBoatDayConfig.Controls.Add(Me.gpBoatDayConfig)
        Me.tabBoatDayConfig.Controls.Add(Me.GroupBox1)
        Me.tabBoatDayConfig.Controls.Add(Me.numExtraWeight)
        Me.tabBoatDayConfig.Controls.Add(Me.Label7)
        Me.tabBoatDayConfig.Controls.Add(Me.btnEditLocation)
        Me.tabBoatDayConfig.Controls.Add(Me.numCrewWeight)
        Me.tabBoatDayConfig.Controls.Add(Me.lblConfigNum)
        Me.tabBoatDayConfig.Controls.Add(Me.cboLocation)
        Me.tabBoatDayConfig.Controls.Add(Me.Label1)
        Me.tabBoatDayConfig.Controls.Add(Me.Label13)
        Me.tabBoatDayConfig.Controls.Add(Me.lblCrewWeight)
        Me.tabBoatDayConfig.Controls.Add(Me.lblDate)
        Me.tabBoatDayConfig.Controls.Add(Me.txtBoatDayDescription)
        Me.tabBoatDayConfig.Controls.Add(Me.lblBoatName)
        Me.tabBoatDayConfig.Controls.Add(Me.lblExtraWeight)
        Me.tabBoatDayConfig.Controls.Add(Me.lblComments)
        Me.tabBoatDayConfig.Location = New System.Drawing.Point(4, 22)
        Me.tabBoatDayConfig.Name = "tabBoatDayConfig"
        Me.tabBoatDayConfig.Padding = New System.Windows.Forms.Padding(3)
        Me.tabBoatDayConfig.Size = New System.Drawing.Size(636, 438)
        Me.tabBoatDayConfig.TabIndex = 16
        Me.tabBoatDayConfig.Text = "BoatDay Configuration"
        Me.tabBoatDayConfig.UseVisualStyleBackColor = True
        '
        'tabComments
        '
        Me.tabComments.Controls.Add(Me.txtSailsUsed)
        Me.tabComments.Controls.Add(Me.Label2)
        Me.tabComments.Controls.Add(Me.txtSails)
        Me.tabComments.Controls.Add(Me.Label37)
        Me.tabComments.Controls.Add(Me.txtPerformance)
        Me.tabComments.Controls.Add(Me.Label10)
        Me.tabComments.Controls.Add(Me.txtDayComments)
        Me.tabComments.Controls.Add(Me.Label5)
        Me.tabComments.Location = New System.Drawing.Point(4, 22)
        Me.tabComments.Name = "tabComments"
        Me.tabComments.Size = New System.Drawing.Size(636, 438)
        Me.tabComments.TabIndex = 13
        Me.tabComments.Text = "Comments"
        Me.tabComments.UseVisualStyleBackColor = True
        '
        'txtSailsUsed
        '
        Me.txtSailsUsed.Location = New System.Drawing.Point(84, 408)
        Me.txtSailsUsed.Name = "txtSailsUsed"
        Me.txtSailsUsed.ReadOnly = True
        Me.txtSailsUsed.Size = New System.Drawing.Size(539, 20)
        Me.txtSailsUsed.TabIndex = 128
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(8, 411)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(69, 13)
        Me.Label2.TabIndex = 127
        Me.Label2.Text = "Sails used: All"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label37.Location = New System.Drawing.Point(8, 291)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(38, 13)
        Me.Label37.TabIndex = 126
        Me.Label37.Text = "Sails:"
        '
        'txtDayComments
        '
        Me.txtDayComments.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDayComments.Location = New System.Drawing.Point(3, 24)
        Me.txtDayComments.Multiline = True
        Me.txtDayComments.Name = "txtDayComments"
        Me.txtDayComments.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtDayComments.Size = New System.Drawing.Size(620, 119)
        Me.txtDayComments.TabIndex = 5
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(3, 5)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(128, 16)
        Me.Label5.TabIndex = 109
        Me.Label5.Text = "Day Comments"
        '
        'tabWeatherCalib
        '
        Me.tabWeatherCalib.Controls.Add(Me.txtTechnicalProblems)
        Me.tabWeatherCalib.Controls.Add(Me.Label14)
        Me.tabWeatherCalib.Controls.Add(Me.Label8)
        Me.tabWeatherCalib.Controls.Add(Me.txtElectronics)
        Me.tabWeatherCalib.Controls.Add(Me.Label41)
        Me.tabWeatherCalib.Controls.Add(Me.txtWeatherForecast)
        Me.tabWeatherCalib.Controls.Add(Me.Label9)
        Me.tabWeatherCalib.Controls.Add(Me.numCalibrationQuality)
        Me.tabWeatherCalib.Controls.Add(Me.Label11)
        Me.tabWeatherCalib.Controls.Add(Me.txtCalibrationComments)
        Me.tabWeatherCalib.Controls.Add(Me.Label12)
        Me.tabWeatherCalib.Controls.Add(Me.txtWeatherComments)
        Me.tabWeatherCalib.Controls.Add(Me.Label18)
        Me.tabWeatherCalib.Location = New System.Drawing.Point(4, 22)
        Me.tabWeatherCalib.Name = "tabWeatherCalib"
        Me.tabWeatherCalib.Size = New System.Drawing.Size(636, 438)
        Me.tabWeatherCalib.TabIndex = 7
        Me.tabWeatherCalib.Text = "Weather and Equipment"
        Me.tabWeatherCalib.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(662, 138)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(20, 13)
        Me.Label8.TabIndex = 111
        Me.Label8.Text = "On:"
        '
        'txtElectronics
        '
        Me.txtElectronics.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtElectronics.Location = New System.Drawing.Point(8, 178)
        Me.txtElectronics.Multiline = True
        Me.txtElectronics.Name = "txtElectronics"
        Me.txtElectronics.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtElectronics.Size = New System.Drawing.Size(620, 84)
        Me.txtElectronics.TabIndex = 107
        '
        'Label41
        '
        Me.Label41.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label41.Location = New System.Drawing.Point(5, 159)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(256, 16)
        Me.Label41.TabIndex = 109
        Me.Label41.Text = "Electronic Comments:"
        '
        'txtWeatherForecast
        '
        Me.txtWeatherForecast.Location = New System.Drawing.Point(8, 26)
        Me.txtWeatherForecast.Multiline = True
        Me.txtWeatherForecast.Name = "txtWeatherForecast"
        Me.txtWeatherForecast.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtWeatherForecast.Size = New System.Drawing.Size(337, 55)
        Me.txtWeatherForecast.TabIndex = 0
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(5, 7)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(256, 16)
        Me.Label9.TabIndex = 106
        Me.Label9.Text = "Weather Forecast:"
        '
        'Label11
        '
        Me.Label11.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label11.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(508, 88)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(104, 16)
        Me.Label11.TabIndex = 104
        Me.Label11.Text = "Calibration Quality"
        '
        'txtCalibrationComments
        '
        Me.txtCalibrationComments.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCalibrationComments.Location = New System.Drawing.Point(8, 107)
        Me.txtCalibrationComments.Multiline = True
        Me.txtCalibrationComments.Name = "txtCalibrationComments"
        Me.txtCalibrationComments.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtCalibrationComments.Size = New System.Drawing.Size(474, 44)
        Me.txtCalibrationComments.TabIndex = 2
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(8, 88)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(256, 16)
        Me.Label12.TabIndex = 103
        Me.Label12.Text = "Calibration Comments:"
        '
        'txtWeatherComments
        '
        Me.txtWeatherComments.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtWeatherComments.Location = New System.Drawing.Point(351, 26)
        Me.txtWeatherComments.Multiline = True
        Me.txtWeatherComments.Name = "txtWeatherComments"
        Me.txtWeatherComments.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtWeatherComments.Size = New System.Drawing.Size(275, 55)
        Me.txtWeatherComments.TabIndex = 1
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(348, 7)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(256, 16)
        Me.Label18.TabIndex = 97
        Me.Label18.Text = "Wind Forecast and Comments:"
        '
        'mnuMain
        '
        Me.mnuMain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuTools})
        '
        'mnuTools
        '
        Me.mnuTools.Index = 0
        Me.mnuTools.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuClearAll, Me.mnuAddBoatDayProperty, Me.mnuDeleteBoatDayProperty, Me.mnuLoadBoatDayFromEvFile, Me.mnuLoadDailyCommentsFromFile})
        Me.mnuTools.Text = "&Tools"
        '
        'mnuClearAll
        '
        Me.mnuClearAll.Index = 0
        Me.mnuClearAll.Text = "Clear All Text Boxes..."
        '
        'mnuAddBoatDayProperty
        '
        Me.mnuAddBoatDayProperty.Index = 1
        Me.mnuAddBoatDayProperty.Text = "Add BoatDayConfig Property..."
        '
        'mnuDeleteBoatDayProperty
        '
        Me.mnuDeleteBoatDayProperty.Index = 2
        Me.mnuDeleteBoatDayProperty.Text = "Delete BoatDayConfig Property..."
        '
        'mnuLoadBoatDayFromEvFile
        '
        Me.mnuLoadBoatDayFromEvFile.Index = 3
        Me.mnuLoadBoatDayFromEvFile.Text = "Load BoatDay Properties and Config from\ev File..."
        '
        'mnuLoadDailyCommentsFromFile
        '
        Me.mnuLoadDailyCommentsFromFile.Index = 4
        Me.mnuLoadDailyCommentsFromFile.Text = "Load Daily Comments From File (COPYCOMMENTS.xyz)..."
        '
        'dlgBoatDaySettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(644, 503)
        Me.Controls.Add(Me.tbcTabControl)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Menu = Me.mnuMain
        Me.MinimizeBox = False
        Me.Name = "dlgBoatDaySettings"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "[All Boats] BoatDay - Settings"
        CType(Me.numExtraWeight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numCrewWeight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.epBoatConfig, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numCalibrationQuality, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.gpBoatDayConfig.ResumeLayout(False)
        Me.gpBoatDayConfig.PerformLayout()
        CType(Me.numConfigNum, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbcTabControl.ResumeLayout(False)
        Me.tabBoatDayConfig.ResumeLayout(False)
        Me.tabBoatDayConfig.PerformLayout()
        Me.tabComments.ResumeLayout(False)
        Me.tabComments.PerformLayout()
        Me.tabWeatherCalib.ResumeLayout(False)
        Me.tabWeatherCalib.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents lblBoatDayConfigProp0 As System.Windows.Forms.Label
    Friend WithEvents lsbBoatDayConfigProp3 As System.Windows.Forms.ListBox
    Friend WithEvents numExtraWeight As System.Windows.Forms.NumericUpDown
    Friend WithEvents lsbBoatDayConfigProp1 As System.Windows.Forms.ListBox
    Friend WithEvents btnEditLocation As System.Windows.Forms.Button
    Friend WithEvents lsbBoatDayConfigProp2 As System.Windows.Forms.ListBox
    Friend WithEvents lsbBoatDayConfigProp5 As System.Windows.Forms.ListBox
    Friend WithEvents lsbBoatDayConfigProp4 As System.Windows.Forms.ListBox
    Friend WithEvents numCrewWeight As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblConfigNum As System.Windows.Forms.Label
    Friend WithEvents epBoatConfig As System.Windows.Forms.ErrorProvider
    Friend WithEvents lsbNothing As System.Windows.Forms.ListBox
    Friend WithEvents btnNothing As System.Windows.Forms.Button
    Friend WithEvents lblNothing As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents ttToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents lblComments As System.Windows.Forms.Label
    Friend WithEvents lblBoatName As System.Windows.Forms.Label
    Friend WithEvents lblExtraWeight As System.Windows.Forms.Label
    Friend WithEvents txtBoatDayDescription As System.Windows.Forms.TextBox
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents lblCrewWeight As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboLocation As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkOther As System.Windows.Forms.CheckBox
    Friend WithEvents chkRacing As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents gpBoatDayConfig As System.Windows.Forms.GroupBox
    Friend WithEvents lsbBoatDayConfigProp0 As System.Windows.Forms.ListBox
    Friend WithEvents lsbBoatDayConfigProp6 As System.Windows.Forms.ListBox
    Friend WithEvents lsbBoatDayConfigProp7 As System.Windows.Forms.ListBox
    Friend WithEvents lblBoatDayConfigProp1 As System.Windows.Forms.Label
    Friend WithEvents lblBoatDayConfigProp2 As System.Windows.Forms.Label
    Friend WithEvents lblBoatDayConfigProp3 As System.Windows.Forms.Label
    Friend WithEvents lblBoatDayConfigProp4 As System.Windows.Forms.Label
    Friend WithEvents lblBoatDayConfigProp5 As System.Windows.Forms.Label
    Friend WithEvents lblBoatDayConfigProp6 As System.Windows.Forms.Label
    Friend WithEvents lblBoatDayConfigProp7 As System.Windows.Forms.Label
    Friend WithEvents btnBoatDayConfig_EditField7 As System.Windows.Forms.Button
    Friend WithEvents lblBoatDayConfig_NoProps As System.Windows.Forms.Label
    Friend WithEvents btnBoatDayConfig_EditField0 As System.Windows.Forms.Button
    Friend WithEvents btnBoatDayConfig_EditField6 As System.Windows.Forms.Button
    Friend WithEvents btnBoatDayConfig_EditField1 As System.Windows.Forms.Button
    Friend WithEvents btnBoatDayConfig_EditField2 As System.Windows.Forms.Button
    Friend WithEvents btnBoatDayConfig_EditField5 As System.Windows.Forms.Button
    Friend WithEvents btnBoatDayConfig_EditField3 As System.Windows.Forms.Button
    Friend WithEvents btnBoatDayConfig_EditField4 As System.Windows.Forms.Button
    Friend WithEvents ofdOpenFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents numConfigNum As System.Windows.Forms.NumericUpDown
    Friend WithEvents tbcTabControl As System.Windows.Forms.TabControl
    Friend WithEvents tabComments As System.Windows.Forms.TabPage
    Friend WithEvents txtDayComments As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents tabWeatherCalib As System.Windows.Forms.TabPage
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtElectronics As System.Windows.Forms.TextBox
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents txtWeatherForecast As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents numCalibrationQuality As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtCalibrationComments As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtWeatherComments As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents tabBoatDayConfig As System.Windows.Forms.TabPage
    Friend WithEvents mnuMain As System.Windows.Forms.MainMenu
    Friend WithEvents mnuTools As System.Windows.Forms.MenuItem
    Friend WithEvents mnuClearAll As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAddBoatDayProperty As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDeleteBoatDayProperty As System.Windows.Forms.MenuItem
    Friend WithEvents mnuLoadBoatDayFromEvFile As System.Windows.Forms.MenuItem
    Friend WithEvents txtSails As System.Windows.Forms.TextBox
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents txtPerformance As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtTechnicalProblems As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents mnuLoadDailyCommentsFromFile As System.Windows.Forms.MenuItem
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtSailsUsed As System.Windows.Forms.TextBox
    Friend WithEvents chkWinLee As System.Windows.Forms.CheckBox
    Friend WithEvents chkCoastal As System.Windows.Forms.CheckBox
    Friend WithEvents chkOffshore As System.Windows.Forms.CheckBox
    Friend WithEvents iml16 As System.Windows.Forms.ImageList
End Class
