Partial Class frmUDPtoVSpars
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me._components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUDPtoVSpars))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.chkAutoStartStartup = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtSendIP = New System.Windows.Forms.TextBox()
        Me.epErrorProvider = New System.Windows.Forms.ErrorProvider(Me._components)
        Me.tbcTabControl = New System.Windows.Forms.TabControl()
        Me.tabUDP = New System.Windows.Forms.TabPage()
        Me.chkForwardStripesDataiDataNet = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtiDataNetIP = New System.Windows.Forms.TextBox()
        Me.numiDataNetPort = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.chkForwardStripesDataDfW = New System.Windows.Forms.CheckBox()
        Me.chkRcvVSparsData = New System.Windows.Forms.CheckBox()
        Me.btnOpenLogFolder = New System.Windows.Forms.Button()
        Me.chkLogVSparsData = New System.Windows.Forms.CheckBox()
        Me.gpForwardStripesDataDfW = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtDfWIP = New System.Windows.Forms.TextBox()
        Me.numDfWPort = New System.Windows.Forms.NumericUpDown()
        Me.gpSendPerfDataToVSpars = New System.Windows.Forms.GroupBox()
        Me.rdbSendNMEA_Nothing = New System.Windows.Forms.RadioButton()
        Me.rdbSendNMEA_TRIGGERS = New System.Windows.Forms.RadioButton()
        Me.rdbSendNMEA_VSPARS = New System.Windows.Forms.RadioButton()
        Me.numSendPort = New System.Windows.Forms.NumericUpDown()
        Me.numRcvPort = New System.Windows.Forms.NumericUpDown()
        Me.tabPerfData = New System.Windows.Forms.TabPage()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.chkEnterRakeManually = New System.Windows.Forms.CheckBox()
        Me.numSailingRake = New System.Windows.Forms.NumericUpDown()
        Me.btnResetMapping = New System.Windows.Forms.Button()
        Me.btnApplyChanges = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.numData_PerfUDP = New System.Windows.Forms.NumericUpDown()
        Me.rdbData_UDP = New System.Windows.Forms.RadioButton()
        Me.rdbData_Bravo = New System.Windows.Forms.RadioButton()
        Me.rdbData_Exp = New System.Windows.Forms.RadioButton()
        Me.rdbData_None = New System.Windows.Forms.RadioButton()
        Me.rdbData_DfW = New System.Windows.Forms.RadioButton()
        Me.txtVarMapping_Exp = New System.Windows.Forms.TextBox()
        Me.txtVarMapping_Dfw = New System.Windows.Forms.TextBox()
        Me.dgVarMapping = New System.Windows.Forms.DataGridView()
        Me.tabVSparsToDfW = New System.Windows.Forms.TabPage()
        Me.txtVSparsVal10 = New System.Windows.Forms.TextBox()
        Me.txtVSparsVal9 = New System.Windows.Forms.TextBox()
        Me.txtVSparsVal8 = New System.Windows.Forms.TextBox()
        Me.txtVSparsVal7 = New System.Windows.Forms.TextBox()
        Me.txtVSparsVal6 = New System.Windows.Forms.TextBox()
        Me.txtVSparsVal5 = New System.Windows.Forms.TextBox()
        Me.txtVSparsVal4 = New System.Windows.Forms.TextBox()
        Me.txtVSparsVal3 = New System.Windows.Forms.TextBox()
        Me.txtVSparsVal2 = New System.Windows.Forms.TextBox()
        Me.txtVSparsVal1 = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cboStripeData7 = New System.Windows.Forms.ComboBox()
        Me.cboStripeData8 = New System.Windows.Forms.ComboBox()
        Me.cboStripeData9 = New System.Windows.Forms.ComboBox()
        Me.cboStripeData10 = New System.Windows.Forms.ComboBox()
        Me.cboStripeData4 = New System.Windows.Forms.ComboBox()
        Me.cboStripeData5 = New System.Windows.Forms.ComboBox()
        Me.cboStripeData6 = New System.Windows.Forms.ComboBox()
        Me.cboStripeData3 = New System.Windows.Forms.ComboBox()
        Me.cboStripeData2 = New System.Windows.Forms.ComboBox()
        Me.cboStripeData1 = New System.Windows.Forms.ComboBox()
        Me.cboStripeNum10 = New System.Windows.Forms.ComboBox()
        Me.cboStripeNum9 = New System.Windows.Forms.ComboBox()
        Me.cboStripeNum8 = New System.Windows.Forms.ComboBox()
        Me.cboStripeNum7 = New System.Windows.Forms.ComboBox()
        Me.cboStripeNum6 = New System.Windows.Forms.ComboBox()
        Me.cboStripeNum5 = New System.Windows.Forms.ComboBox()
        Me.cboStripeNum4 = New System.Windows.Forms.ComboBox()
        Me.cboStripeNum3 = New System.Windows.Forms.ComboBox()
        Me.cboStripeNum2 = New System.Windows.Forms.ComboBox()
        Me.cboStripeNum1 = New System.Windows.Forms.ComboBox()
        Me.chkStripeData10 = New System.Windows.Forms.CheckBox()
        Me.cboSailType10 = New System.Windows.Forms.ComboBox()
        Me.numJVars10 = New System.Windows.Forms.NumericUpDown()
        Me.chkStripeData9 = New System.Windows.Forms.CheckBox()
        Me.cboSailType9 = New System.Windows.Forms.ComboBox()
        Me.numJVars9 = New System.Windows.Forms.NumericUpDown()
        Me.chkStripeData8 = New System.Windows.Forms.CheckBox()
        Me.cboSailType8 = New System.Windows.Forms.ComboBox()
        Me.numJVars8 = New System.Windows.Forms.NumericUpDown()
        Me.chkStripeData7 = New System.Windows.Forms.CheckBox()
        Me.cboSailType7 = New System.Windows.Forms.ComboBox()
        Me.numJVars7 = New System.Windows.Forms.NumericUpDown()
        Me.chkStripeData6 = New System.Windows.Forms.CheckBox()
        Me.cboSailType6 = New System.Windows.Forms.ComboBox()
        Me.numJVars6 = New System.Windows.Forms.NumericUpDown()
        Me.chkStripeData5 = New System.Windows.Forms.CheckBox()
        Me.cboSailType5 = New System.Windows.Forms.ComboBox()
        Me.numJVars5 = New System.Windows.Forms.NumericUpDown()
        Me.chkStripeData4 = New System.Windows.Forms.CheckBox()
        Me.cboSailType4 = New System.Windows.Forms.ComboBox()
        Me.numJVars4 = New System.Windows.Forms.NumericUpDown()
        Me.chkStripeData3 = New System.Windows.Forms.CheckBox()
        Me.cboSailType3 = New System.Windows.Forms.ComboBox()
        Me.numJVars3 = New System.Windows.Forms.NumericUpDown()
        Me.chkStripeData2 = New System.Windows.Forms.CheckBox()
        Me.cboSailType2 = New System.Windows.Forms.ComboBox()
        Me.numJVars2 = New System.Windows.Forms.NumericUpDown()
        Me.chkStripeData1 = New System.Windows.Forms.CheckBox()
        Me.cboSailType1 = New System.Windows.Forms.ComboBox()
        Me.numJVars1 = New System.Windows.Forms.NumericUpDown()
        Me.tabVSparsToiDataNet = New System.Windows.Forms.TabPage()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.numIDN_Height10 = New System.Windows.Forms.NumericUpDown()
        Me.numIDN_Height9 = New System.Windows.Forms.NumericUpDown()
        Me.numIDN_Height8 = New System.Windows.Forms.NumericUpDown()
        Me.numIDN_Height7 = New System.Windows.Forms.NumericUpDown()
        Me.numIDN_Height6 = New System.Windows.Forms.NumericUpDown()
        Me.numIDN_Height5 = New System.Windows.Forms.NumericUpDown()
        Me.numIDN_Height4 = New System.Windows.Forms.NumericUpDown()
        Me.numIDN_Height3 = New System.Windows.Forms.NumericUpDown()
        Me.numIDN_Height2 = New System.Windows.Forms.NumericUpDown()
        Me.numIDN_Height1 = New System.Windows.Forms.NumericUpDown()
        Me.txtIDN_VSparsVal10 = New System.Windows.Forms.TextBox()
        Me.txtIDN_VSparsVal9 = New System.Windows.Forms.TextBox()
        Me.txtIDN_VSparsVal8 = New System.Windows.Forms.TextBox()
        Me.txtIDN_VSparsVal7 = New System.Windows.Forms.TextBox()
        Me.txtIDN_VSparsVal6 = New System.Windows.Forms.TextBox()
        Me.txtIDN_VSparsVal5 = New System.Windows.Forms.TextBox()
        Me.txtIDN_VSparsVal4 = New System.Windows.Forms.TextBox()
        Me.txtIDN_VSparsVal3 = New System.Windows.Forms.TextBox()
        Me.txtIDN_VSparsVal2 = New System.Windows.Forms.TextBox()
        Me.txtIDN_VSparsVal1 = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.cboIDN_StripeData7 = New System.Windows.Forms.ComboBox()
        Me.cboIDN_StripeData8 = New System.Windows.Forms.ComboBox()
        Me.cboIDN_StripeData9 = New System.Windows.Forms.ComboBox()
        Me.cboIDN_StripeData10 = New System.Windows.Forms.ComboBox()
        Me.cboIDN_StripeData4 = New System.Windows.Forms.ComboBox()
        Me.cboIDN_StripeData5 = New System.Windows.Forms.ComboBox()
        Me.cboIDN_StripeData6 = New System.Windows.Forms.ComboBox()
        Me.cboIDN_StripeData3 = New System.Windows.Forms.ComboBox()
        Me.cboIDN_StripeData2 = New System.Windows.Forms.ComboBox()
        Me.cboIDN_StripeData1 = New System.Windows.Forms.ComboBox()
        Me.cboIDN_StripeNum10 = New System.Windows.Forms.ComboBox()
        Me.cboIDN_StripeNum9 = New System.Windows.Forms.ComboBox()
        Me.cboIDN_StripeNum8 = New System.Windows.Forms.ComboBox()
        Me.cboIDN_StripeNum7 = New System.Windows.Forms.ComboBox()
        Me.cboIDN_StripeNum6 = New System.Windows.Forms.ComboBox()
        Me.cboIDN_StripeNum5 = New System.Windows.Forms.ComboBox()
        Me.cboIDN_StripeNum4 = New System.Windows.Forms.ComboBox()
        Me.cboIDN_StripeNum3 = New System.Windows.Forms.ComboBox()
        Me.cboIDN_StripeNum2 = New System.Windows.Forms.ComboBox()
        Me.cboIDN_StripeNum1 = New System.Windows.Forms.ComboBox()
        Me.chkIDN_StripeData10 = New System.Windows.Forms.CheckBox()
        Me.cboIDN_SailType10 = New System.Windows.Forms.ComboBox()
        Me.chkIDN_StripeData9 = New System.Windows.Forms.CheckBox()
        Me.cboIDN_SailType9 = New System.Windows.Forms.ComboBox()
        Me.chkIDN_StripeData8 = New System.Windows.Forms.CheckBox()
        Me.cboIDN_SailType8 = New System.Windows.Forms.ComboBox()
        Me.chkIDN_StripeData7 = New System.Windows.Forms.CheckBox()
        Me.cboIDN_SailType7 = New System.Windows.Forms.ComboBox()
        Me.chkIDN_StripeData6 = New System.Windows.Forms.CheckBox()
        Me.cboIDN_SailType6 = New System.Windows.Forms.ComboBox()
        Me.chkIDN_StripeData5 = New System.Windows.Forms.CheckBox()
        Me.cboIDN_SailType5 = New System.Windows.Forms.ComboBox()
        Me.chkIDN_StripeData4 = New System.Windows.Forms.CheckBox()
        Me.cboIDN_SailType4 = New System.Windows.Forms.ComboBox()
        Me.chkIDN_StripeData3 = New System.Windows.Forms.CheckBox()
        Me.cboIDN_SailType3 = New System.Windows.Forms.ComboBox()
        Me.chkIDN_StripeData2 = New System.Windows.Forms.CheckBox()
        Me.cboIDN_SailType2 = New System.Windows.Forms.ComboBox()
        Me.chkIDN_StripeData1 = New System.Windows.Forms.CheckBox()
        Me.cboIDN_SailType1 = New System.Windows.Forms.ComboBox()
        Me.tabAutoTrigger = New System.Windows.Forms.TabPage()
        Me.chkAutoTriggerEnabled = New System.Windows.Forms.CheckBox()
        Me.gpAutoTrigger = New System.Windows.Forms.GroupBox()
        Me.numAT_GoldenMomentsCounter = New System.Windows.Forms.NumericUpDown()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.chkAT_EnableGoldenMoments = New System.Windows.Forms.CheckBox()
        Me.chkAT_GenericSailNames = New System.Windows.Forms.CheckBox()
        Me.numAT_MaxBsp = New System.Windows.Forms.NumericUpDown()
        Me.numAT_MaxHeel = New System.Windows.Forms.NumericUpDown()
        Me.numAT_MinBsp = New System.Windows.Forms.NumericUpDown()
        Me.numAT_MinHeel = New System.Windows.Forms.NumericUpDown()
        Me.numAT_MaxAwa = New System.Windows.Forms.NumericUpDown()
        Me.numAT_MinAwa = New System.Windows.Forms.NumericUpDown()
        Me.txtAT_Jib = New System.Windows.Forms.TextBox()
        Me.txtAT_Mainsail = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.btnStopStream = New System.Windows.Forms.Button()
        Me.btnStartStream = New System.Windows.Forms.Button()
        Me.btnShowHideMessage = New System.Windows.Forms.Button()
        Me.ttToolTip = New System.Windows.Forms.ToolTip(Me._components)
        Me.btnClose = New System.Windows.Forms.Button()
        Me.tmrSendStream = New System.Windows.Forms.Timer(Me._components)
        Me.txtMessage = New System.Windows.Forms.TextBox()
        Me.chkFreeze = New System.Windows.Forms.CheckBox()
        Me.tmrAutoTrigger = New System.Windows.Forms.Timer(Me._components)
        CType(Me.epErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbcTabControl.SuspendLayout()
        Me.tabUDP.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.numiDataNetPort, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gpForwardStripesDataDfW.SuspendLayout()
        CType(Me.numDfWPort, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gpSendPerfDataToVSpars.SuspendLayout()
        CType(Me.numSendPort, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numRcvPort, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPerfData.SuspendLayout()
        CType(Me.numSailingRake, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.numData_PerfUDP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgVarMapping, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabVSparsToDfW.SuspendLayout()
        CType(Me.numJVars10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numJVars9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numJVars8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numJVars7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numJVars6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numJVars5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numJVars4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numJVars3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numJVars2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numJVars1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabVSparsToiDataNet.SuspendLayout()
        CType(Me.numIDN_Height10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numIDN_Height9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numIDN_Height8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numIDN_Height7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numIDN_Height6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numIDN_Height5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numIDN_Height4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numIDN_Height3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numIDN_Height2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numIDN_Height1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabAutoTrigger.SuspendLayout()
        Me.gpAutoTrigger.SuspendLayout()
        CType(Me.numAT_GoldenMomentsCounter, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numAT_MaxBsp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numAT_MaxHeel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numAT_MinBsp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numAT_MinHeel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numAT_MaxAwa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numAT_MinAwa, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkAutoStartStartup
        '
        Me.chkAutoStartStartup.AutoSize = True
        Me.chkAutoStartStartup.Location = New System.Drawing.Point(5, 5)
        Me.chkAutoStartStartup.Name = "chkAutoStartStartup"
        Me.chkAutoStartStartup.Size = New System.Drawing.Size(118, 17)
        Me.chkAutoStartStartup.TabIndex = 6
        Me.chkAutoStartStartup.Text = "Start Automatically"
        Me.chkAutoStartStartup.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(185, 95)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(55, 13)
        Me.Label2.TabIndex = 26
        Me.Label2.Text = "Dest. Port"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(11, 95)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(57, 13)
        Me.Label1.TabIndex = 24
        Me.Label1.Text = "Dest I.P.A."
        '
        'txtSendIP
        '
        Me.txtSendIP.Location = New System.Drawing.Point(75, 92)
        Me.txtSendIP.Name = "txtSendIP"
        Me.txtSendIP.Size = New System.Drawing.Size(104, 20)
        Me.txtSendIP.TabIndex = 0
        Me.txtSendIP.Text = "127.0.0.1"
        Me.txtSendIP.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'epErrorProvider
        '
        Me.epErrorProvider.ContainerControl = Me
        '
        'tbcTabControl
        '
        Me.tbcTabControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.tbcTabControl.Controls.Add(Me.tabUDP)
        Me.tbcTabControl.Controls.Add(Me.tabPerfData)
        Me.tbcTabControl.Controls.Add(Me.tabVSparsToDfW)
        Me.tbcTabControl.Controls.Add(Me.tabVSparsToiDataNet)
        Me.tbcTabControl.Controls.Add(Me.tabAutoTrigger)
        Me.tbcTabControl.Location = New System.Drawing.Point(1, 29)
        Me.tbcTabControl.Name = "tbcTabControl"
        Me.tbcTabControl.SelectedIndex = 0
        Me.tbcTabControl.Size = New System.Drawing.Size(434, 366)
        Me.tbcTabControl.TabIndex = 2
        '
        'tabUDP
        '
        Me.tabUDP.Controls.Add(Me.chkForwardStripesDataiDataNet)
        Me.tabUDP.Controls.Add(Me.GroupBox2)
        Me.tabUDP.Controls.Add(Me.Label4)
        Me.tabUDP.Controls.Add(Me.chkForwardStripesDataDfW)
        Me.tabUDP.Controls.Add(Me.chkRcvVSparsData)
        Me.tabUDP.Controls.Add(Me.btnOpenLogFolder)
        Me.tabUDP.Controls.Add(Me.chkLogVSparsData)
        Me.tabUDP.Controls.Add(Me.gpForwardStripesDataDfW)
        Me.tabUDP.Controls.Add(Me.gpSendPerfDataToVSpars)
        Me.tabUDP.Controls.Add(Me.numRcvPort)
        Me.tabUDP.Location = New System.Drawing.Point(4, 22)
        Me.tabUDP.Name = "tabUDP"
        Me.tabUDP.Padding = New System.Windows.Forms.Padding(3)
        Me.tabUDP.Size = New System.Drawing.Size(426, 340)
        Me.tabUDP.TabIndex = 0
        Me.tabUDP.Text = "UDP Forwarding"
        Me.tabUDP.UseVisualStyleBackColor = True
        '
        'chkForwardStripesDataiDataNet
        '
        Me.chkForwardStripesDataiDataNet.AutoSize = True
        Me.chkForwardStripesDataiDataNet.Location = New System.Drawing.Point(20, 217)
        Me.chkForwardStripesDataiDataNet.Name = "chkForwardStripesDataiDataNet"
        Me.chkForwardStripesDataiDataNet.Size = New System.Drawing.Size(182, 17)
        Me.chkForwardStripesDataiDataNet.TabIndex = 47
        Me.chkForwardStripesDataiDataNet.Text = "Forward Stripes Data to iDataNet"
        Me.chkForwardStripesDataiDataNet.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label15)
        Me.GroupBox2.Controls.Add(Me.Label16)
        Me.GroupBox2.Controls.Add(Me.txtiDataNetIP)
        Me.GroupBox2.Controls.Add(Me.numiDataNetPort)
        Me.GroupBox2.Location = New System.Drawing.Point(3, 220)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(327, 48)
        Me.GroupBox2.TabIndex = 48
        Me.GroupBox2.TabStop = False
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(12, 18)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(65, 13)
        Me.Label15.TabIndex = 43
        Me.Label15.Text = "Destination"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(193, 18)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(29, 13)
        Me.Label16.TabIndex = 44
        Me.Label16.Text = "Port:"
        '
        'txtiDataNetIP
        '
        Me.txtiDataNetIP.Location = New System.Drawing.Point(83, 15)
        Me.txtiDataNetIP.Name = "txtiDataNetIP"
        Me.txtiDataNetIP.Size = New System.Drawing.Size(104, 20)
        Me.txtiDataNetIP.TabIndex = 42
        Me.txtiDataNetIP.Text = "127.0.0.1"
        Me.txtiDataNetIP.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'numiDataNetPort
        '
        Me.numiDataNetPort.Location = New System.Drawing.Point(228, 16)
        Me.numiDataNetPort.Maximum = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.numiDataNetPort.Name = "numiDataNetPort"
        Me.numiDataNetPort.Size = New System.Drawing.Size(72, 20)
        Me.numiDataNetPort.TabIndex = 45
        Me.numiDataNetPort.Value = New Decimal(New Integer() {6001, 0, 0, 0})
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(190, 136)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(29, 13)
        Me.Label4.TabIndex = 46
        Me.Label4.Text = "Port:"
        '
        'chkForwardStripesDataDfW
        '
        Me.chkForwardStripesDataDfW.AutoSize = True
        Me.chkForwardStripesDataDfW.Location = New System.Drawing.Point(22, 160)
        Me.chkForwardStripesDataDfW.Name = "chkForwardStripesDataDfW"
        Me.chkForwardStripesDataDfW.Size = New System.Drawing.Size(162, 17)
        Me.chkForwardStripesDataDfW.TabIndex = 41
        Me.chkForwardStripesDataDfW.Text = "Forward Stripes Data to DfW"
        Me.chkForwardStripesDataDfW.UseVisualStyleBackColor = True
        '
        'chkRcvVSparsData
        '
        Me.chkRcvVSparsData.AutoSize = True
        Me.chkRcvVSparsData.Location = New System.Drawing.Point(5, 135)
        Me.chkRcvVSparsData.Name = "chkRcvVSparsData"
        Me.chkRcvVSparsData.Size = New System.Drawing.Size(186, 17)
        Me.chkRcvVSparsData.TabIndex = 44
        Me.chkRcvVSparsData.Text = "Receive External Perf/Nav Data"
        Me.chkRcvVSparsData.UseVisualStyleBackColor = True
        '
        'btnOpenLogFolder
        '
        Me.btnOpenLogFolder.Image = CType(resources.GetObject("btnOpenLogFolder.Image"), System.Drawing.Image)
        Me.btnOpenLogFolder.Location = New System.Drawing.Point(179, 274)
        Me.btnOpenLogFolder.Name = "btnOpenLogFolder"
        Me.btnOpenLogFolder.Size = New System.Drawing.Size(116, 27)
        Me.btnOpenLogFolder.TabIndex = 38
        Me.btnOpenLogFolder.Text = "Open Log Folder"
        Me.btnOpenLogFolder.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOpenLogFolder.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnOpenLogFolder.UseVisualStyleBackColor = True
        '
        'chkLogVSparsData
        '
        Me.chkLogVSparsData.AutoSize = True
        Me.chkLogVSparsData.Location = New System.Drawing.Point(7, 280)
        Me.chkLogVSparsData.Name = "chkLogVSparsData"
        Me.chkLogVSparsData.Size = New System.Drawing.Size(166, 17)
        Me.chkLogVSparsData.TabIndex = 37
        Me.chkLogVSparsData.Text = "Log Received VSpars Data"
        Me.chkLogVSparsData.UseVisualStyleBackColor = True
        '
        'gpForwardStripesDataDfW
        '
        Me.gpForwardStripesDataDfW.Controls.Add(Me.Label5)
        Me.gpForwardStripesDataDfW.Controls.Add(Me.Label6)
        Me.gpForwardStripesDataDfW.Controls.Add(Me.txtDfWIP)
        Me.gpForwardStripesDataDfW.Controls.Add(Me.numDfWPort)
        Me.gpForwardStripesDataDfW.Location = New System.Drawing.Point(5, 163)
        Me.gpForwardStripesDataDfW.Name = "gpForwardStripesDataDfW"
        Me.gpForwardStripesDataDfW.Size = New System.Drawing.Size(327, 48)
        Me.gpForwardStripesDataDfW.TabIndex = 43
        Me.gpForwardStripesDataDfW.TabStop = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(30, 21)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(45, 13)
        Me.Label5.TabIndex = 43
        Me.Label5.Text = "DfW IP:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(191, 18)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(29, 13)
        Me.Label6.TabIndex = 44
        Me.Label6.Text = "Port:"
        '
        'txtDfWIP
        '
        Me.txtDfWIP.Location = New System.Drawing.Point(81, 18)
        Me.txtDfWIP.Name = "txtDfWIP"
        Me.txtDfWIP.Size = New System.Drawing.Size(104, 20)
        Me.txtDfWIP.TabIndex = 42
        Me.txtDfWIP.Text = "127.0.0.1"
        Me.txtDfWIP.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'numDfWPort
        '
        Me.numDfWPort.Location = New System.Drawing.Point(226, 16)
        Me.numDfWPort.Maximum = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.numDfWPort.Name = "numDfWPort"
        Me.numDfWPort.Size = New System.Drawing.Size(72, 20)
        Me.numDfWPort.TabIndex = 45
        Me.numDfWPort.Value = New Decimal(New Integer() {4003, 0, 0, 0})
        '
        'gpSendPerfDataToVSpars
        '
        Me.gpSendPerfDataToVSpars.Controls.Add(Me.rdbSendNMEA_Nothing)
        Me.gpSendPerfDataToVSpars.Controls.Add(Me.rdbSendNMEA_TRIGGERS)
        Me.gpSendPerfDataToVSpars.Controls.Add(Me.rdbSendNMEA_VSPARS)
        Me.gpSendPerfDataToVSpars.Controls.Add(Me.Label1)
        Me.gpSendPerfDataToVSpars.Controls.Add(Me.Label2)
        Me.gpSendPerfDataToVSpars.Controls.Add(Me.txtSendIP)
        Me.gpSendPerfDataToVSpars.Controls.Add(Me.numSendPort)
        Me.gpSendPerfDataToVSpars.Location = New System.Drawing.Point(7, 6)
        Me.gpSendPerfDataToVSpars.Name = "gpSendPerfDataToVSpars"
        Me.gpSendPerfDataToVSpars.Size = New System.Drawing.Size(329, 122)
        Me.gpSendPerfDataToVSpars.TabIndex = 42
        Me.gpSendPerfDataToVSpars.TabStop = False
        Me.gpSendPerfDataToVSpars.Text = "Send NMEA/UDP Data to"
        '
        'rdbSendNMEA_Nothing
        '
        Me.rdbSendNMEA_Nothing.AutoSize = True
        Me.rdbSendNMEA_Nothing.Location = New System.Drawing.Point(19, 17)
        Me.rdbSendNMEA_Nothing.Name = "rdbSendNMEA_Nothing"
        Me.rdbSendNMEA_Nothing.Size = New System.Drawing.Size(62, 17)
        Me.rdbSendNMEA_Nothing.TabIndex = 51
        Me.rdbSendNMEA_Nothing.Text = "Nothing"
        Me.rdbSendNMEA_Nothing.UseVisualStyleBackColor = True
        '
        'rdbSendNMEA_TRIGGERS
        '
        Me.rdbSendNMEA_TRIGGERS.AutoSize = True
        Me.rdbSendNMEA_TRIGGERS.Checked = True
        Me.rdbSendNMEA_TRIGGERS.Location = New System.Drawing.Point(19, 40)
        Me.rdbSendNMEA_TRIGGERS.Name = "rdbSendNMEA_TRIGGERS"
        Me.rdbSendNMEA_TRIGGERS.Size = New System.Drawing.Size(249, 17)
        Me.rdbSendNMEA_TRIGGERS.TabIndex = 50
        Me.rdbSendNMEA_TRIGGERS.TabStop = True
        Me.rdbSendNMEA_TRIGGERS.Text = "Select Groups (xdr/xhtm NMEA, UDP: golden, )"
        Me.rdbSendNMEA_TRIGGERS.UseVisualStyleBackColor = True
        '
        'rdbSendNMEA_VSPARS
        '
        Me.rdbSendNMEA_VSPARS.AutoSize = True
        Me.rdbSendNMEA_VSPARS.Location = New System.Drawing.Point(19, 63)
        Me.rdbSendNMEA_VSPARS.Name = "rdbSendNMEA_VSPARS"
        Me.rdbSendNMEA_VSPARS.Size = New System.Drawing.Size(239, 17)
        Me.rdbSendNMEA_VSPARS.TabIndex = 49
        Me.rdbSendNMEA_VSPARS.Text = "Selected Regattastream (OA data streams)"
        Me.rdbSendNMEA_VSPARS.UseVisualStyleBackColor = True
        '
        'numSendPort
        '
        Me.numSendPort.Location = New System.Drawing.Point(247, 92)
        Me.numSendPort.Maximum = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.numSendPort.Name = "numSendPort"
        Me.numSendPort.Size = New System.Drawing.Size(72, 20)
        Me.numSendPort.TabIndex = 39
        Me.numSendPort.Value = New Decimal(New Integer() {5687, 0, 0, 0})
        '
        'numRcvPort
        '
        Me.numRcvPort.Location = New System.Drawing.Point(225, 134)
        Me.numRcvPort.Maximum = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.numRcvPort.Name = "numRcvPort"
        Me.numRcvPort.Size = New System.Drawing.Size(72, 20)
        Me.numRcvPort.TabIndex = 40
        Me.numRcvPort.Value = New Decimal(New Integer() {4001, 0, 0, 0})
        '
        'tabPerfData
        '
        Me.tabPerfData.Controls.Add(Me.Label11)
        Me.tabPerfData.Controls.Add(Me.chkEnterRakeManually)
        Me.tabPerfData.Controls.Add(Me.numSailingRake)
        Me.tabPerfData.Controls.Add(Me.btnResetMapping)
        Me.tabPerfData.Controls.Add(Me.btnApplyChanges)
        Me.tabPerfData.Controls.Add(Me.GroupBox1)
        Me.tabPerfData.Controls.Add(Me.txtVarMapping_Exp)
        Me.tabPerfData.Controls.Add(Me.txtVarMapping_Dfw)
        Me.tabPerfData.Controls.Add(Me.dgVarMapping)
        Me.tabPerfData.Location = New System.Drawing.Point(4, 22)
        Me.tabPerfData.Name = "tabPerfData"
        Me.tabPerfData.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPerfData.Size = New System.Drawing.Size(426, 340)
        Me.tabPerfData.TabIndex = 1
        Me.tabPerfData.Text = "VSPARS Data"
        Me.tabPerfData.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(234, 205)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(108, 13)
        Me.Label11.TabIndex = 102
        Me.Label11.Text = "Enter Rake Manually"
        '
        'chkEnterRakeManually
        '
        Me.chkEnterRakeManually.AutoSize = True
        Me.chkEnterRakeManually.Checked = True
        Me.chkEnterRakeManually.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkEnterRakeManually.Location = New System.Drawing.Point(213, 204)
        Me.chkEnterRakeManually.Name = "chkEnterRakeManually"
        Me.chkEnterRakeManually.Size = New System.Drawing.Size(15, 14)
        Me.chkEnterRakeManually.TabIndex = 38
        Me.chkEnterRakeManually.UseVisualStyleBackColor = True
        '
        'numSailingRake
        '
        Me.numSailingRake.DecimalPlaces = 1
        Me.numSailingRake.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numSailingRake.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numSailingRake.Location = New System.Drawing.Point(213, 229)
        Me.numSailingRake.Maximum = New Decimal(New Integer() {360, 0, 0, 0})
        Me.numSailingRake.Minimum = New Decimal(New Integer() {360, 0, 0, -2147483648})
        Me.numSailingRake.Name = "numSailingRake"
        Me.numSailingRake.Size = New System.Drawing.Size(72, 29)
        Me.numSailingRake.TabIndex = 37
        Me.numSailingRake.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnResetMapping
        '
        Me.btnResetMapping.Location = New System.Drawing.Point(210, 298)
        Me.btnResetMapping.Name = "btnResetMapping"
        Me.btnResetMapping.Size = New System.Drawing.Size(75, 23)
        Me.btnResetMapping.TabIndex = 36
        Me.btnResetMapping.Text = "Reset"
        Me.ttToolTip.SetToolTip(Me.btnResetMapping, "Reset User Changes, go back to definitions from the .config folder")
        Me.btnResetMapping.UseVisualStyleBackColor = True
        '
        'btnApplyChanges
        '
        Me.btnApplyChanges.Location = New System.Drawing.Point(210, 269)
        Me.btnApplyChanges.Name = "btnApplyChanges"
        Me.btnApplyChanges.Size = New System.Drawing.Size(75, 23)
        Me.btnApplyChanges.TabIndex = 34
        Me.btnApplyChanges.Text = "Apply"
        Me.ttToolTip.SetToolTip(Me.btnApplyChanges, "Save Changes to VSPARS Data Variable Definitions")
        Me.btnApplyChanges.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.numData_PerfUDP)
        Me.GroupBox1.Controls.Add(Me.rdbData_UDP)
        Me.GroupBox1.Controls.Add(Me.rdbData_Bravo)
        Me.GroupBox1.Controls.Add(Me.rdbData_Exp)
        Me.GroupBox1.Controls.Add(Me.rdbData_None)
        Me.GroupBox1.Controls.Add(Me.rdbData_DfW)
        Me.GroupBox1.Location = New System.Drawing.Point(205, 17)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(140, 181)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Enable as Data Source"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(30, 145)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(26, 13)
        Me.Label3.TabIndex = 42
        Me.Label3.Text = "Port"
        '
        'numData_PerfUDP
        '
        Me.numData_PerfUDP.Location = New System.Drawing.Point(62, 143)
        Me.numData_PerfUDP.Maximum = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.numData_PerfUDP.Name = "numData_PerfUDP"
        Me.numData_PerfUDP.Size = New System.Drawing.Size(60, 20)
        Me.numData_PerfUDP.TabIndex = 41
        Me.numData_PerfUDP.Value = New Decimal(New Integer() {4002, 0, 0, 0})
        '
        'rdbData_UDP
        '
        Me.rdbData_UDP.AutoSize = True
        Me.rdbData_UDP.Location = New System.Drawing.Point(19, 120)
        Me.rdbData_UDP.Name = "rdbData_UDP"
        Me.rdbData_UDP.Size = New System.Drawing.Size(102, 17)
        Me.rdbData_UDP.TabIndex = 3
        Me.rdbData_UDP.Text = "VSPARS UDP"
        Me.ttToolTip.SetToolTip(Me.rdbData_UDP, "Use External Performance and Latency Data Sources (Port: 789755002)")
        Me.rdbData_UDP.UseVisualStyleBackColor = True
        '
        'rdbData_Bravo
        '
        Me.rdbData_Bravo.AutoSize = True
        Me.rdbData_Bravo.Location = New System.Drawing.Point(19, 94)
        Me.rdbData_Bravo.Name = "rdbData_Bravo"
        Me.rdbData_Bravo.Size = New System.Drawing.Size(53, 17)
        Me.rdbData_Bravo.TabIndex = 2
        Me.rdbData_Bravo.Text = "Bravo"
        Me.rdbData_Bravo.UseVisualStyleBackColor = True
        '
        'rdbData_Exp
        '
        Me.rdbData_Exp.AutoSize = True
        Me.rdbData_Exp.Location = New System.Drawing.Point(19, 69)
        Me.rdbData_Exp.Name = "rdbData_Exp"
        Me.rdbData_Exp.Size = New System.Drawing.Size(74, 17)
        Me.rdbData_Exp.TabIndex = 2
        Me.rdbData_Exp.Text = "Regatta 4"
        Me.rdbData_Exp.UseVisualStyleBackColor = True
        '
        'rdbData_None
        '
        Me.rdbData_None.AutoSize = True
        Me.rdbData_None.Checked = True
        Me.rdbData_None.Location = New System.Drawing.Point(19, 19)
        Me.rdbData_None.Name = "rdbData_None"
        Me.rdbData_None.Size = New System.Drawing.Size(51, 17)
        Me.rdbData_None.TabIndex = 1
        Me.rdbData_None.TabStop = True
        Me.rdbData_None.Text = "None"
        Me.rdbData_None.UseVisualStyleBackColor = True
        '
        'rdbData_DfW
        '
        Me.rdbData_DfW.AutoSize = True
        Me.rdbData_DfW.Location = New System.Drawing.Point(19, 44)
        Me.rdbData_DfW.Name = "rdbData_DfW"
        Me.rdbData_DfW.Size = New System.Drawing.Size(71, 17)
        Me.rdbData_DfW.TabIndex = 1
        Me.rdbData_DfW.Text = "VSPARS"
        Me.rdbData_DfW.UseVisualStyleBackColor = True
        '
        'txtVarMapping_Exp
        '
        Me.txtVarMapping_Exp.Location = New System.Drawing.Point(44, 179)
        Me.txtVarMapping_Exp.Name = "txtVarMapping_Exp"
        Me.txtVarMapping_Exp.Size = New System.Drawing.Size(100, 20)
        Me.txtVarMapping_Exp.TabIndex = 2
        Me.txtVarMapping_Exp.Visible = False
        '
        'txtVarMapping_Dfw
        '
        Me.txtVarMapping_Dfw.Location = New System.Drawing.Point(71, 193)
        Me.txtVarMapping_Dfw.Name = "txtVarMapping_Dfw"
        Me.txtVarMapping_Dfw.Size = New System.Drawing.Size(100, 20)
        Me.txtVarMapping_Dfw.TabIndex = 1
        Me.txtVarMapping_Dfw.Visible = False
        '
        'dgVarMapping
        '
        Me.dgVarMapping.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgVarMapping.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgVarMapping.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgVarMapping.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgVarMapping.Location = New System.Drawing.Point(17, 17)
        Me.dgVarMapping.Name = "dgVarMapping"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgVarMapping.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.dgVarMapping.Size = New System.Drawing.Size(182, 312)
        Me.dgVarMapping.TabIndex = 32
        '
        'tabVSparsToDfW
        '
        Me.tabVSparsToDfW.Controls.Add(Me.txtVSparsVal10)
        Me.tabVSparsToDfW.Controls.Add(Me.txtVSparsVal9)
        Me.tabVSparsToDfW.Controls.Add(Me.txtVSparsVal8)
        Me.tabVSparsToDfW.Controls.Add(Me.txtVSparsVal7)
        Me.tabVSparsToDfW.Controls.Add(Me.txtVSparsVal6)
        Me.tabVSparsToDfW.Controls.Add(Me.txtVSparsVal5)
        Me.tabVSparsToDfW.Controls.Add(Me.txtVSparsVal4)
        Me.tabVSparsToDfW.Controls.Add(Me.txtVSparsVal3)
        Me.tabVSparsToDfW.Controls.Add(Me.txtVSparsVal2)
        Me.tabVSparsToDfW.Controls.Add(Me.txtVSparsVal1)
        Me.tabVSparsToDfW.Controls.Add(Me.Label10)
        Me.tabVSparsToDfW.Controls.Add(Me.Label9)
        Me.tabVSparsToDfW.Controls.Add(Me.Label8)
        Me.tabVSparsToDfW.Controls.Add(Me.Label7)
        Me.tabVSparsToDfW.Controls.Add(Me.cboStripeData7)
        Me.tabVSparsToDfW.Controls.Add(Me.cboStripeData8)
        Me.tabVSparsToDfW.Controls.Add(Me.cboStripeData9)
        Me.tabVSparsToDfW.Controls.Add(Me.cboStripeData10)
        Me.tabVSparsToDfW.Controls.Add(Me.cboStripeData4)
        Me.tabVSparsToDfW.Controls.Add(Me.cboStripeData5)
        Me.tabVSparsToDfW.Controls.Add(Me.cboStripeData6)
        Me.tabVSparsToDfW.Controls.Add(Me.cboStripeData3)
        Me.tabVSparsToDfW.Controls.Add(Me.cboStripeData2)
        Me.tabVSparsToDfW.Controls.Add(Me.cboStripeData1)
        Me.tabVSparsToDfW.Controls.Add(Me.cboStripeNum10)
        Me.tabVSparsToDfW.Controls.Add(Me.cboStripeNum9)
        Me.tabVSparsToDfW.Controls.Add(Me.cboStripeNum8)
        Me.tabVSparsToDfW.Controls.Add(Me.cboStripeNum7)
        Me.tabVSparsToDfW.Controls.Add(Me.cboStripeNum6)
        Me.tabVSparsToDfW.Controls.Add(Me.cboStripeNum5)
        Me.tabVSparsToDfW.Controls.Add(Me.cboStripeNum4)
        Me.tabVSparsToDfW.Controls.Add(Me.cboStripeNum3)
        Me.tabVSparsToDfW.Controls.Add(Me.cboStripeNum2)
        Me.tabVSparsToDfW.Controls.Add(Me.cboStripeNum1)
        Me.tabVSparsToDfW.Controls.Add(Me.chkStripeData10)
        Me.tabVSparsToDfW.Controls.Add(Me.cboSailType10)
        Me.tabVSparsToDfW.Controls.Add(Me.numJVars10)
        Me.tabVSparsToDfW.Controls.Add(Me.chkStripeData9)
        Me.tabVSparsToDfW.Controls.Add(Me.cboSailType9)
        Me.tabVSparsToDfW.Controls.Add(Me.numJVars9)
        Me.tabVSparsToDfW.Controls.Add(Me.chkStripeData8)
        Me.tabVSparsToDfW.Controls.Add(Me.cboSailType8)
        Me.tabVSparsToDfW.Controls.Add(Me.numJVars8)
        Me.tabVSparsToDfW.Controls.Add(Me.chkStripeData7)
        Me.tabVSparsToDfW.Controls.Add(Me.cboSailType7)
        Me.tabVSparsToDfW.Controls.Add(Me.numJVars7)
        Me.tabVSparsToDfW.Controls.Add(Me.chkStripeData6)
        Me.tabVSparsToDfW.Controls.Add(Me.cboSailType6)
        Me.tabVSparsToDfW.Controls.Add(Me.numJVars6)
        Me.tabVSparsToDfW.Controls.Add(Me.chkStripeData5)
        Me.tabVSparsToDfW.Controls.Add(Me.cboSailType5)
        Me.tabVSparsToDfW.Controls.Add(Me.numJVars5)
        Me.tabVSparsToDfW.Controls.Add(Me.chkStripeData4)
        Me.tabVSparsToDfW.Controls.Add(Me.cboSailType4)
        Me.tabVSparsToDfW.Controls.Add(Me.numJVars4)
        Me.tabVSparsToDfW.Controls.Add(Me.chkStripeData3)
        Me.tabVSparsToDfW.Controls.Add(Me.cboSailType3)
        Me.tabVSparsToDfW.Controls.Add(Me.numJVars3)
        Me.tabVSparsToDfW.Controls.Add(Me.chkStripeData2)
        Me.tabVSparsToDfW.Controls.Add(Me.cboSailType2)
        Me.tabVSparsToDfW.Controls.Add(Me.numJVars2)
        Me.tabVSparsToDfW.Controls.Add(Me.chkStripeData1)
        Me.tabVSparsToDfW.Controls.Add(Me.cboSailType1)
        Me.tabVSparsToDfW.Controls.Add(Me.numJVars1)
        Me.tabVSparsToDfW.Location = New System.Drawing.Point(4, 22)
        Me.tabVSparsToDfW.Name = "tabVSparsToDfW"
        Me.tabVSparsToDfW.Padding = New System.Windows.Forms.Padding(3)
        Me.tabVSparsToDfW.Size = New System.Drawing.Size(426, 340)
        Me.tabVSparsToDfW.TabIndex = 2
        Me.tabVSparsToDfW.Text = "VSPARS ==> DfW"
        Me.tabVSparsToDfW.UseVisualStyleBackColor = True
        '
        'txtVSparsVal10
        '
        Me.txtVSparsVal10.Location = New System.Drawing.Point(273, 270)
        Me.txtVSparsVal10.Name = "txtVSparsVal10"
        Me.txtVSparsVal10.ReadOnly = True
        Me.txtVSparsVal10.Size = New System.Drawing.Size(72, 20)
        Me.txtVSparsVal10.TabIndex = 113
        Me.txtVSparsVal10.Text = "?"
        Me.txtVSparsVal10.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtVSparsVal9
        '
        Me.txtVSparsVal9.Location = New System.Drawing.Point(272, 244)
        Me.txtVSparsVal9.Name = "txtVSparsVal9"
        Me.txtVSparsVal9.ReadOnly = True
        Me.txtVSparsVal9.Size = New System.Drawing.Size(72, 20)
        Me.txtVSparsVal9.TabIndex = 112
        Me.txtVSparsVal9.Text = "?"
        Me.txtVSparsVal9.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtVSparsVal8
        '
        Me.txtVSparsVal8.Location = New System.Drawing.Point(272, 217)
        Me.txtVSparsVal8.Name = "txtVSparsVal8"
        Me.txtVSparsVal8.ReadOnly = True
        Me.txtVSparsVal8.Size = New System.Drawing.Size(72, 20)
        Me.txtVSparsVal8.TabIndex = 111
        Me.txtVSparsVal8.Text = "?"
        Me.txtVSparsVal8.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtVSparsVal7
        '
        Me.txtVSparsVal7.Location = New System.Drawing.Point(272, 191)
        Me.txtVSparsVal7.Name = "txtVSparsVal7"
        Me.txtVSparsVal7.ReadOnly = True
        Me.txtVSparsVal7.Size = New System.Drawing.Size(72, 20)
        Me.txtVSparsVal7.TabIndex = 110
        Me.txtVSparsVal7.Text = "?"
        Me.txtVSparsVal7.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtVSparsVal6
        '
        Me.txtVSparsVal6.Location = New System.Drawing.Point(273, 162)
        Me.txtVSparsVal6.Name = "txtVSparsVal6"
        Me.txtVSparsVal6.ReadOnly = True
        Me.txtVSparsVal6.Size = New System.Drawing.Size(72, 20)
        Me.txtVSparsVal6.TabIndex = 109
        Me.txtVSparsVal6.Text = "?"
        Me.txtVSparsVal6.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtVSparsVal5
        '
        Me.txtVSparsVal5.Location = New System.Drawing.Point(272, 135)
        Me.txtVSparsVal5.Name = "txtVSparsVal5"
        Me.txtVSparsVal5.ReadOnly = True
        Me.txtVSparsVal5.Size = New System.Drawing.Size(72, 20)
        Me.txtVSparsVal5.TabIndex = 108
        Me.txtVSparsVal5.Text = "?"
        Me.txtVSparsVal5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtVSparsVal4
        '
        Me.txtVSparsVal4.Location = New System.Drawing.Point(272, 107)
        Me.txtVSparsVal4.Name = "txtVSparsVal4"
        Me.txtVSparsVal4.ReadOnly = True
        Me.txtVSparsVal4.Size = New System.Drawing.Size(72, 20)
        Me.txtVSparsVal4.TabIndex = 107
        Me.txtVSparsVal4.Text = "?"
        Me.txtVSparsVal4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtVSparsVal3
        '
        Me.txtVSparsVal3.Location = New System.Drawing.Point(272, 82)
        Me.txtVSparsVal3.Name = "txtVSparsVal3"
        Me.txtVSparsVal3.ReadOnly = True
        Me.txtVSparsVal3.Size = New System.Drawing.Size(72, 20)
        Me.txtVSparsVal3.TabIndex = 106
        Me.txtVSparsVal3.Text = "?"
        Me.txtVSparsVal3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtVSparsVal2
        '
        Me.txtVSparsVal2.Location = New System.Drawing.Point(273, 54)
        Me.txtVSparsVal2.Name = "txtVSparsVal2"
        Me.txtVSparsVal2.ReadOnly = True
        Me.txtVSparsVal2.Size = New System.Drawing.Size(72, 20)
        Me.txtVSparsVal2.TabIndex = 105
        Me.txtVSparsVal2.Text = "?"
        Me.txtVSparsVal2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtVSparsVal1
        '
        Me.txtVSparsVal1.Location = New System.Drawing.Point(274, 28)
        Me.txtVSparsVal1.Name = "txtVSparsVal1"
        Me.txtVSparsVal1.ReadOnly = True
        Me.txtVSparsVal1.Size = New System.Drawing.Size(72, 20)
        Me.txtVSparsVal1.TabIndex = 104
        Me.txtVSparsVal1.Text = "?"
        Me.txtVSparsVal1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(225, 8)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(25, 13)
        Me.Label10.TabIndex = 103
        Me.Label10.Text = "Val:"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(137, 8)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(46, 13)
        Me.Label9.TabIndex = 102
        Me.Label9.Text = "SailType"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(82, 8)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(34, 13)
        Me.Label8.TabIndex = 101
        Me.Label8.Text = "Mode:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(30, 8)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(24, 13)
        Me.Label7.TabIndex = 100
        Me.Label7.Text = "Stp:"
        '
        'cboStripeData7
        '
        Me.cboStripeData7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStripeData7.Enabled = False
        Me.cboStripeData7.FormattingEnabled = True
        Me.cboStripeData7.Location = New System.Drawing.Point(139, 189)
        Me.cboStripeData7.Name = "cboStripeData7"
        Me.cboStripeData7.Size = New System.Drawing.Size(77, 21)
        Me.cboStripeData7.TabIndex = 99
        '
        'cboStripeData8
        '
        Me.cboStripeData8.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStripeData8.Enabled = False
        Me.cboStripeData8.FormattingEnabled = True
        Me.cboStripeData8.Location = New System.Drawing.Point(139, 216)
        Me.cboStripeData8.Name = "cboStripeData8"
        Me.cboStripeData8.Size = New System.Drawing.Size(77, 21)
        Me.cboStripeData8.TabIndex = 98
        '
        'cboStripeData9
        '
        Me.cboStripeData9.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStripeData9.Enabled = False
        Me.cboStripeData9.FormattingEnabled = True
        Me.cboStripeData9.Location = New System.Drawing.Point(139, 243)
        Me.cboStripeData9.Name = "cboStripeData9"
        Me.cboStripeData9.Size = New System.Drawing.Size(77, 21)
        Me.cboStripeData9.TabIndex = 97
        '
        'cboStripeData10
        '
        Me.cboStripeData10.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStripeData10.Enabled = False
        Me.cboStripeData10.FormattingEnabled = True
        Me.cboStripeData10.Location = New System.Drawing.Point(139, 270)
        Me.cboStripeData10.Name = "cboStripeData10"
        Me.cboStripeData10.Size = New System.Drawing.Size(77, 21)
        Me.cboStripeData10.TabIndex = 96
        '
        'cboStripeData4
        '
        Me.cboStripeData4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStripeData4.Enabled = False
        Me.cboStripeData4.FormattingEnabled = True
        Me.cboStripeData4.Location = New System.Drawing.Point(139, 108)
        Me.cboStripeData4.Name = "cboStripeData4"
        Me.cboStripeData4.Size = New System.Drawing.Size(77, 21)
        Me.cboStripeData4.TabIndex = 95
        '
        'cboStripeData5
        '
        Me.cboStripeData5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStripeData5.Enabled = False
        Me.cboStripeData5.FormattingEnabled = True
        Me.cboStripeData5.Location = New System.Drawing.Point(139, 135)
        Me.cboStripeData5.Name = "cboStripeData5"
        Me.cboStripeData5.Size = New System.Drawing.Size(77, 21)
        Me.cboStripeData5.TabIndex = 94
        '
        'cboStripeData6
        '
        Me.cboStripeData6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStripeData6.Enabled = False
        Me.cboStripeData6.FormattingEnabled = True
        Me.cboStripeData6.Location = New System.Drawing.Point(139, 162)
        Me.cboStripeData6.Name = "cboStripeData6"
        Me.cboStripeData6.Size = New System.Drawing.Size(77, 21)
        Me.cboStripeData6.TabIndex = 93
        '
        'cboStripeData3
        '
        Me.cboStripeData3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStripeData3.Enabled = False
        Me.cboStripeData3.FormattingEnabled = True
        Me.cboStripeData3.Location = New System.Drawing.Point(139, 81)
        Me.cboStripeData3.Name = "cboStripeData3"
        Me.cboStripeData3.Size = New System.Drawing.Size(77, 21)
        Me.cboStripeData3.TabIndex = 92
        '
        'cboStripeData2
        '
        Me.cboStripeData2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStripeData2.Enabled = False
        Me.cboStripeData2.FormattingEnabled = True
        Me.cboStripeData2.Location = New System.Drawing.Point(140, 54)
        Me.cboStripeData2.Name = "cboStripeData2"
        Me.cboStripeData2.Size = New System.Drawing.Size(77, 21)
        Me.cboStripeData2.TabIndex = 91
        '
        'cboStripeData1
        '
        Me.cboStripeData1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStripeData1.Enabled = False
        Me.cboStripeData1.FormattingEnabled = True
        Me.cboStripeData1.Location = New System.Drawing.Point(140, 27)
        Me.cboStripeData1.Name = "cboStripeData1"
        Me.cboStripeData1.Size = New System.Drawing.Size(77, 21)
        Me.cboStripeData1.TabIndex = 90
        '
        'cboStripeNum10
        '
        Me.cboStripeNum10.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStripeNum10.Enabled = False
        Me.cboStripeNum10.FormattingEnabled = True
        Me.cboStripeNum10.Location = New System.Drawing.Point(84, 270)
        Me.cboStripeNum10.Name = "cboStripeNum10"
        Me.cboStripeNum10.Size = New System.Drawing.Size(49, 21)
        Me.cboStripeNum10.TabIndex = 89
        '
        'cboStripeNum9
        '
        Me.cboStripeNum9.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStripeNum9.Enabled = False
        Me.cboStripeNum9.FormattingEnabled = True
        Me.cboStripeNum9.Location = New System.Drawing.Point(84, 241)
        Me.cboStripeNum9.Name = "cboStripeNum9"
        Me.cboStripeNum9.Size = New System.Drawing.Size(49, 21)
        Me.cboStripeNum9.TabIndex = 88
        '
        'cboStripeNum8
        '
        Me.cboStripeNum8.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStripeNum8.Enabled = False
        Me.cboStripeNum8.FormattingEnabled = True
        Me.cboStripeNum8.Location = New System.Drawing.Point(84, 216)
        Me.cboStripeNum8.Name = "cboStripeNum8"
        Me.cboStripeNum8.Size = New System.Drawing.Size(49, 21)
        Me.cboStripeNum8.TabIndex = 87
        '
        'cboStripeNum7
        '
        Me.cboStripeNum7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStripeNum7.Enabled = False
        Me.cboStripeNum7.FormattingEnabled = True
        Me.cboStripeNum7.Location = New System.Drawing.Point(84, 190)
        Me.cboStripeNum7.Name = "cboStripeNum7"
        Me.cboStripeNum7.Size = New System.Drawing.Size(49, 21)
        Me.cboStripeNum7.TabIndex = 86
        '
        'cboStripeNum6
        '
        Me.cboStripeNum6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStripeNum6.Enabled = False
        Me.cboStripeNum6.FormattingEnabled = True
        Me.cboStripeNum6.Location = New System.Drawing.Point(84, 162)
        Me.cboStripeNum6.Name = "cboStripeNum6"
        Me.cboStripeNum6.Size = New System.Drawing.Size(49, 21)
        Me.cboStripeNum6.TabIndex = 85
        '
        'cboStripeNum5
        '
        Me.cboStripeNum5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStripeNum5.Enabled = False
        Me.cboStripeNum5.FormattingEnabled = True
        Me.cboStripeNum5.Location = New System.Drawing.Point(84, 135)
        Me.cboStripeNum5.Name = "cboStripeNum5"
        Me.cboStripeNum5.Size = New System.Drawing.Size(49, 21)
        Me.cboStripeNum5.TabIndex = 84
        '
        'cboStripeNum4
        '
        Me.cboStripeNum4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStripeNum4.Enabled = False
        Me.cboStripeNum4.FormattingEnabled = True
        Me.cboStripeNum4.Location = New System.Drawing.Point(84, 108)
        Me.cboStripeNum4.Name = "cboStripeNum4"
        Me.cboStripeNum4.Size = New System.Drawing.Size(49, 21)
        Me.cboStripeNum4.TabIndex = 83
        '
        'cboStripeNum3
        '
        Me.cboStripeNum3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStripeNum3.Enabled = False
        Me.cboStripeNum3.FormattingEnabled = True
        Me.cboStripeNum3.Location = New System.Drawing.Point(84, 81)
        Me.cboStripeNum3.Name = "cboStripeNum3"
        Me.cboStripeNum3.Size = New System.Drawing.Size(49, 21)
        Me.cboStripeNum3.TabIndex = 82
        '
        'cboStripeNum2
        '
        Me.cboStripeNum2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStripeNum2.Enabled = False
        Me.cboStripeNum2.FormattingEnabled = True
        Me.cboStripeNum2.Location = New System.Drawing.Point(85, 54)
        Me.cboStripeNum2.Name = "cboStripeNum2"
        Me.cboStripeNum2.Size = New System.Drawing.Size(49, 21)
        Me.cboStripeNum2.TabIndex = 81
        '
        'cboStripeNum1
        '
        Me.cboStripeNum1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStripeNum1.Enabled = False
        Me.cboStripeNum1.FormattingEnabled = True
        Me.cboStripeNum1.Location = New System.Drawing.Point(85, 27)
        Me.cboStripeNum1.Name = "cboStripeNum1"
        Me.cboStripeNum1.Size = New System.Drawing.Size(49, 21)
        Me.cboStripeNum1.TabIndex = 80
        '
        'chkStripeData10
        '
        Me.chkStripeData10.AutoSize = True
        Me.chkStripeData10.Location = New System.Drawing.Point(8, 273)
        Me.chkStripeData10.Name = "chkStripeData10"
        Me.chkStripeData10.Size = New System.Drawing.Size(15, 14)
        Me.chkStripeData10.TabIndex = 79
        Me.chkStripeData10.UseVisualStyleBackColor = True
        '
        'cboSailType10
        '
        Me.cboSailType10.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSailType10.Enabled = False
        Me.cboSailType10.FormattingEnabled = True
        Me.cboSailType10.Location = New System.Drawing.Point(29, 270)
        Me.cboSailType10.Name = "cboSailType10"
        Me.cboSailType10.Size = New System.Drawing.Size(49, 21)
        Me.cboSailType10.TabIndex = 78
        '
        'numJVars10
        '
        Me.numJVars10.Enabled = False
        Me.numJVars10.Location = New System.Drawing.Point(222, 270)
        Me.numJVars10.Maximum = New Decimal(New Integer() {500, 0, 0, 0})
        Me.numJVars10.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numJVars10.Name = "numJVars10"
        Me.numJVars10.Size = New System.Drawing.Size(45, 20)
        Me.numJVars10.TabIndex = 77
        Me.numJVars10.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numJVars10.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'chkStripeData9
        '
        Me.chkStripeData9.AutoSize = True
        Me.chkStripeData9.Location = New System.Drawing.Point(8, 244)
        Me.chkStripeData9.Name = "chkStripeData9"
        Me.chkStripeData9.Size = New System.Drawing.Size(15, 14)
        Me.chkStripeData9.TabIndex = 76
        Me.chkStripeData9.UseVisualStyleBackColor = True
        '
        'cboSailType9
        '
        Me.cboSailType9.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSailType9.Enabled = False
        Me.cboSailType9.FormattingEnabled = True
        Me.cboSailType9.Location = New System.Drawing.Point(29, 241)
        Me.cboSailType9.Name = "cboSailType9"
        Me.cboSailType9.Size = New System.Drawing.Size(49, 21)
        Me.cboSailType9.TabIndex = 75
        '
        'numJVars9
        '
        Me.numJVars9.Enabled = False
        Me.numJVars9.Location = New System.Drawing.Point(222, 243)
        Me.numJVars9.Maximum = New Decimal(New Integer() {500, 0, 0, 0})
        Me.numJVars9.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numJVars9.Name = "numJVars9"
        Me.numJVars9.Size = New System.Drawing.Size(45, 20)
        Me.numJVars9.TabIndex = 74
        Me.numJVars9.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numJVars9.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'chkStripeData8
        '
        Me.chkStripeData8.AutoSize = True
        Me.chkStripeData8.Location = New System.Drawing.Point(8, 217)
        Me.chkStripeData8.Name = "chkStripeData8"
        Me.chkStripeData8.Size = New System.Drawing.Size(15, 14)
        Me.chkStripeData8.TabIndex = 73
        Me.chkStripeData8.UseVisualStyleBackColor = True
        '
        'cboSailType8
        '
        Me.cboSailType8.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSailType8.Enabled = False
        Me.cboSailType8.FormattingEnabled = True
        Me.cboSailType8.Location = New System.Drawing.Point(29, 214)
        Me.cboSailType8.Name = "cboSailType8"
        Me.cboSailType8.Size = New System.Drawing.Size(49, 21)
        Me.cboSailType8.TabIndex = 72
        '
        'numJVars8
        '
        Me.numJVars8.Enabled = False
        Me.numJVars8.Location = New System.Drawing.Point(222, 217)
        Me.numJVars8.Maximum = New Decimal(New Integer() {500, 0, 0, 0})
        Me.numJVars8.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numJVars8.Name = "numJVars8"
        Me.numJVars8.Size = New System.Drawing.Size(45, 20)
        Me.numJVars8.TabIndex = 71
        Me.numJVars8.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numJVars8.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'chkStripeData7
        '
        Me.chkStripeData7.AutoSize = True
        Me.chkStripeData7.Location = New System.Drawing.Point(8, 190)
        Me.chkStripeData7.Name = "chkStripeData7"
        Me.chkStripeData7.Size = New System.Drawing.Size(15, 14)
        Me.chkStripeData7.TabIndex = 70
        Me.chkStripeData7.UseVisualStyleBackColor = True
        '
        'cboSailType7
        '
        Me.cboSailType7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSailType7.Enabled = False
        Me.cboSailType7.FormattingEnabled = True
        Me.cboSailType7.Location = New System.Drawing.Point(29, 187)
        Me.cboSailType7.Name = "cboSailType7"
        Me.cboSailType7.Size = New System.Drawing.Size(49, 21)
        Me.cboSailType7.TabIndex = 69
        '
        'numJVars7
        '
        Me.numJVars7.Enabled = False
        Me.numJVars7.Location = New System.Drawing.Point(222, 190)
        Me.numJVars7.Maximum = New Decimal(New Integer() {500, 0, 0, 0})
        Me.numJVars7.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numJVars7.Name = "numJVars7"
        Me.numJVars7.Size = New System.Drawing.Size(45, 20)
        Me.numJVars7.TabIndex = 68
        Me.numJVars7.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numJVars7.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'chkStripeData6
        '
        Me.chkStripeData6.AutoSize = True
        Me.chkStripeData6.Location = New System.Drawing.Point(8, 165)
        Me.chkStripeData6.Name = "chkStripeData6"
        Me.chkStripeData6.Size = New System.Drawing.Size(15, 14)
        Me.chkStripeData6.TabIndex = 67
        Me.chkStripeData6.UseVisualStyleBackColor = True
        '
        'cboSailType6
        '
        Me.cboSailType6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSailType6.Enabled = False
        Me.cboSailType6.FormattingEnabled = True
        Me.cboSailType6.Location = New System.Drawing.Point(29, 162)
        Me.cboSailType6.Name = "cboSailType6"
        Me.cboSailType6.Size = New System.Drawing.Size(49, 21)
        Me.cboSailType6.TabIndex = 66
        '
        'numJVars6
        '
        Me.numJVars6.Enabled = False
        Me.numJVars6.Location = New System.Drawing.Point(222, 162)
        Me.numJVars6.Maximum = New Decimal(New Integer() {500, 0, 0, 0})
        Me.numJVars6.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numJVars6.Name = "numJVars6"
        Me.numJVars6.Size = New System.Drawing.Size(45, 20)
        Me.numJVars6.TabIndex = 65
        Me.numJVars6.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numJVars6.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'chkStripeData5
        '
        Me.chkStripeData5.AutoSize = True
        Me.chkStripeData5.Location = New System.Drawing.Point(8, 138)
        Me.chkStripeData5.Name = "chkStripeData5"
        Me.chkStripeData5.Size = New System.Drawing.Size(15, 14)
        Me.chkStripeData5.TabIndex = 64
        Me.chkStripeData5.UseVisualStyleBackColor = True
        '
        'cboSailType5
        '
        Me.cboSailType5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSailType5.Enabled = False
        Me.cboSailType5.FormattingEnabled = True
        Me.cboSailType5.Location = New System.Drawing.Point(29, 135)
        Me.cboSailType5.Name = "cboSailType5"
        Me.cboSailType5.Size = New System.Drawing.Size(49, 21)
        Me.cboSailType5.TabIndex = 63
        '
        'numJVars5
        '
        Me.numJVars5.Enabled = False
        Me.numJVars5.Location = New System.Drawing.Point(222, 135)
        Me.numJVars5.Maximum = New Decimal(New Integer() {500, 0, 0, 0})
        Me.numJVars5.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numJVars5.Name = "numJVars5"
        Me.numJVars5.Size = New System.Drawing.Size(45, 20)
        Me.numJVars5.TabIndex = 62
        Me.numJVars5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numJVars5.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'chkStripeData4
        '
        Me.chkStripeData4.AutoSize = True
        Me.chkStripeData4.Location = New System.Drawing.Point(8, 111)
        Me.chkStripeData4.Name = "chkStripeData4"
        Me.chkStripeData4.Size = New System.Drawing.Size(15, 14)
        Me.chkStripeData4.TabIndex = 61
        Me.chkStripeData4.UseVisualStyleBackColor = True
        '
        'cboSailType4
        '
        Me.cboSailType4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSailType4.Enabled = False
        Me.cboSailType4.FormattingEnabled = True
        Me.cboSailType4.Location = New System.Drawing.Point(29, 108)
        Me.cboSailType4.Name = "cboSailType4"
        Me.cboSailType4.Size = New System.Drawing.Size(49, 21)
        Me.cboSailType4.TabIndex = 60
        '
        'numJVars4
        '
        Me.numJVars4.Enabled = False
        Me.numJVars4.Location = New System.Drawing.Point(222, 108)
        Me.numJVars4.Maximum = New Decimal(New Integer() {500, 0, 0, 0})
        Me.numJVars4.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numJVars4.Name = "numJVars4"
        Me.numJVars4.Size = New System.Drawing.Size(45, 20)
        Me.numJVars4.TabIndex = 59
        Me.numJVars4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numJVars4.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'chkStripeData3
        '
        Me.chkStripeData3.AutoSize = True
        Me.chkStripeData3.Location = New System.Drawing.Point(8, 84)
        Me.chkStripeData3.Name = "chkStripeData3"
        Me.chkStripeData3.Size = New System.Drawing.Size(15, 14)
        Me.chkStripeData3.TabIndex = 58
        Me.chkStripeData3.UseVisualStyleBackColor = True
        '
        'cboSailType3
        '
        Me.cboSailType3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSailType3.Enabled = False
        Me.cboSailType3.FormattingEnabled = True
        Me.cboSailType3.Location = New System.Drawing.Point(29, 81)
        Me.cboSailType3.Name = "cboSailType3"
        Me.cboSailType3.Size = New System.Drawing.Size(49, 21)
        Me.cboSailType3.TabIndex = 57
        '
        'numJVars3
        '
        Me.numJVars3.Enabled = False
        Me.numJVars3.Location = New System.Drawing.Point(222, 82)
        Me.numJVars3.Maximum = New Decimal(New Integer() {500, 0, 0, 0})
        Me.numJVars3.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numJVars3.Name = "numJVars3"
        Me.numJVars3.Size = New System.Drawing.Size(45, 20)
        Me.numJVars3.TabIndex = 56
        Me.numJVars3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numJVars3.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'chkStripeData2
        '
        Me.chkStripeData2.AutoSize = True
        Me.chkStripeData2.Location = New System.Drawing.Point(9, 57)
        Me.chkStripeData2.Name = "chkStripeData2"
        Me.chkStripeData2.Size = New System.Drawing.Size(15, 14)
        Me.chkStripeData2.TabIndex = 55
        Me.chkStripeData2.UseVisualStyleBackColor = True
        '
        'cboSailType2
        '
        Me.cboSailType2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSailType2.Enabled = False
        Me.cboSailType2.FormattingEnabled = True
        Me.cboSailType2.Location = New System.Drawing.Point(30, 54)
        Me.cboSailType2.Name = "cboSailType2"
        Me.cboSailType2.Size = New System.Drawing.Size(49, 21)
        Me.cboSailType2.TabIndex = 54
        '
        'numJVars2
        '
        Me.numJVars2.Enabled = False
        Me.numJVars2.Location = New System.Drawing.Point(223, 54)
        Me.numJVars2.Maximum = New Decimal(New Integer() {500, 0, 0, 0})
        Me.numJVars2.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numJVars2.Name = "numJVars2"
        Me.numJVars2.Size = New System.Drawing.Size(45, 20)
        Me.numJVars2.TabIndex = 53
        Me.numJVars2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numJVars2.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'chkStripeData1
        '
        Me.chkStripeData1.AutoSize = True
        Me.chkStripeData1.Location = New System.Drawing.Point(9, 30)
        Me.chkStripeData1.Name = "chkStripeData1"
        Me.chkStripeData1.Size = New System.Drawing.Size(15, 14)
        Me.chkStripeData1.TabIndex = 52
        Me.chkStripeData1.UseVisualStyleBackColor = True
        '
        'cboSailType1
        '
        Me.cboSailType1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSailType1.Enabled = False
        Me.cboSailType1.FormattingEnabled = True
        Me.cboSailType1.Location = New System.Drawing.Point(30, 27)
        Me.cboSailType1.Name = "cboSailType1"
        Me.cboSailType1.Size = New System.Drawing.Size(49, 21)
        Me.cboSailType1.TabIndex = 51
        '
        'numJVars1
        '
        Me.numJVars1.Enabled = False
        Me.numJVars1.Location = New System.Drawing.Point(223, 28)
        Me.numJVars1.Maximum = New Decimal(New Integer() {500, 0, 0, 0})
        Me.numJVars1.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numJVars1.Name = "numJVars1"
        Me.numJVars1.Size = New System.Drawing.Size(45, 20)
        Me.numJVars1.TabIndex = 50
        Me.numJVars1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numJVars1.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'tabVSparsToiDataNet
        '
        Me.tabVSparsToiDataNet.Controls.Add(Me.Label17)
        Me.tabVSparsToiDataNet.Controls.Add(Me.numIDN_Height10)
        Me.tabVSparsToiDataNet.Controls.Add(Me.numIDN_Height9)
        Me.tabVSparsToiDataNet.Controls.Add(Me.numIDN_Height8)
        Me.tabVSparsToiDataNet.Controls.Add(Me.numIDN_Height7)
        Me.tabVSparsToiDataNet.Controls.Add(Me.numIDN_Height6)
        Me.tabVSparsToiDataNet.Controls.Add(Me.numIDN_Height5)
        Me.tabVSparsToiDataNet.Controls.Add(Me.numIDN_Height4)
        Me.tabVSparsToiDataNet.Controls.Add(Me.numIDN_Height3)
        Me.tabVSparsToiDataNet.Controls.Add(Me.numIDN_Height2)
        Me.tabVSparsToiDataNet.Controls.Add(Me.numIDN_Height1)
        Me.tabVSparsToiDataNet.Controls.Add(Me.txtIDN_VSparsVal10)
        Me.tabVSparsToiDataNet.Controls.Add(Me.txtIDN_VSparsVal9)
        Me.tabVSparsToiDataNet.Controls.Add(Me.txtIDN_VSparsVal8)
        Me.tabVSparsToiDataNet.Controls.Add(Me.txtIDN_VSparsVal7)
        Me.tabVSparsToiDataNet.Controls.Add(Me.txtIDN_VSparsVal6)
        Me.tabVSparsToiDataNet.Controls.Add(Me.txtIDN_VSparsVal5)
        Me.tabVSparsToiDataNet.Controls.Add(Me.txtIDN_VSparsVal4)
        Me.tabVSparsToiDataNet.Controls.Add(Me.txtIDN_VSparsVal3)
        Me.tabVSparsToiDataNet.Controls.Add(Me.txtIDN_VSparsVal2)
        Me.tabVSparsToiDataNet.Controls.Add(Me.txtIDN_VSparsVal1)
        Me.tabVSparsToiDataNet.Controls.Add(Me.Label12)
        Me.tabVSparsToiDataNet.Controls.Add(Me.Label13)
        Me.tabVSparsToiDataNet.Controls.Add(Me.Label14)
        Me.tabVSparsToiDataNet.Controls.Add(Me.cboIDN_StripeData7)
        Me.tabVSparsToiDataNet.Controls.Add(Me.cboIDN_StripeData8)
        Me.tabVSparsToiDataNet.Controls.Add(Me.cboIDN_StripeData9)
        Me.tabVSparsToiDataNet.Controls.Add(Me.cboIDN_StripeData10)
        Me.tabVSparsToiDataNet.Controls.Add(Me.cboIDN_StripeData4)
        Me.tabVSparsToiDataNet.Controls.Add(Me.cboIDN_StripeData5)
        Me.tabVSparsToiDataNet.Controls.Add(Me.cboIDN_StripeData6)
        Me.tabVSparsToiDataNet.Controls.Add(Me.cboIDN_StripeData3)
        Me.tabVSparsToiDataNet.Controls.Add(Me.cboIDN_StripeData2)
        Me.tabVSparsToiDataNet.Controls.Add(Me.cboIDN_StripeData1)
        Me.tabVSparsToiDataNet.Controls.Add(Me.cboIDN_StripeNum10)
        Me.tabVSparsToiDataNet.Controls.Add(Me.cboIDN_StripeNum9)
        Me.tabVSparsToiDataNet.Controls.Add(Me.cboIDN_StripeNum8)
        Me.tabVSparsToiDataNet.Controls.Add(Me.cboIDN_StripeNum7)
        Me.tabVSparsToiDataNet.Controls.Add(Me.cboIDN_StripeNum6)
        Me.tabVSparsToiDataNet.Controls.Add(Me.cboIDN_StripeNum5)
        Me.tabVSparsToiDataNet.Controls.Add(Me.cboIDN_StripeNum4)
        Me.tabVSparsToiDataNet.Controls.Add(Me.cboIDN_StripeNum3)
        Me.tabVSparsToiDataNet.Controls.Add(Me.cboIDN_StripeNum2)
        Me.tabVSparsToiDataNet.Controls.Add(Me.cboIDN_StripeNum1)
        Me.tabVSparsToiDataNet.Controls.Add(Me.chkIDN_StripeData10)
        Me.tabVSparsToiDataNet.Controls.Add(Me.cboIDN_SailType10)
        Me.tabVSparsToiDataNet.Controls.Add(Me.chkIDN_StripeData9)
        Me.tabVSparsToiDataNet.Controls.Add(Me.cboIDN_SailType9)
        Me.tabVSparsToiDataNet.Controls.Add(Me.chkIDN_StripeData8)
        Me.tabVSparsToiDataNet.Controls.Add(Me.cboIDN_SailType8)
        Me.tabVSparsToiDataNet.Controls.Add(Me.chkIDN_StripeData7)
        Me.tabVSparsToiDataNet.Controls.Add(Me.cboIDN_SailType7)
        Me.tabVSparsToiDataNet.Controls.Add(Me.chkIDN_StripeData6)
        Me.tabVSparsToiDataNet.Controls.Add(Me.cboIDN_SailType6)
        Me.tabVSparsToiDataNet.Controls.Add(Me.chkIDN_StripeData5)
        Me.tabVSparsToiDataNet.Controls.Add(Me.cboIDN_SailType5)
        Me.tabVSparsToiDataNet.Controls.Add(Me.chkIDN_StripeData4)
        Me.tabVSparsToiDataNet.Controls.Add(Me.cboIDN_SailType4)
        Me.tabVSparsToiDataNet.Controls.Add(Me.chkIDN_StripeData3)
        Me.tabVSparsToiDataNet.Controls.Add(Me.cboIDN_SailType3)
        Me.tabVSparsToiDataNet.Controls.Add(Me.chkIDN_StripeData2)
        Me.tabVSparsToiDataNet.Controls.Add(Me.cboIDN_SailType2)
        Me.tabVSparsToiDataNet.Controls.Add(Me.chkIDN_StripeData1)
        Me.tabVSparsToiDataNet.Controls.Add(Me.cboIDN_SailType1)
        Me.tabVSparsToiDataNet.Location = New System.Drawing.Point(4, 22)
        Me.tabVSparsToiDataNet.Name = "tabVSparsToiDataNet"
        Me.tabVSparsToiDataNet.Padding = New System.Windows.Forms.Padding(3)
        Me.tabVSparsToiDataNet.Size = New System.Drawing.Size(426, 340)
        Me.tabVSparsToiDataNet.TabIndex = 3
        Me.tabVSparsToiDataNet.Text = "VSPARS ==> iDataNet"
        Me.tabVSparsToiDataNet.UseVisualStyleBackColor = True
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(135, 8)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(46, 13)
        Me.Label17.TabIndex = 241
        Me.Label17.Text = "Height:"
        '
        'numIDN_Height10
        '
        Me.numIDN_Height10.Enabled = False
        Me.numIDN_Height10.Location = New System.Drawing.Point(138, 269)
        Me.numIDN_Height10.Name = "numIDN_Height10"
        Me.numIDN_Height10.Size = New System.Drawing.Size(45, 20)
        Me.numIDN_Height10.TabIndex = 240
        Me.numIDN_Height10.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numIDN_Height10.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'numIDN_Height9
        '
        Me.numIDN_Height9.Enabled = False
        Me.numIDN_Height9.Location = New System.Drawing.Point(138, 242)
        Me.numIDN_Height9.Name = "numIDN_Height9"
        Me.numIDN_Height9.Size = New System.Drawing.Size(45, 20)
        Me.numIDN_Height9.TabIndex = 239
        Me.numIDN_Height9.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numIDN_Height9.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'numIDN_Height8
        '
        Me.numIDN_Height8.Enabled = False
        Me.numIDN_Height8.Location = New System.Drawing.Point(138, 216)
        Me.numIDN_Height8.Name = "numIDN_Height8"
        Me.numIDN_Height8.Size = New System.Drawing.Size(45, 20)
        Me.numIDN_Height8.TabIndex = 238
        Me.numIDN_Height8.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numIDN_Height8.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'numIDN_Height7
        '
        Me.numIDN_Height7.Enabled = False
        Me.numIDN_Height7.Location = New System.Drawing.Point(138, 189)
        Me.numIDN_Height7.Name = "numIDN_Height7"
        Me.numIDN_Height7.Size = New System.Drawing.Size(45, 20)
        Me.numIDN_Height7.TabIndex = 237
        Me.numIDN_Height7.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numIDN_Height7.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'numIDN_Height6
        '
        Me.numIDN_Height6.Enabled = False
        Me.numIDN_Height6.Location = New System.Drawing.Point(138, 161)
        Me.numIDN_Height6.Name = "numIDN_Height6"
        Me.numIDN_Height6.Size = New System.Drawing.Size(45, 20)
        Me.numIDN_Height6.TabIndex = 236
        Me.numIDN_Height6.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numIDN_Height6.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'numIDN_Height5
        '
        Me.numIDN_Height5.Enabled = False
        Me.numIDN_Height5.Location = New System.Drawing.Point(138, 134)
        Me.numIDN_Height5.Name = "numIDN_Height5"
        Me.numIDN_Height5.Size = New System.Drawing.Size(45, 20)
        Me.numIDN_Height5.TabIndex = 235
        Me.numIDN_Height5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numIDN_Height5.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'numIDN_Height4
        '
        Me.numIDN_Height4.Enabled = False
        Me.numIDN_Height4.Location = New System.Drawing.Point(138, 107)
        Me.numIDN_Height4.Name = "numIDN_Height4"
        Me.numIDN_Height4.Size = New System.Drawing.Size(45, 20)
        Me.numIDN_Height4.TabIndex = 234
        Me.numIDN_Height4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numIDN_Height4.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'numIDN_Height3
        '
        Me.numIDN_Height3.Enabled = False
        Me.numIDN_Height3.Location = New System.Drawing.Point(138, 81)
        Me.numIDN_Height3.Name = "numIDN_Height3"
        Me.numIDN_Height3.Size = New System.Drawing.Size(45, 20)
        Me.numIDN_Height3.TabIndex = 233
        Me.numIDN_Height3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numIDN_Height3.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'numIDN_Height2
        '
        Me.numIDN_Height2.Enabled = False
        Me.numIDN_Height2.Location = New System.Drawing.Point(139, 53)
        Me.numIDN_Height2.Name = "numIDN_Height2"
        Me.numIDN_Height2.Size = New System.Drawing.Size(45, 20)
        Me.numIDN_Height2.TabIndex = 232
        Me.numIDN_Height2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numIDN_Height2.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'numIDN_Height1
        '
        Me.numIDN_Height1.Enabled = False
        Me.numIDN_Height1.Location = New System.Drawing.Point(139, 27)
        Me.numIDN_Height1.Name = "numIDN_Height1"
        Me.numIDN_Height1.Size = New System.Drawing.Size(45, 20)
        Me.numIDN_Height1.TabIndex = 231
        Me.numIDN_Height1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numIDN_Height1.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'txtIDN_VSparsVal10
        '
        Me.txtIDN_VSparsVal10.Location = New System.Drawing.Point(272, 269)
        Me.txtIDN_VSparsVal10.Name = "txtIDN_VSparsVal10"
        Me.txtIDN_VSparsVal10.ReadOnly = True
        Me.txtIDN_VSparsVal10.Size = New System.Drawing.Size(72, 20)
        Me.txtIDN_VSparsVal10.TabIndex = 230
        Me.txtIDN_VSparsVal10.Text = "?"
        Me.txtIDN_VSparsVal10.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtIDN_VSparsVal9
        '
        Me.txtIDN_VSparsVal9.Location = New System.Drawing.Point(271, 243)
        Me.txtIDN_VSparsVal9.Name = "txtIDN_VSparsVal9"
        Me.txtIDN_VSparsVal9.ReadOnly = True
        Me.txtIDN_VSparsVal9.Size = New System.Drawing.Size(72, 20)
        Me.txtIDN_VSparsVal9.TabIndex = 229
        Me.txtIDN_VSparsVal9.Text = "?"
        Me.txtIDN_VSparsVal9.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtIDN_VSparsVal8
        '
        Me.txtIDN_VSparsVal8.Location = New System.Drawing.Point(271, 216)
        Me.txtIDN_VSparsVal8.Name = "txtIDN_VSparsVal8"
        Me.txtIDN_VSparsVal8.ReadOnly = True
        Me.txtIDN_VSparsVal8.Size = New System.Drawing.Size(72, 20)
        Me.txtIDN_VSparsVal8.TabIndex = 228
        Me.txtIDN_VSparsVal8.Text = "?"
        Me.txtIDN_VSparsVal8.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtIDN_VSparsVal7
        '
        Me.txtIDN_VSparsVal7.Location = New System.Drawing.Point(271, 190)
        Me.txtIDN_VSparsVal7.Name = "txtIDN_VSparsVal7"
        Me.txtIDN_VSparsVal7.ReadOnly = True
        Me.txtIDN_VSparsVal7.Size = New System.Drawing.Size(72, 20)
        Me.txtIDN_VSparsVal7.TabIndex = 227
        Me.txtIDN_VSparsVal7.Text = "?"
        Me.txtIDN_VSparsVal7.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtIDN_VSparsVal6
        '
        Me.txtIDN_VSparsVal6.Location = New System.Drawing.Point(272, 161)
        Me.txtIDN_VSparsVal6.Name = "txtIDN_VSparsVal6"
        Me.txtIDN_VSparsVal6.ReadOnly = True
        Me.txtIDN_VSparsVal6.Size = New System.Drawing.Size(72, 20)
        Me.txtIDN_VSparsVal6.TabIndex = 226
        Me.txtIDN_VSparsVal6.Text = "?"
        Me.txtIDN_VSparsVal6.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtIDN_VSparsVal5
        '
        Me.txtIDN_VSparsVal5.Location = New System.Drawing.Point(271, 134)
        Me.txtIDN_VSparsVal5.Name = "txtIDN_VSparsVal5"
        Me.txtIDN_VSparsVal5.ReadOnly = True
        Me.txtIDN_VSparsVal5.Size = New System.Drawing.Size(72, 20)
        Me.txtIDN_VSparsVal5.TabIndex = 225
        Me.txtIDN_VSparsVal5.Text = "?"
        Me.txtIDN_VSparsVal5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtIDN_VSparsVal4
        '
        Me.txtIDN_VSparsVal4.Location = New System.Drawing.Point(271, 106)
        Me.txtIDN_VSparsVal4.Name = "txtIDN_VSparsVal4"
        Me.txtIDN_VSparsVal4.ReadOnly = True
        Me.txtIDN_VSparsVal4.Size = New System.Drawing.Size(72, 20)
        Me.txtIDN_VSparsVal4.TabIndex = 224
        Me.txtIDN_VSparsVal4.Text = "?"
        Me.txtIDN_VSparsVal4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtIDN_VSparsVal3
        '
        Me.txtIDN_VSparsVal3.Location = New System.Drawing.Point(271, 81)
        Me.txtIDN_VSparsVal3.Name = "txtIDN_VSparsVal3"
        Me.txtIDN_VSparsVal3.ReadOnly = True
        Me.txtIDN_VSparsVal3.Size = New System.Drawing.Size(72, 20)
        Me.txtIDN_VSparsVal3.TabIndex = 223
        Me.txtIDN_VSparsVal3.Text = "?"
        Me.txtIDN_VSparsVal3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtIDN_VSparsVal2
        '
        Me.txtIDN_VSparsVal2.Location = New System.Drawing.Point(272, 53)
        Me.txtIDN_VSparsVal2.Name = "txtIDN_VSparsVal2"
        Me.txtIDN_VSparsVal2.ReadOnly = True
        Me.txtIDN_VSparsVal2.Size = New System.Drawing.Size(72, 20)
        Me.txtIDN_VSparsVal2.TabIndex = 222
        Me.txtIDN_VSparsVal2.Text = "?"
        Me.txtIDN_VSparsVal2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtIDN_VSparsVal1
        '
        Me.txtIDN_VSparsVal1.Location = New System.Drawing.Point(273, 27)
        Me.txtIDN_VSparsVal1.Name = "txtIDN_VSparsVal1"
        Me.txtIDN_VSparsVal1.ReadOnly = True
        Me.txtIDN_VSparsVal1.Size = New System.Drawing.Size(72, 20)
        Me.txtIDN_VSparsVal1.TabIndex = 221
        Me.txtIDN_VSparsVal1.Text = "?"
        Me.txtIDN_VSparsVal1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(187, 8)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(46, 13)
        Me.Label12.TabIndex = 220
        Me.Label12.Text = "SailType"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(91, 8)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(34, 13)
        Me.Label13.TabIndex = 219
        Me.Label13.Text = "Mode:"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(39, 8)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(24, 13)
        Me.Label14.TabIndex = 218
        Me.Label14.Text = "Stp:"
        '
        'cboIDN_StripeData7
        '
        Me.cboIDN_StripeData7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIDN_StripeData7.Enabled = False
        Me.cboIDN_StripeData7.FormattingEnabled = True
        Me.cboIDN_StripeData7.Location = New System.Drawing.Point(189, 189)
        Me.cboIDN_StripeData7.Name = "cboIDN_StripeData7"
        Me.cboIDN_StripeData7.Size = New System.Drawing.Size(77, 21)
        Me.cboIDN_StripeData7.TabIndex = 217
        '
        'cboIDN_StripeData8
        '
        Me.cboIDN_StripeData8.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIDN_StripeData8.Enabled = False
        Me.cboIDN_StripeData8.FormattingEnabled = True
        Me.cboIDN_StripeData8.Location = New System.Drawing.Point(189, 216)
        Me.cboIDN_StripeData8.Name = "cboIDN_StripeData8"
        Me.cboIDN_StripeData8.Size = New System.Drawing.Size(77, 21)
        Me.cboIDN_StripeData8.TabIndex = 216
        '
        'cboIDN_StripeData9
        '
        Me.cboIDN_StripeData9.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIDN_StripeData9.Enabled = False
        Me.cboIDN_StripeData9.FormattingEnabled = True
        Me.cboIDN_StripeData9.Location = New System.Drawing.Point(189, 243)
        Me.cboIDN_StripeData9.Name = "cboIDN_StripeData9"
        Me.cboIDN_StripeData9.Size = New System.Drawing.Size(77, 21)
        Me.cboIDN_StripeData9.TabIndex = 215
        '
        'cboIDN_StripeData10
        '
        Me.cboIDN_StripeData10.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIDN_StripeData10.Enabled = False
        Me.cboIDN_StripeData10.FormattingEnabled = True
        Me.cboIDN_StripeData10.Location = New System.Drawing.Point(189, 270)
        Me.cboIDN_StripeData10.Name = "cboIDN_StripeData10"
        Me.cboIDN_StripeData10.Size = New System.Drawing.Size(77, 21)
        Me.cboIDN_StripeData10.TabIndex = 214
        '
        'cboIDN_StripeData4
        '
        Me.cboIDN_StripeData4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIDN_StripeData4.Enabled = False
        Me.cboIDN_StripeData4.FormattingEnabled = True
        Me.cboIDN_StripeData4.Location = New System.Drawing.Point(189, 108)
        Me.cboIDN_StripeData4.Name = "cboIDN_StripeData4"
        Me.cboIDN_StripeData4.Size = New System.Drawing.Size(77, 21)
        Me.cboIDN_StripeData4.TabIndex = 213
        '
        'cboIDN_StripeData5
        '
        Me.cboIDN_StripeData5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIDN_StripeData5.Enabled = False
        Me.cboIDN_StripeData5.FormattingEnabled = True
        Me.cboIDN_StripeData5.Location = New System.Drawing.Point(189, 135)
        Me.cboIDN_StripeData5.Name = "cboIDN_StripeData5"
        Me.cboIDN_StripeData5.Size = New System.Drawing.Size(77, 21)
        Me.cboIDN_StripeData5.TabIndex = 212
        '
        'cboIDN_StripeData6
        '
        Me.cboIDN_StripeData6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIDN_StripeData6.Enabled = False
        Me.cboIDN_StripeData6.FormattingEnabled = True
        Me.cboIDN_StripeData6.Location = New System.Drawing.Point(189, 162)
        Me.cboIDN_StripeData6.Name = "cboIDN_StripeData6"
        Me.cboIDN_StripeData6.Size = New System.Drawing.Size(77, 21)
        Me.cboIDN_StripeData6.TabIndex = 211
        '
        'cboIDN_StripeData3
        '
        Me.cboIDN_StripeData3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIDN_StripeData3.Enabled = False
        Me.cboIDN_StripeData3.FormattingEnabled = True
        Me.cboIDN_StripeData3.Location = New System.Drawing.Point(189, 81)
        Me.cboIDN_StripeData3.Name = "cboIDN_StripeData3"
        Me.cboIDN_StripeData3.Size = New System.Drawing.Size(77, 21)
        Me.cboIDN_StripeData3.TabIndex = 210
        '
        'cboIDN_StripeData2
        '
        Me.cboIDN_StripeData2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIDN_StripeData2.Enabled = False
        Me.cboIDN_StripeData2.FormattingEnabled = True
        Me.cboIDN_StripeData2.Location = New System.Drawing.Point(190, 54)
        Me.cboIDN_StripeData2.Name = "cboIDN_StripeData2"
        Me.cboIDN_StripeData2.Size = New System.Drawing.Size(77, 21)
        Me.cboIDN_StripeData2.TabIndex = 209
        '
        'cboIDN_StripeData1
        '
        Me.cboIDN_StripeData1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIDN_StripeData1.Enabled = False
        Me.cboIDN_StripeData1.FormattingEnabled = True
        Me.cboIDN_StripeData1.Location = New System.Drawing.Point(190, 27)
        Me.cboIDN_StripeData1.Name = "cboIDN_StripeData1"
        Me.cboIDN_StripeData1.Size = New System.Drawing.Size(77, 21)
        Me.cboIDN_StripeData1.TabIndex = 208
        '
        'cboIDN_StripeNum10
        '
        Me.cboIDN_StripeNum10.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIDN_StripeNum10.Enabled = False
        Me.cboIDN_StripeNum10.FormattingEnabled = True
        Me.cboIDN_StripeNum10.Location = New System.Drawing.Point(93, 270)
        Me.cboIDN_StripeNum10.Name = "cboIDN_StripeNum10"
        Me.cboIDN_StripeNum10.Size = New System.Drawing.Size(41, 21)
        Me.cboIDN_StripeNum10.TabIndex = 207
        '
        'cboIDN_StripeNum9
        '
        Me.cboIDN_StripeNum9.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIDN_StripeNum9.Enabled = False
        Me.cboIDN_StripeNum9.FormattingEnabled = True
        Me.cboIDN_StripeNum9.Location = New System.Drawing.Point(93, 241)
        Me.cboIDN_StripeNum9.Name = "cboIDN_StripeNum9"
        Me.cboIDN_StripeNum9.Size = New System.Drawing.Size(41, 21)
        Me.cboIDN_StripeNum9.TabIndex = 206
        '
        'cboIDN_StripeNum8
        '
        Me.cboIDN_StripeNum8.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIDN_StripeNum8.Enabled = False
        Me.cboIDN_StripeNum8.FormattingEnabled = True
        Me.cboIDN_StripeNum8.Location = New System.Drawing.Point(93, 216)
        Me.cboIDN_StripeNum8.Name = "cboIDN_StripeNum8"
        Me.cboIDN_StripeNum8.Size = New System.Drawing.Size(41, 21)
        Me.cboIDN_StripeNum8.TabIndex = 205
        '
        'cboIDN_StripeNum7
        '
        Me.cboIDN_StripeNum7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIDN_StripeNum7.Enabled = False
        Me.cboIDN_StripeNum7.FormattingEnabled = True
        Me.cboIDN_StripeNum7.Location = New System.Drawing.Point(93, 190)
        Me.cboIDN_StripeNum7.Name = "cboIDN_StripeNum7"
        Me.cboIDN_StripeNum7.Size = New System.Drawing.Size(41, 21)
        Me.cboIDN_StripeNum7.TabIndex = 204
        '
        'cboIDN_StripeNum6
        '
        Me.cboIDN_StripeNum6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIDN_StripeNum6.Enabled = False
        Me.cboIDN_StripeNum6.FormattingEnabled = True
        Me.cboIDN_StripeNum6.Location = New System.Drawing.Point(93, 162)
        Me.cboIDN_StripeNum6.Name = "cboIDN_StripeNum6"
        Me.cboIDN_StripeNum6.Size = New System.Drawing.Size(41, 21)
        Me.cboIDN_StripeNum6.TabIndex = 203
        '
        'cboIDN_StripeNum5
        '
        Me.cboIDN_StripeNum5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIDN_StripeNum5.Enabled = False
        Me.cboIDN_StripeNum5.FormattingEnabled = True
        Me.cboIDN_StripeNum5.Location = New System.Drawing.Point(93, 135)
        Me.cboIDN_StripeNum5.Name = "cboIDN_StripeNum5"
        Me.cboIDN_StripeNum5.Size = New System.Drawing.Size(41, 21)
        Me.cboIDN_StripeNum5.TabIndex = 202
        '
        'cboIDN_StripeNum4
        '
        Me.cboIDN_StripeNum4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIDN_StripeNum4.Enabled = False
        Me.cboIDN_StripeNum4.FormattingEnabled = True
        Me.cboIDN_StripeNum4.Location = New System.Drawing.Point(93, 108)
        Me.cboIDN_StripeNum4.Name = "cboIDN_StripeNum4"
        Me.cboIDN_StripeNum4.Size = New System.Drawing.Size(41, 21)
        Me.cboIDN_StripeNum4.TabIndex = 201
        '
        'cboIDN_StripeNum3
        '
        Me.cboIDN_StripeNum3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIDN_StripeNum3.Enabled = False
        Me.cboIDN_StripeNum3.FormattingEnabled = True
        Me.cboIDN_StripeNum3.Location = New System.Drawing.Point(93, 81)
        Me.cboIDN_StripeNum3.Name = "cboIDN_StripeNum3"
        Me.cboIDN_StripeNum3.Size = New System.Drawing.Size(41, 21)
        Me.cboIDN_StripeNum3.TabIndex = 200
        '
        'cboIDN_StripeNum2
        '
        Me.cboIDN_StripeNum2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIDN_StripeNum2.Enabled = False
        Me.cboIDN_StripeNum2.FormattingEnabled = True
        Me.cboIDN_StripeNum2.Location = New System.Drawing.Point(94, 54)
        Me.cboIDN_StripeNum2.Name = "cboIDN_StripeNum2"
        Me.cboIDN_StripeNum2.Size = New System.Drawing.Size(41, 21)
        Me.cboIDN_StripeNum2.TabIndex = 199
        '
        'cboIDN_StripeNum1
        '
        Me.cboIDN_StripeNum1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIDN_StripeNum1.Enabled = False
        Me.cboIDN_StripeNum1.FormattingEnabled = True
        Me.cboIDN_StripeNum1.Location = New System.Drawing.Point(94, 27)
        Me.cboIDN_StripeNum1.Name = "cboIDN_StripeNum1"
        Me.cboIDN_StripeNum1.Size = New System.Drawing.Size(41, 21)
        Me.cboIDN_StripeNum1.TabIndex = 198
        '
        'chkIDN_StripeData10
        '
        Me.chkIDN_StripeData10.AutoSize = True
        Me.chkIDN_StripeData10.Location = New System.Drawing.Point(17, 273)
        Me.chkIDN_StripeData10.Name = "chkIDN_StripeData10"
        Me.chkIDN_StripeData10.Size = New System.Drawing.Size(15, 14)
        Me.chkIDN_StripeData10.TabIndex = 197
        Me.chkIDN_StripeData10.UseVisualStyleBackColor = True
        '
        'cboIDN_SailType10
        '
        Me.cboIDN_SailType10.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIDN_SailType10.Enabled = False
        Me.cboIDN_SailType10.FormattingEnabled = True
        Me.cboIDN_SailType10.Location = New System.Drawing.Point(38, 270)
        Me.cboIDN_SailType10.Name = "cboIDN_SailType10"
        Me.cboIDN_SailType10.Size = New System.Drawing.Size(49, 21)
        Me.cboIDN_SailType10.TabIndex = 196
        '
        'chkIDN_StripeData9
        '
        Me.chkIDN_StripeData9.AutoSize = True
        Me.chkIDN_StripeData9.Location = New System.Drawing.Point(17, 244)
        Me.chkIDN_StripeData9.Name = "chkIDN_StripeData9"
        Me.chkIDN_StripeData9.Size = New System.Drawing.Size(15, 14)
        Me.chkIDN_StripeData9.TabIndex = 195
        Me.chkIDN_StripeData9.UseVisualStyleBackColor = True
        '
        'cboIDN_SailType9
        '
        Me.cboIDN_SailType9.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIDN_SailType9.Enabled = False
        Me.cboIDN_SailType9.FormattingEnabled = True
        Me.cboIDN_SailType9.Location = New System.Drawing.Point(38, 241)
        Me.cboIDN_SailType9.Name = "cboIDN_SailType9"
        Me.cboIDN_SailType9.Size = New System.Drawing.Size(49, 21)
        Me.cboIDN_SailType9.TabIndex = 194
        '
        'chkIDN_StripeData8
        '
        Me.chkIDN_StripeData8.AutoSize = True
        Me.chkIDN_StripeData8.Location = New System.Drawing.Point(17, 217)
        Me.chkIDN_StripeData8.Name = "chkIDN_StripeData8"
        Me.chkIDN_StripeData8.Size = New System.Drawing.Size(15, 14)
        Me.chkIDN_StripeData8.TabIndex = 193
        Me.chkIDN_StripeData8.UseVisualStyleBackColor = True
        '
        'cboIDN_SailType8
        '
        Me.cboIDN_SailType8.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIDN_SailType8.Enabled = False
        Me.cboIDN_SailType8.FormattingEnabled = True
        Me.cboIDN_SailType8.Location = New System.Drawing.Point(38, 214)
        Me.cboIDN_SailType8.Name = "cboIDN_SailType8"
        Me.cboIDN_SailType8.Size = New System.Drawing.Size(49, 21)
        Me.cboIDN_SailType8.TabIndex = 192
        '
        'chkIDN_StripeData7
        '
        Me.chkIDN_StripeData7.AutoSize = True
        Me.chkIDN_StripeData7.Location = New System.Drawing.Point(17, 190)
        Me.chkIDN_StripeData7.Name = "chkIDN_StripeData7"
        Me.chkIDN_StripeData7.Size = New System.Drawing.Size(15, 14)
        Me.chkIDN_StripeData7.TabIndex = 191
        Me.chkIDN_StripeData7.UseVisualStyleBackColor = True
        '
        'cboIDN_SailType7
        '
        Me.cboIDN_SailType7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIDN_SailType7.Enabled = False
        Me.cboIDN_SailType7.FormattingEnabled = True
        Me.cboIDN_SailType7.Location = New System.Drawing.Point(38, 187)
        Me.cboIDN_SailType7.Name = "cboIDN_SailType7"
        Me.cboIDN_SailType7.Size = New System.Drawing.Size(49, 21)
        Me.cboIDN_SailType7.TabIndex = 190
        '
        'chkIDN_StripeData6
        '
        Me.chkIDN_StripeData6.AutoSize = True
        Me.chkIDN_StripeData6.Location = New System.Drawing.Point(17, 165)
        Me.chkIDN_StripeData6.Name = "chkIDN_StripeData6"
        Me.chkIDN_StripeData6.Size = New System.Drawing.Size(15, 14)
        Me.chkIDN_StripeData6.TabIndex = 189
        Me.chkIDN_StripeData6.UseVisualStyleBackColor = True
        '
        'cboIDN_SailType6
        '
        Me.cboIDN_SailType6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIDN_SailType6.Enabled = False
        Me.cboIDN_SailType6.FormattingEnabled = True
        Me.cboIDN_SailType6.Location = New System.Drawing.Point(38, 162)
        Me.cboIDN_SailType6.Name = "cboIDN_SailType6"
        Me.cboIDN_SailType6.Size = New System.Drawing.Size(49, 21)
        Me.cboIDN_SailType6.TabIndex = 188
        '
        'chkIDN_StripeData5
        '
        Me.chkIDN_StripeData5.AutoSize = True
        Me.chkIDN_StripeData5.Location = New System.Drawing.Point(17, 138)
        Me.chkIDN_StripeData5.Name = "chkIDN_StripeData5"
        Me.chkIDN_StripeData5.Size = New System.Drawing.Size(15, 14)
        Me.chkIDN_StripeData5.TabIndex = 187
        Me.chkIDN_StripeData5.UseVisualStyleBackColor = True
        '
        'cboIDN_SailType5
        '
        Me.cboIDN_SailType5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIDN_SailType5.Enabled = False
        Me.cboIDN_SailType5.FormattingEnabled = True
        Me.cboIDN_SailType5.Location = New System.Drawing.Point(38, 135)
        Me.cboIDN_SailType5.Name = "cboIDN_SailType5"
        Me.cboIDN_SailType5.Size = New System.Drawing.Size(49, 21)
        Me.cboIDN_SailType5.TabIndex = 186
        '
        'chkIDN_StripeData4
        '
        Me.chkIDN_StripeData4.AutoSize = True
        Me.chkIDN_StripeData4.Location = New System.Drawing.Point(17, 111)
        Me.chkIDN_StripeData4.Name = "chkIDN_StripeData4"
        Me.chkIDN_StripeData4.Size = New System.Drawing.Size(15, 14)
        Me.chkIDN_StripeData4.TabIndex = 185
        Me.chkIDN_StripeData4.UseVisualStyleBackColor = True
        '
        'cboIDN_SailType4
        '
        Me.cboIDN_SailType4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIDN_SailType4.Enabled = False
        Me.cboIDN_SailType4.FormattingEnabled = True
        Me.cboIDN_SailType4.Location = New System.Drawing.Point(38, 108)
        Me.cboIDN_SailType4.Name = "cboIDN_SailType4"
        Me.cboIDN_SailType4.Size = New System.Drawing.Size(49, 21)
        Me.cboIDN_SailType4.TabIndex = 184
        '
        'chkIDN_StripeData3
        '
        Me.chkIDN_StripeData3.AutoSize = True
        Me.chkIDN_StripeData3.Location = New System.Drawing.Point(17, 84)
        Me.chkIDN_StripeData3.Name = "chkIDN_StripeData3"
        Me.chkIDN_StripeData3.Size = New System.Drawing.Size(15, 14)
        Me.chkIDN_StripeData3.TabIndex = 183
        Me.chkIDN_StripeData3.UseVisualStyleBackColor = True
        '
        'cboIDN_SailType3
        '
        Me.cboIDN_SailType3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIDN_SailType3.Enabled = False
        Me.cboIDN_SailType3.FormattingEnabled = True
        Me.cboIDN_SailType3.Location = New System.Drawing.Point(38, 81)
        Me.cboIDN_SailType3.Name = "cboIDN_SailType3"
        Me.cboIDN_SailType3.Size = New System.Drawing.Size(49, 21)
        Me.cboIDN_SailType3.TabIndex = 182
        '
        'chkIDN_StripeData2
        '
        Me.chkIDN_StripeData2.AutoSize = True
        Me.chkIDN_StripeData2.Location = New System.Drawing.Point(18, 57)
        Me.chkIDN_StripeData2.Name = "chkIDN_StripeData2"
        Me.chkIDN_StripeData2.Size = New System.Drawing.Size(15, 14)
        Me.chkIDN_StripeData2.TabIndex = 181
        Me.chkIDN_StripeData2.UseVisualStyleBackColor = True
        '
        'cboIDN_SailType2
        '
        Me.cboIDN_SailType2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIDN_SailType2.Enabled = False
        Me.cboIDN_SailType2.FormattingEnabled = True
        Me.cboIDN_SailType2.Location = New System.Drawing.Point(39, 54)
        Me.cboIDN_SailType2.Name = "cboIDN_SailType2"
        Me.cboIDN_SailType2.Size = New System.Drawing.Size(49, 21)
        Me.cboIDN_SailType2.TabIndex = 180
        '
        'chkIDN_StripeData1
        '
        Me.chkIDN_StripeData1.AutoSize = True
        Me.chkIDN_StripeData1.Location = New System.Drawing.Point(18, 30)
        Me.chkIDN_StripeData1.Name = "chkIDN_StripeData1"
        Me.chkIDN_StripeData1.Size = New System.Drawing.Size(15, 14)
        Me.chkIDN_StripeData1.TabIndex = 179
        Me.chkIDN_StripeData1.UseVisualStyleBackColor = True
        '
        'cboIDN_SailType1
        '
        Me.cboIDN_SailType1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIDN_SailType1.Enabled = False
        Me.cboIDN_SailType1.FormattingEnabled = True
        Me.cboIDN_SailType1.Location = New System.Drawing.Point(39, 27)
        Me.cboIDN_SailType1.Name = "cboIDN_SailType1"
        Me.cboIDN_SailType1.Size = New System.Drawing.Size(49, 21)
        Me.cboIDN_SailType1.TabIndex = 178
        '
        'tabAutoTrigger
        '
        Me.tabAutoTrigger.Controls.Add(Me.chkAutoTriggerEnabled)
        Me.tabAutoTrigger.Controls.Add(Me.gpAutoTrigger)
        Me.tabAutoTrigger.Location = New System.Drawing.Point(4, 22)
        Me.tabAutoTrigger.Name = "tabAutoTrigger"
        Me.tabAutoTrigger.Padding = New System.Windows.Forms.Padding(3)
        Me.tabAutoTrigger.Size = New System.Drawing.Size(426, 340)
        Me.tabAutoTrigger.TabIndex = 4
        Me.tabAutoTrigger.Text = "AutoTrigger"
        Me.tabAutoTrigger.UseVisualStyleBackColor = True
        '
        'chkAutoTriggerEnabled
        '
        Me.chkAutoTriggerEnabled.AutoSize = True
        Me.chkAutoTriggerEnabled.Location = New System.Drawing.Point(35, 13)
        Me.chkAutoTriggerEnabled.Name = "chkAutoTriggerEnabled"
        Me.chkAutoTriggerEnabled.Size = New System.Drawing.Size(65, 17)
        Me.chkAutoTriggerEnabled.TabIndex = 0
        Me.chkAutoTriggerEnabled.Text = "Enabled"
        Me.chkAutoTriggerEnabled.UseVisualStyleBackColor = True
        '
        'gpAutoTrigger
        '
        Me.gpAutoTrigger.Controls.Add(Me.numAT_GoldenMomentsCounter)
        Me.gpAutoTrigger.Controls.Add(Me.Label23)
        Me.gpAutoTrigger.Controls.Add(Me.chkAT_EnableGoldenMoments)
        Me.gpAutoTrigger.Controls.Add(Me.chkAT_GenericSailNames)
        Me.gpAutoTrigger.Controls.Add(Me.numAT_MaxBsp)
        Me.gpAutoTrigger.Controls.Add(Me.numAT_MaxHeel)
        Me.gpAutoTrigger.Controls.Add(Me.numAT_MinBsp)
        Me.gpAutoTrigger.Controls.Add(Me.numAT_MinHeel)
        Me.gpAutoTrigger.Controls.Add(Me.numAT_MaxAwa)
        Me.gpAutoTrigger.Controls.Add(Me.numAT_MinAwa)
        Me.gpAutoTrigger.Controls.Add(Me.txtAT_Jib)
        Me.gpAutoTrigger.Controls.Add(Me.txtAT_Mainsail)
        Me.gpAutoTrigger.Controls.Add(Me.Label22)
        Me.gpAutoTrigger.Controls.Add(Me.Label21)
        Me.gpAutoTrigger.Controls.Add(Me.Label20)
        Me.gpAutoTrigger.Controls.Add(Me.Label19)
        Me.gpAutoTrigger.Controls.Add(Me.Label18)
        Me.gpAutoTrigger.Location = New System.Drawing.Point(20, 15)
        Me.gpAutoTrigger.Name = "gpAutoTrigger"
        Me.gpAutoTrigger.Size = New System.Drawing.Size(386, 312)
        Me.gpAutoTrigger.TabIndex = 1
        Me.gpAutoTrigger.TabStop = False
        '
        'numAT_GoldenMomentsCounter
        '
        Me.numAT_GoldenMomentsCounter.Location = New System.Drawing.Point(234, 270)
        Me.numAT_GoldenMomentsCounter.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.numAT_GoldenMomentsCounter.Name = "numAT_GoldenMomentsCounter"
        Me.numAT_GoldenMomentsCounter.Size = New System.Drawing.Size(63, 20)
        Me.numAT_GoldenMomentsCounter.TabIndex = 6
        Me.numAT_GoldenMomentsCounter.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(182, 272)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(46, 13)
        Me.Label23.TabIndex = 5
        Me.Label23.Text = "counter:"
        '
        'chkAT_EnableGoldenMoments
        '
        Me.chkAT_EnableGoldenMoments.AutoSize = True
        Me.chkAT_EnableGoldenMoments.Location = New System.Drawing.Point(15, 271)
        Me.chkAT_EnableGoldenMoments.Name = "chkAT_EnableGoldenMoments"
        Me.chkAT_EnableGoldenMoments.Size = New System.Drawing.Size(141, 17)
        Me.chkAT_EnableGoldenMoments.TabIndex = 4
        Me.chkAT_EnableGoldenMoments.Text = "Golden Moments every"
        Me.chkAT_EnableGoldenMoments.UseVisualStyleBackColor = True
        '
        'chkAT_GenericSailNames
        '
        Me.chkAT_GenericSailNames.AutoSize = True
        Me.chkAT_GenericSailNames.Checked = True
        Me.chkAT_GenericSailNames.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAT_GenericSailNames.Location = New System.Drawing.Point(15, 34)
        Me.chkAT_GenericSailNames.Name = "chkAT_GenericSailNames"
        Me.chkAT_GenericSailNames.Size = New System.Drawing.Size(150, 17)
        Me.chkAT_GenericSailNames.TabIndex = 3
        Me.chkAT_GenericSailNames.Text = "Use Generic Sail Names"
        Me.chkAT_GenericSailNames.UseVisualStyleBackColor = True
        '
        'numAT_MaxBsp
        '
        Me.numAT_MaxBsp.DecimalPlaces = 1
        Me.numAT_MaxBsp.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numAT_MaxBsp.Location = New System.Drawing.Point(196, 214)
        Me.numAT_MaxBsp.Name = "numAT_MaxBsp"
        Me.numAT_MaxBsp.Size = New System.Drawing.Size(63, 20)
        Me.numAT_MaxBsp.TabIndex = 2
        Me.numAT_MaxBsp.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numAT_MaxBsp.Value = New Decimal(New Integer() {12, 0, 0, 0})
        '
        'numAT_MaxHeel
        '
        Me.numAT_MaxHeel.DecimalPlaces = 1
        Me.numAT_MaxHeel.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numAT_MaxHeel.Location = New System.Drawing.Point(196, 188)
        Me.numAT_MaxHeel.Name = "numAT_MaxHeel"
        Me.numAT_MaxHeel.Size = New System.Drawing.Size(63, 20)
        Me.numAT_MaxHeel.TabIndex = 2
        Me.numAT_MaxHeel.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numAT_MaxHeel.Value = New Decimal(New Integer() {25, 0, 0, 0})
        '
        'numAT_MinBsp
        '
        Me.numAT_MinBsp.DecimalPlaces = 1
        Me.numAT_MinBsp.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numAT_MinBsp.Location = New System.Drawing.Point(57, 214)
        Me.numAT_MinBsp.Name = "numAT_MinBsp"
        Me.numAT_MinBsp.Size = New System.Drawing.Size(63, 20)
        Me.numAT_MinBsp.TabIndex = 2
        Me.numAT_MinBsp.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numAT_MinBsp.Value = New Decimal(New Integer() {7, 0, 0, 0})
        '
        'numAT_MinHeel
        '
        Me.numAT_MinHeel.DecimalPlaces = 1
        Me.numAT_MinHeel.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numAT_MinHeel.Location = New System.Drawing.Point(57, 188)
        Me.numAT_MinHeel.Name = "numAT_MinHeel"
        Me.numAT_MinHeel.Size = New System.Drawing.Size(63, 20)
        Me.numAT_MinHeel.TabIndex = 2
        Me.numAT_MinHeel.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numAT_MinHeel.Value = New Decimal(New Integer() {15, 0, 0, 0})
        '
        'numAT_MaxAwa
        '
        Me.numAT_MaxAwa.DecimalPlaces = 1
        Me.numAT_MaxAwa.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numAT_MaxAwa.Location = New System.Drawing.Point(196, 162)
        Me.numAT_MaxAwa.Name = "numAT_MaxAwa"
        Me.numAT_MaxAwa.Size = New System.Drawing.Size(63, 20)
        Me.numAT_MaxAwa.TabIndex = 2
        Me.numAT_MaxAwa.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numAT_MaxAwa.Value = New Decimal(New Integer() {30, 0, 0, 0})
        '
        'numAT_MinAwa
        '
        Me.numAT_MinAwa.DecimalPlaces = 1
        Me.numAT_MinAwa.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numAT_MinAwa.Location = New System.Drawing.Point(57, 162)
        Me.numAT_MinAwa.Name = "numAT_MinAwa"
        Me.numAT_MinAwa.Size = New System.Drawing.Size(63, 20)
        Me.numAT_MinAwa.TabIndex = 2
        Me.numAT_MinAwa.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numAT_MinAwa.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'txtAT_Jib
        '
        Me.txtAT_Jib.Location = New System.Drawing.Point(117, 97)
        Me.txtAT_Jib.Name = "txtAT_Jib"
        Me.txtAT_Jib.Size = New System.Drawing.Size(100, 20)
        Me.txtAT_Jib.TabIndex = 1
        Me.txtAT_Jib.Text = "Jib"
        Me.txtAT_Jib.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtAT_Mainsail
        '
        Me.txtAT_Mainsail.Location = New System.Drawing.Point(118, 68)
        Me.txtAT_Mainsail.Name = "txtAT_Mainsail"
        Me.txtAT_Mainsail.Size = New System.Drawing.Size(100, 20)
        Me.txtAT_Mainsail.TabIndex = 1
        Me.txtAT_Mainsail.Text = "Normal Main"
        Me.txtAT_Mainsail.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(134, 215)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(46, 13)
        Me.Label22.TabIndex = 0
        Me.Label22.Text = "Bsp Max"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(126, 190)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(63, 13)
        Me.Label21.TabIndex = 0
        Me.Label21.Text = "Heel Max"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(130, 164)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(60, 13)
        Me.Label20.TabIndex = 0
        Me.Label20.Text = "Awa Max"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(84, 100)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(23, 13)
        Me.Label19.TabIndex = 0
        Me.Label19.Text = "Jib"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(59, 71)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(48, 13)
        Me.Label18.TabIndex = 0
        Me.Label18.Text = "Mainsail"
        '
        'btnStopStream
        '
        Me.btnStopStream.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnStopStream.Enabled = False
        Me.btnStopStream.Image = CType(resources.GetObject("btnStopStream.Image"), System.Drawing.Image)
        Me.btnStopStream.Location = New System.Drawing.Point(116, 401)
        Me.btnStopStream.Name = "btnStopStream"
        Me.btnStopStream.Size = New System.Drawing.Size(105, 43)
        Me.btnStopStream.TabIndex = 35
        Me.btnStopStream.Text = "Stop        "
        Me.btnStopStream.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnStopStream.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnStopStream.UseVisualStyleBackColor = True
        '
        'btnStartStream
        '
        Me.btnStartStream.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnStartStream.Image = CType(resources.GetObject("btnStartStream.Image"), System.Drawing.Image)
        Me.btnStartStream.Location = New System.Drawing.Point(5, 401)
        Me.btnStartStream.Name = "btnStartStream"
        Me.btnStartStream.Size = New System.Drawing.Size(105, 43)
        Me.btnStartStream.TabIndex = 34
        Me.btnStartStream.Text = "Start"
        Me.btnStartStream.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnStartStream.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnStartStream.UseVisualStyleBackColor = True
        '
        'btnShowHideMessage
        '
        Me.btnShowHideMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnShowHideMessage.Location = New System.Drawing.Point(409, 5)
        Me.btnShowHideMessage.Name = "btnShowHideMessage"
        Me.btnShowHideMessage.Size = New System.Drawing.Size(26, 26)
        Me.btnShowHideMessage.TabIndex = 104
        Me.btnShowHideMessage.Text = ">>>"
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(251, 401)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(105, 43)
        Me.btnClose.TabIndex = 36
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'tmrSendStream
        '
        Me.tmrSendStream.Interval = 1000
        '
        'txtMessage
        '
        Me.txtMessage.Location = New System.Drawing.Point(442, 6)
        Me.txtMessage.Multiline = True
        Me.txtMessage.Name = "txtMessage"
        Me.txtMessage.Size = New System.Drawing.Size(342, 430)
        Me.txtMessage.TabIndex = 106
        '
        'chkFreeze
        '
        Me.chkFreeze.AutoSize = True
        Me.chkFreeze.Location = New System.Drawing.Point(726, 10)
        Me.chkFreeze.Name = "chkFreeze"
        Me.chkFreeze.Size = New System.Drawing.Size(58, 17)
        Me.chkFreeze.TabIndex = 107
        Me.chkFreeze.Text = "Freeze"
        Me.chkFreeze.UseVisualStyleBackColor = True
        '
        'tmrAutoTrigger
        '
        Me.tmrAutoTrigger.Interval = 2000
        '
        'frmUDPtoVSpars
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(791, 450)
        Me.Controls.Add(Me.chkFreeze)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnShowHideMessage)
        Me.Controls.Add(Me.tbcTabControl)
        Me.Controls.Add(Me.chkAutoStartStartup)
        Me.Controls.Add(Me.btnStopStream)
        Me.Controls.Add(Me.btnStartStream)
        Me.Controls.Add(Me.txtMessage)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmUDPtoVSpars"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "Vsparspipe"
        CType(Me.epErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbcTabControl.ResumeLayout(False)
        Me.tabUDP.ResumeLayout(False)
        Me.tabUDP.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.numiDataNetPort, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gpForwardStripesDataDfW.ResumeLayout(False)
        Me.gpForwardStripesDataDfW.PerformLayout()
        CType(Me.numDfWPort, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gpSendPerfDataToVSpars.ResumeLayout(False)
        Me.gpSendPerfDataToVSpars.PerformLayout()
        CType(Me.numSendPort, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numRcvPort, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPerfData.ResumeLayout(False)
        Me.tabPerfData.PerformLayout()
        CType(Me.numSailingRake, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.numData_PerfUDP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgVarMapping, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabVSparsToDfW.ResumeLayout(False)
        Me.tabVSparsToDfW.PerformLayout()
        CType(Me.numJVars10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numJVars9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numJVars8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numJVars7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numJVars6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numJVars5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numJVars4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numJVars3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numJVars2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numJVars1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabVSparsToiDataNet.ResumeLayout(False)
        Me.tabVSparsToiDataNet.PerformLayout()
        CType(Me.numIDN_Height10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numIDN_Height9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numIDN_Height8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numIDN_Height7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numIDN_Height6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numIDN_Height5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numIDN_Height4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numIDN_Height3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numIDN_Height2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numIDN_Height1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabAutoTrigger.ResumeLayout(False)
        Me.tabAutoTrigger.PerformLayout()
        Me.gpAutoTrigger.ResumeLayout(False)
        Me.gpAutoTrigger.PerformLayout()
        CType(Me.numAT_GoldenMomentsCounter, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numAT_MaxBsp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numAT_MaxHeel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numAT_MinBsp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numAT_MinHeel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numAT_MaxAwa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numAT_MinAwa, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
