<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUDPtoBravo
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If components IsNot Nothing Then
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUDPtoBravo))
        Me.chkEnabled = New System.Windows.Forms.CheckBox()
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.tbcTabControl = New System.Windows.Forms.TabControl()
        Me.tabAutoSailChange = New System.Windows.Forms.TabPage()
        Me.chkAutoSailChange = New System.Windows.Forms.CheckBox()
        Me.gpAutoSailChange = New System.Windows.Forms.GroupBox()
        Me.pnlBravoSails = New System.Windows.Forms.Panel()
        Me.pnlBravoSails_Values = New System.Windows.Forms.Panel()
        Me.txtBravoName_12 = New System.Windows.Forms.TextBox()
        Me.cboBravoSailType_12 = New System.Windows.Forms.ComboBox()
        Me.chkBravoSailEnabled_12 = New System.Windows.Forms.CheckBox()
        Me.txtObaSailname_12 = New System.Windows.Forms.TextBox()
        Me.txtBravoName_11 = New System.Windows.Forms.TextBox()
        Me.cboBravoSailType_11 = New System.Windows.Forms.ComboBox()
        Me.chkBravoSailEnabled_11 = New System.Windows.Forms.CheckBox()
        Me.txtObaSailname_11 = New System.Windows.Forms.TextBox()
        Me.txtBravoName_10 = New System.Windows.Forms.TextBox()
        Me.cboBravoSailType_10 = New System.Windows.Forms.ComboBox()
        Me.chkBravoSailEnabled_10 = New System.Windows.Forms.CheckBox()
        Me.txtObaSailname_10 = New System.Windows.Forms.TextBox()
        Me.txtBravoName_9 = New System.Windows.Forms.TextBox()
        Me.txtObaSailname_2 = New System.Windows.Forms.TextBox()
        Me.cboBravoSailType_9 = New System.Windows.Forms.ComboBox()
        Me.chkBravoSailEnabled_9 = New System.Windows.Forms.CheckBox()
        Me.txtBravoName_8 = New System.Windows.Forms.TextBox()
        Me.txtObaSailname_9 = New System.Windows.Forms.TextBox()
        Me.cboBravoSailType_8 = New System.Windows.Forms.ComboBox()
        Me.chkBravoSailEnabled_8 = New System.Windows.Forms.CheckBox()
        Me.txtBravoName_7 = New System.Windows.Forms.TextBox()
        Me.txtObaSailname_8 = New System.Windows.Forms.TextBox()
        Me.cboBravoSailType_7 = New System.Windows.Forms.ComboBox()
        Me.chkBravoSailEnabled_7 = New System.Windows.Forms.CheckBox()
        Me.txtBravoName_6 = New System.Windows.Forms.TextBox()
        Me.txtObaSailname_7 = New System.Windows.Forms.TextBox()
        Me.cboBravoSailType_6 = New System.Windows.Forms.ComboBox()
        Me.chkBravoSailEnabled_6 = New System.Windows.Forms.CheckBox()
        Me.txtBravoName_5 = New System.Windows.Forms.TextBox()
        Me.txtObaSailname_6 = New System.Windows.Forms.TextBox()
        Me.cboBravoSailType_5 = New System.Windows.Forms.ComboBox()
        Me.chkBravoSailEnabled_5 = New System.Windows.Forms.CheckBox()
        Me.txtBravoName_4 = New System.Windows.Forms.TextBox()
        Me.txtObaSailname_5 = New System.Windows.Forms.TextBox()
        Me.cboBravoSailType_4 = New System.Windows.Forms.ComboBox()
        Me.chkBravoSailEnabled_4 = New System.Windows.Forms.CheckBox()
        Me.txtBravoName_3 = New System.Windows.Forms.TextBox()
        Me.txtObaSailname_4 = New System.Windows.Forms.TextBox()
        Me.cboBravoSailType_3 = New System.Windows.Forms.ComboBox()
        Me.chkBravoSailEnabled_3 = New System.Windows.Forms.CheckBox()
        Me.txtBravoName_2 = New System.Windows.Forms.TextBox()
        Me.txtObaSailname_3 = New System.Windows.Forms.TextBox()
        Me.cboBravoSailType_2 = New System.Windows.Forms.ComboBox()
        Me.chkBravoSailEnabled_2 = New System.Windows.Forms.CheckBox()
        Me.txtBravoName_1 = New System.Windows.Forms.TextBox()
        Me.txtObaSailname_1 = New System.Windows.Forms.TextBox()
        Me.cboBravoSailType_1 = New System.Windows.Forms.ComboBox()
        Me.chkBravoSailEnabled_1 = New System.Windows.Forms.CheckBox()
        Me.txtBravoMainsailName = New System.Windows.Forms.TextBox()
        Me.txtObaMainsailName = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.chkBravoMainsailEnabled = New System.Windows.Forms.CheckBox()
        Me.pnlBravoSails_Labels = New System.Windows.Forms.Panel()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblAutoSailChange = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.numStability = New System.Windows.Forms.NumericUpDown()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.tabWindTables = New System.Windows.Forms.TabPage()
        Me.chkWindTables = New System.Windows.Forms.CheckBox()
        Me.gpWindTableTable = New System.Windows.Forms.GroupBox()
        Me.btnGetCurrWindTables = New System.Windows.Forms.Button()
        Me.btnListMappings = New System.Windows.Forms.Button()
        Me.btnSailMapping = New System.Windows.Forms.Button()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.numWindAngleTableBravoVarNum = New System.Windows.Forms.NumericUpDown()
        Me.numWindSpeedTableBravoVarNum = New System.Windows.Forms.NumericUpDown()
        Me.tabVSpars = New System.Windows.Forms.TabPage()
        Me.chkPerfDataVspars = New System.Windows.Forms.CheckBox()
        Me.gpPerfDataVspars = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.numBravoVar_BSP = New System.Windows.Forms.NumericUpDown()
        Me.numBravoVar_Heel = New System.Windows.Forms.NumericUpDown()
        Me.numBravoVar_AWA = New System.Windows.Forms.NumericUpDown()
        Me.chkAWA = New System.Windows.Forms.CheckBox()
        Me.chkHEEL = New System.Windows.Forms.CheckBox()
        Me.chkBSP = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.chkAutoStart = New System.Windows.Forms.CheckBox()
        Me.txtSendIP = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.numSendPort = New System.Windows.Forms.NumericUpDown()
        Me.btnCloseConx = New System.Windows.Forms.Button()
        Me.btnTestUDP = New System.Windows.Forms.Button()
        Me.btnResetUDP = New System.Windows.Forms.Button()
        Me.btnResetPort = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.numKeepAlive = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtMessage = New System.Windows.Forms.RichTextBox()
        Me.epErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.btnClose = New System.Windows.Forms.Button()
        Me.tmrPingBravoServer = New System.Windows.Forms.Timer(Me.components)
        Me.chkPauseMessages = New System.Windows.Forms.CheckBox()
        Me.pnlMain.SuspendLayout()
        Me.tbcTabControl.SuspendLayout()
        Me.tabAutoSailChange.SuspendLayout()
        Me.gpAutoSailChange.SuspendLayout()
        Me.pnlBravoSails.SuspendLayout()
        Me.pnlBravoSails_Values.SuspendLayout()
        Me.pnlBravoSails_Labels.SuspendLayout()
        CType(Me.numStability, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabWindTables.SuspendLayout()
        Me.gpWindTableTable.SuspendLayout()
        CType(Me.numWindAngleTableBravoVarNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numWindSpeedTableBravoVarNum, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabVSpars.SuspendLayout()
        Me.gpPerfDataVspars.SuspendLayout()
        CType(Me.numBravoVar_BSP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numBravoVar_Heel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numBravoVar_AWA, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.numSendPort, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numKeepAlive, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.epErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkEnabled
        '
        Me.chkEnabled.AutoSize = True
        Me.chkEnabled.Location = New System.Drawing.Point(13, 13)
        Me.chkEnabled.Name = "chkEnabled"
        Me.chkEnabled.Size = New System.Drawing.Size(65, 17)
        Me.chkEnabled.TabIndex = 0
        Me.chkEnabled.Text = "Enabled"
        Me.chkEnabled.UseVisualStyleBackColor = True
        '
        'pnlMain
        '
        Me.pnlMain.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pnlMain.Controls.Add(Me.tbcTabControl)
        Me.pnlMain.Controls.Add(Me.GroupBox1)
        Me.pnlMain.Location = New System.Drawing.Point(3, 36)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(471, 606)
        Me.pnlMain.TabIndex = 1
        '
        'tbcTabControl
        '
        Me.tbcTabControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.tbcTabControl.Controls.Add(Me.tabAutoSailChange)
        Me.tbcTabControl.Controls.Add(Me.tabWindTables)
        Me.tbcTabControl.Controls.Add(Me.tabVSpars)
        Me.tbcTabControl.Location = New System.Drawing.Point(10, 184)
        Me.tbcTabControl.Name = "tbcTabControl"
        Me.tbcTabControl.SelectedIndex = 0
        Me.tbcTabControl.Size = New System.Drawing.Size(446, 419)
        Me.tbcTabControl.TabIndex = 37
        '
        'tabAutoSailChange
        '
        Me.tabAutoSailChange.Controls.Add(Me.chkAutoSailChange)
        Me.tabAutoSailChange.Controls.Add(Me.gpAutoSailChange)
        Me.tabAutoSailChange.Location = New System.Drawing.Point(4, 22)
        Me.tabAutoSailChange.Name = "tabAutoSailChange"
        Me.tabAutoSailChange.Padding = New System.Windows.Forms.Padding(3)
        Me.tabAutoSailChange.Size = New System.Drawing.Size(438, 393)
        Me.tabAutoSailChange.TabIndex = 2
        Me.tabAutoSailChange.Text = "Auto Sail Change"
        Me.tabAutoSailChange.UseVisualStyleBackColor = True
        '
        'chkAutoSailChange
        '
        Me.chkAutoSailChange.AutoSize = True
        Me.chkAutoSailChange.Location = New System.Drawing.Point(28, 13)
        Me.chkAutoSailChange.Name = "chkAutoSailChange"
        Me.chkAutoSailChange.Size = New System.Drawing.Size(173, 17)
        Me.chkAutoSailChange.TabIndex = 78
        Me.chkAutoSailChange.Text = "Auto Sail Change From OBA"
        Me.chkAutoSailChange.UseVisualStyleBackColor = True
        '
        'gpAutoSailChange
        '
        Me.gpAutoSailChange.Controls.Add(Me.pnlBravoSails)
        Me.gpAutoSailChange.Controls.Add(Me.Label19)
        Me.gpAutoSailChange.Controls.Add(Me.numStability)
        Me.gpAutoSailChange.Controls.Add(Me.Label20)
        Me.gpAutoSailChange.Location = New System.Drawing.Point(12, 14)
        Me.gpAutoSailChange.Name = "gpAutoSailChange"
        Me.gpAutoSailChange.Size = New System.Drawing.Size(406, 362)
        Me.gpAutoSailChange.TabIndex = 77
        Me.gpAutoSailChange.TabStop = False
        '
        'pnlBravoSails
        '
        Me.pnlBravoSails.Controls.Add(Me.pnlBravoSails_Values)
        Me.pnlBravoSails.Controls.Add(Me.pnlBravoSails_Labels)
        Me.pnlBravoSails.Location = New System.Drawing.Point(16, 22)
        Me.pnlBravoSails.Name = "pnlBravoSails"
        Me.pnlBravoSails.Size = New System.Drawing.Size(372, 285)
        Me.pnlBravoSails.TabIndex = 93
        '
        'pnlBravoSails_Values
        '
        Me.pnlBravoSails_Values.AutoScroll = True
        Me.pnlBravoSails_Values.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlBravoSails_Values.Controls.Add(Me.txtBravoName_12)
        Me.pnlBravoSails_Values.Controls.Add(Me.cboBravoSailType_12)
        Me.pnlBravoSails_Values.Controls.Add(Me.chkBravoSailEnabled_12)
        Me.pnlBravoSails_Values.Controls.Add(Me.txtObaSailname_12)
        Me.pnlBravoSails_Values.Controls.Add(Me.txtBravoName_11)
        Me.pnlBravoSails_Values.Controls.Add(Me.cboBravoSailType_11)
        Me.pnlBravoSails_Values.Controls.Add(Me.chkBravoSailEnabled_11)
        Me.pnlBravoSails_Values.Controls.Add(Me.txtObaSailname_11)
        Me.pnlBravoSails_Values.Controls.Add(Me.txtBravoName_10)
        Me.pnlBravoSails_Values.Controls.Add(Me.cboBravoSailType_10)
        Me.pnlBravoSails_Values.Controls.Add(Me.chkBravoSailEnabled_10)
        Me.pnlBravoSails_Values.Controls.Add(Me.txtObaSailname_10)
        Me.pnlBravoSails_Values.Controls.Add(Me.txtBravoName_9)
        Me.pnlBravoSails_Values.Controls.Add(Me.txtObaSailname_2)
        Me.pnlBravoSails_Values.Controls.Add(Me.cboBravoSailType_9)
        Me.pnlBravoSails_Values.Controls.Add(Me.chkBravoSailEnabled_9)
        Me.pnlBravoSails_Values.Controls.Add(Me.txtBravoName_8)
        Me.pnlBravoSails_Values.Controls.Add(Me.txtObaSailname_9)
        Me.pnlBravoSails_Values.Controls.Add(Me.cboBravoSailType_8)
        Me.pnlBravoSails_Values.Controls.Add(Me.chkBravoSailEnabled_8)
        Me.pnlBravoSails_Values.Controls.Add(Me.txtBravoName_7)
        Me.pnlBravoSails_Values.Controls.Add(Me.txtObaSailname_8)
        Me.pnlBravoSails_Values.Controls.Add(Me.cboBravoSailType_7)
        Me.pnlBravoSails_Values.Controls.Add(Me.chkBravoSailEnabled_7)
        Me.pnlBravoSails_Values.Controls.Add(Me.txtBravoName_6)
        Me.pnlBravoSails_Values.Controls.Add(Me.txtObaSailname_7)
        Me.pnlBravoSails_Values.Controls.Add(Me.cboBravoSailType_6)
        Me.pnlBravoSails_Values.Controls.Add(Me.chkBravoSailEnabled_6)
        Me.pnlBravoSails_Values.Controls.Add(Me.txtBravoName_5)
        Me.pnlBravoSails_Values.Controls.Add(Me.txtObaSailname_6)
        Me.pnlBravoSails_Values.Controls.Add(Me.cboBravoSailType_5)
        Me.pnlBravoSails_Values.Controls.Add(Me.chkBravoSailEnabled_5)
        Me.pnlBravoSails_Values.Controls.Add(Me.txtBravoName_4)
        Me.pnlBravoSails_Values.Controls.Add(Me.txtObaSailname_5)
        Me.pnlBravoSails_Values.Controls.Add(Me.cboBravoSailType_4)
        Me.pnlBravoSails_Values.Controls.Add(Me.chkBravoSailEnabled_4)
        Me.pnlBravoSails_Values.Controls.Add(Me.txtBravoName_3)
        Me.pnlBravoSails_Values.Controls.Add(Me.txtObaSailname_4)
        Me.pnlBravoSails_Values.Controls.Add(Me.cboBravoSailType_3)
        Me.pnlBravoSails_Values.Controls.Add(Me.chkBravoSailEnabled_3)
        Me.pnlBravoSails_Values.Controls.Add(Me.txtBravoName_2)
        Me.pnlBravoSails_Values.Controls.Add(Me.txtObaSailname_3)
        Me.pnlBravoSails_Values.Controls.Add(Me.cboBravoSailType_2)
        Me.pnlBravoSails_Values.Controls.Add(Me.chkBravoSailEnabled_2)
        Me.pnlBravoSails_Values.Controls.Add(Me.txtBravoName_1)
        Me.pnlBravoSails_Values.Controls.Add(Me.txtObaSailname_1)
        Me.pnlBravoSails_Values.Controls.Add(Me.cboBravoSailType_1)
        Me.pnlBravoSails_Values.Controls.Add(Me.chkBravoSailEnabled_1)
        Me.pnlBravoSails_Values.Controls.Add(Me.txtBravoMainsailName)
        Me.pnlBravoSails_Values.Controls.Add(Me.txtObaMainsailName)
        Me.pnlBravoSails_Values.Controls.Add(Me.Label15)
        Me.pnlBravoSails_Values.Controls.Add(Me.chkBravoMainsailEnabled)
        Me.pnlBravoSails_Values.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBravoSails_Values.Location = New System.Drawing.Point(0, 28)
        Me.pnlBravoSails_Values.Name = "pnlBravoSails_Values"
        Me.pnlBravoSails_Values.Size = New System.Drawing.Size(372, 257)
        Me.pnlBravoSails_Values.TabIndex = 1
        '
        'txtBravoName_12
        '
        Me.txtBravoName_12.Enabled = False
        Me.txtBravoName_12.Location = New System.Drawing.Point(51, 326)
        Me.txtBravoName_12.Name = "txtBravoName_12"
        Me.txtBravoName_12.Size = New System.Drawing.Size(93, 20)
        Me.txtBravoName_12.TabIndex = 136
        Me.txtBravoName_12.Text = "<Not Used>"
        Me.txtBravoName_12.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cboBravoSailType_12
        '
        Me.cboBravoSailType_12.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBravoSailType_12.Enabled = False
        Me.cboBravoSailType_12.FormattingEnabled = True
        Me.cboBravoSailType_12.Items.AddRange(New Object() {"Upwind", "Downwind"})
        Me.cboBravoSailType_12.Location = New System.Drawing.Point(254, 326)
        Me.cboBravoSailType_12.Name = "cboBravoSailType_12"
        Me.cboBravoSailType_12.Size = New System.Drawing.Size(60, 21)
        Me.cboBravoSailType_12.TabIndex = 139
        '
        'chkBravoSailEnabled_12
        '
        Me.chkBravoSailEnabled_12.AutoSize = True
        Me.chkBravoSailEnabled_12.Location = New System.Drawing.Point(27, 329)
        Me.chkBravoSailEnabled_12.Name = "chkBravoSailEnabled_12"
        Me.chkBravoSailEnabled_12.Size = New System.Drawing.Size(15, 14)
        Me.chkBravoSailEnabled_12.TabIndex = 135
        Me.chkBravoSailEnabled_12.UseVisualStyleBackColor = True
        '
        'txtObaSailname_12
        '
        Me.txtObaSailname_12.Enabled = False
        Me.txtObaSailname_12.Location = New System.Drawing.Point(150, 326)
        Me.txtObaSailname_12.Name = "txtObaSailname_12"
        Me.txtObaSailname_12.Size = New System.Drawing.Size(98, 20)
        Me.txtObaSailname_12.TabIndex = 138
        Me.txtObaSailname_12.Text = "<Not Used>"
        Me.txtObaSailname_12.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtBravoName_11
        '
        Me.txtBravoName_11.Enabled = False
        Me.txtBravoName_11.Location = New System.Drawing.Point(51, 300)
        Me.txtBravoName_11.Name = "txtBravoName_11"
        Me.txtBravoName_11.Size = New System.Drawing.Size(93, 20)
        Me.txtBravoName_11.TabIndex = 131
        Me.txtBravoName_11.Text = "<Not Used>"
        Me.txtBravoName_11.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cboBravoSailType_11
        '
        Me.cboBravoSailType_11.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBravoSailType_11.Enabled = False
        Me.cboBravoSailType_11.FormattingEnabled = True
        Me.cboBravoSailType_11.Items.AddRange(New Object() {"Upwind", "Downwind"})
        Me.cboBravoSailType_11.Location = New System.Drawing.Point(254, 300)
        Me.cboBravoSailType_11.Name = "cboBravoSailType_11"
        Me.cboBravoSailType_11.Size = New System.Drawing.Size(60, 21)
        Me.cboBravoSailType_11.TabIndex = 134
        '
        'chkBravoSailEnabled_11
        '
        Me.chkBravoSailEnabled_11.AutoSize = True
        Me.chkBravoSailEnabled_11.Location = New System.Drawing.Point(27, 303)
        Me.chkBravoSailEnabled_11.Name = "chkBravoSailEnabled_11"
        Me.chkBravoSailEnabled_11.Size = New System.Drawing.Size(15, 14)
        Me.chkBravoSailEnabled_11.TabIndex = 130
        Me.chkBravoSailEnabled_11.UseVisualStyleBackColor = True
        '
        'txtObaSailname_11
        '
        Me.txtObaSailname_11.Enabled = False
        Me.txtObaSailname_11.Location = New System.Drawing.Point(150, 300)
        Me.txtObaSailname_11.Name = "txtObaSailname_11"
        Me.txtObaSailname_11.Size = New System.Drawing.Size(98, 20)
        Me.txtObaSailname_11.TabIndex = 133
        Me.txtObaSailname_11.Text = "<Not Used>"
        Me.txtObaSailname_11.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtBravoName_10
        '
        Me.txtBravoName_10.Enabled = False
        Me.txtBravoName_10.Location = New System.Drawing.Point(51, 274)
        Me.txtBravoName_10.Name = "txtBravoName_10"
        Me.txtBravoName_10.Size = New System.Drawing.Size(93, 20)
        Me.txtBravoName_10.TabIndex = 126
        Me.txtBravoName_10.Text = "<Not Used>"
        Me.txtBravoName_10.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cboBravoSailType_10
        '
        Me.cboBravoSailType_10.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBravoSailType_10.Enabled = False
        Me.cboBravoSailType_10.FormattingEnabled = True
        Me.cboBravoSailType_10.Items.AddRange(New Object() {"Upwind", "Downwind"})
        Me.cboBravoSailType_10.Location = New System.Drawing.Point(254, 274)
        Me.cboBravoSailType_10.Name = "cboBravoSailType_10"
        Me.cboBravoSailType_10.Size = New System.Drawing.Size(60, 21)
        Me.cboBravoSailType_10.TabIndex = 129
        '
        'chkBravoSailEnabled_10
        '
        Me.chkBravoSailEnabled_10.AutoSize = True
        Me.chkBravoSailEnabled_10.Location = New System.Drawing.Point(27, 277)
        Me.chkBravoSailEnabled_10.Name = "chkBravoSailEnabled_10"
        Me.chkBravoSailEnabled_10.Size = New System.Drawing.Size(15, 14)
        Me.chkBravoSailEnabled_10.TabIndex = 125
        Me.chkBravoSailEnabled_10.UseVisualStyleBackColor = True
        '
        'txtObaSailname_10
        '
        Me.txtObaSailname_10.Enabled = False
        Me.txtObaSailname_10.Location = New System.Drawing.Point(150, 274)
        Me.txtObaSailname_10.Name = "txtObaSailname_10"
        Me.txtObaSailname_10.Size = New System.Drawing.Size(98, 20)
        Me.txtObaSailname_10.TabIndex = 128
        Me.txtObaSailname_10.Text = "<Not Used>"
        Me.txtObaSailname_10.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtBravoName_9
        '
        Me.txtBravoName_9.Enabled = False
        Me.txtBravoName_9.Location = New System.Drawing.Point(51, 248)
        Me.txtBravoName_9.Name = "txtBravoName_9"
        Me.txtBravoName_9.Size = New System.Drawing.Size(93, 20)
        Me.txtBravoName_9.TabIndex = 121
        Me.txtBravoName_9.Text = "<Not Used>"
        Me.txtBravoName_9.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtObaSailname_2
        '
        Me.txtObaSailname_2.Enabled = False
        Me.txtObaSailname_2.Location = New System.Drawing.Point(150, 66)
        Me.txtObaSailname_2.Name = "txtObaSailname_2"
        Me.txtObaSailname_2.Size = New System.Drawing.Size(98, 20)
        Me.txtObaSailname_2.TabIndex = 88
        Me.txtObaSailname_2.Text = "<Not Used>"
        Me.txtObaSailname_2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cboBravoSailType_9
        '
        Me.cboBravoSailType_9.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBravoSailType_9.Enabled = False
        Me.cboBravoSailType_9.FormattingEnabled = True
        Me.cboBravoSailType_9.Items.AddRange(New Object() {"Upwind", "Downwind"})
        Me.cboBravoSailType_9.Location = New System.Drawing.Point(254, 248)
        Me.cboBravoSailType_9.Name = "cboBravoSailType_9"
        Me.cboBravoSailType_9.Size = New System.Drawing.Size(60, 21)
        Me.cboBravoSailType_9.TabIndex = 124
        '
        'chkBravoSailEnabled_9
        '
        Me.chkBravoSailEnabled_9.AutoSize = True
        Me.chkBravoSailEnabled_9.Location = New System.Drawing.Point(27, 251)
        Me.chkBravoSailEnabled_9.Name = "chkBravoSailEnabled_9"
        Me.chkBravoSailEnabled_9.Size = New System.Drawing.Size(15, 14)
        Me.chkBravoSailEnabled_9.TabIndex = 120
        Me.chkBravoSailEnabled_9.UseVisualStyleBackColor = True
        '
        'txtBravoName_8
        '
        Me.txtBravoName_8.Enabled = False
        Me.txtBravoName_8.Location = New System.Drawing.Point(51, 222)
        Me.txtBravoName_8.Name = "txtBravoName_8"
        Me.txtBravoName_8.Size = New System.Drawing.Size(93, 20)
        Me.txtBravoName_8.TabIndex = 116
        Me.txtBravoName_8.Text = "<Not Used>"
        Me.txtBravoName_8.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtObaSailname_9
        '
        Me.txtObaSailname_9.Enabled = False
        Me.txtObaSailname_9.Location = New System.Drawing.Point(150, 248)
        Me.txtObaSailname_9.Name = "txtObaSailname_9"
        Me.txtObaSailname_9.Size = New System.Drawing.Size(98, 20)
        Me.txtObaSailname_9.TabIndex = 123
        Me.txtObaSailname_9.Text = "<Not Used>"
        Me.txtObaSailname_9.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cboBravoSailType_8
        '
        Me.cboBravoSailType_8.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBravoSailType_8.Enabled = False
        Me.cboBravoSailType_8.FormattingEnabled = True
        Me.cboBravoSailType_8.Items.AddRange(New Object() {"Upwind", "Downwind"})
        Me.cboBravoSailType_8.Location = New System.Drawing.Point(254, 222)
        Me.cboBravoSailType_8.Name = "cboBravoSailType_8"
        Me.cboBravoSailType_8.Size = New System.Drawing.Size(60, 21)
        Me.cboBravoSailType_8.TabIndex = 119
        '
        'chkBravoSailEnabled_8
        '
        Me.chkBravoSailEnabled_8.AutoSize = True
        Me.chkBravoSailEnabled_8.Location = New System.Drawing.Point(27, 225)
        Me.chkBravoSailEnabled_8.Name = "chkBravoSailEnabled_8"
        Me.chkBravoSailEnabled_8.Size = New System.Drawing.Size(15, 14)
        Me.chkBravoSailEnabled_8.TabIndex = 115
        Me.chkBravoSailEnabled_8.UseVisualStyleBackColor = True
        '
        'txtBravoName_7
        '
        Me.txtBravoName_7.Enabled = False
        Me.txtBravoName_7.Location = New System.Drawing.Point(51, 196)
        Me.txtBravoName_7.Name = "txtBravoName_7"
        Me.txtBravoName_7.Size = New System.Drawing.Size(93, 20)
        Me.txtBravoName_7.TabIndex = 111
        Me.txtBravoName_7.Text = "<Not Used>"
        Me.txtBravoName_7.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtObaSailname_8
        '
        Me.txtObaSailname_8.Enabled = False
        Me.txtObaSailname_8.Location = New System.Drawing.Point(150, 222)
        Me.txtObaSailname_8.Name = "txtObaSailname_8"
        Me.txtObaSailname_8.Size = New System.Drawing.Size(98, 20)
        Me.txtObaSailname_8.TabIndex = 118
        Me.txtObaSailname_8.Text = "<Not Used>"
        Me.txtObaSailname_8.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cboBravoSailType_7
        '
        Me.cboBravoSailType_7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBravoSailType_7.Enabled = False
        Me.cboBravoSailType_7.FormattingEnabled = True
        Me.cboBravoSailType_7.Items.AddRange(New Object() {"Upwind", "Downwind"})
        Me.cboBravoSailType_7.Location = New System.Drawing.Point(254, 196)
        Me.cboBravoSailType_7.Name = "cboBravoSailType_7"
        Me.cboBravoSailType_7.Size = New System.Drawing.Size(60, 21)
        Me.cboBravoSailType_7.TabIndex = 114
        '
        'chkBravoSailEnabled_7
        '
        Me.chkBravoSailEnabled_7.AutoSize = True
        Me.chkBravoSailEnabled_7.Location = New System.Drawing.Point(27, 199)
        Me.chkBravoSailEnabled_7.Name = "chkBravoSailEnabled_7"
        Me.chkBravoSailEnabled_7.Size = New System.Drawing.Size(15, 14)
        Me.chkBravoSailEnabled_7.TabIndex = 110
        Me.chkBravoSailEnabled_7.UseVisualStyleBackColor = True
        '
        'txtBravoName_6
        '
        Me.txtBravoName_6.Enabled = False
        Me.txtBravoName_6.Location = New System.Drawing.Point(51, 170)
        Me.txtBravoName_6.Name = "txtBravoName_6"
        Me.txtBravoName_6.Size = New System.Drawing.Size(93, 20)
        Me.txtBravoName_6.TabIndex = 106
        Me.txtBravoName_6.Text = "<Not Used>"
        Me.txtBravoName_6.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtObaSailname_7
        '
        Me.txtObaSailname_7.Enabled = False
        Me.txtObaSailname_7.Location = New System.Drawing.Point(150, 196)
        Me.txtObaSailname_7.Name = "txtObaSailname_7"
        Me.txtObaSailname_7.Size = New System.Drawing.Size(98, 20)
        Me.txtObaSailname_7.TabIndex = 113
        Me.txtObaSailname_7.Text = "<Not Used>"
        Me.txtObaSailname_7.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cboBravoSailType_6
        '
        Me.cboBravoSailType_6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBravoSailType_6.Enabled = False
        Me.cboBravoSailType_6.FormattingEnabled = True
        Me.cboBravoSailType_6.Items.AddRange(New Object() {"Upwind", "Downwind"})
        Me.cboBravoSailType_6.Location = New System.Drawing.Point(254, 170)
        Me.cboBravoSailType_6.Name = "cboBravoSailType_6"
        Me.cboBravoSailType_6.Size = New System.Drawing.Size(60, 21)
        Me.cboBravoSailType_6.TabIndex = 109
        '
        'chkBravoSailEnabled_6
        '
        Me.chkBravoSailEnabled_6.AutoSize = True
        Me.chkBravoSailEnabled_6.Location = New System.Drawing.Point(27, 173)
        Me.chkBravoSailEnabled_6.Name = "chkBravoSailEnabled_6"
        Me.chkBravoSailEnabled_6.Size = New System.Drawing.Size(15, 14)
        Me.chkBravoSailEnabled_6.TabIndex = 105
        Me.chkBravoSailEnabled_6.UseVisualStyleBackColor = True
        '
        'txtBravoName_5
        '
        Me.txtBravoName_5.Enabled = False
        Me.txtBravoName_5.Location = New System.Drawing.Point(51, 144)
        Me.txtBravoName_5.Name = "txtBravoName_5"
        Me.txtBravoName_5.Size = New System.Drawing.Size(93, 20)
        Me.txtBravoName_5.TabIndex = 101
        Me.txtBravoName_5.Text = "<Not Used>"
        Me.txtBravoName_5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtObaSailname_6
        '
        Me.txtObaSailname_6.Enabled = False
        Me.txtObaSailname_6.Location = New System.Drawing.Point(150, 170)
        Me.txtObaSailname_6.Name = "txtObaSailname_6"
        Me.txtObaSailname_6.Size = New System.Drawing.Size(98, 20)
        Me.txtObaSailname_6.TabIndex = 108
        Me.txtObaSailname_6.Text = "<Not Used>"
        Me.txtObaSailname_6.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cboBravoSailType_5
        '
        Me.cboBravoSailType_5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBravoSailType_5.Enabled = False
        Me.cboBravoSailType_5.FormattingEnabled = True
        Me.cboBravoSailType_5.Items.AddRange(New Object() {"Upwind", "Downwind"})
        Me.cboBravoSailType_5.Location = New System.Drawing.Point(254, 144)
        Me.cboBravoSailType_5.Name = "cboBravoSailType_5"
        Me.cboBravoSailType_5.Size = New System.Drawing.Size(60, 21)
        Me.cboBravoSailType_5.TabIndex = 104
        '
        'chkBravoSailEnabled_5
        '
        Me.chkBravoSailEnabled_5.AutoSize = True
        Me.chkBravoSailEnabled_5.Location = New System.Drawing.Point(27, 147)
        Me.chkBravoSailEnabled_5.Name = "chkBravoSailEnabled_5"
        Me.chkBravoSailEnabled_5.Size = New System.Drawing.Size(15, 14)
        Me.chkBravoSailEnabled_5.TabIndex = 100
        Me.chkBravoSailEnabled_5.UseVisualStyleBackColor = True
        '
        'txtBravoName_4
        '
        Me.txtBravoName_4.Enabled = False
        Me.txtBravoName_4.Location = New System.Drawing.Point(51, 118)
        Me.txtBravoName_4.Name = "txtBravoName_4"
        Me.txtBravoName_4.Size = New System.Drawing.Size(93, 20)
        Me.txtBravoName_4.TabIndex = 96
        Me.txtBravoName_4.Text = "<Not Used>"
        Me.txtBravoName_4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtObaSailname_5
        '
        Me.txtObaSailname_5.Enabled = False
        Me.txtObaSailname_5.Location = New System.Drawing.Point(150, 144)
        Me.txtObaSailname_5.Name = "txtObaSailname_5"
        Me.txtObaSailname_5.Size = New System.Drawing.Size(98, 20)
        Me.txtObaSailname_5.TabIndex = 103
        Me.txtObaSailname_5.Text = "<Not Used>"
        Me.txtObaSailname_5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cboBravoSailType_4
        '
        Me.cboBravoSailType_4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBravoSailType_4.Enabled = False
        Me.cboBravoSailType_4.FormattingEnabled = True
        Me.cboBravoSailType_4.Items.AddRange(New Object() {"Upwind", "Downwind"})
        Me.cboBravoSailType_4.Location = New System.Drawing.Point(254, 118)
        Me.cboBravoSailType_4.Name = "cboBravoSailType_4"
        Me.cboBravoSailType_4.Size = New System.Drawing.Size(60, 21)
        Me.cboBravoSailType_4.TabIndex = 99
        '
        'chkBravoSailEnabled_4
        '
        Me.chkBravoSailEnabled_4.AutoSize = True
        Me.chkBravoSailEnabled_4.Location = New System.Drawing.Point(27, 121)
        Me.chkBravoSailEnabled_4.Name = "chkBravoSailEnabled_4"
        Me.chkBravoSailEnabled_4.Size = New System.Drawing.Size(15, 14)
        Me.chkBravoSailEnabled_4.TabIndex = 95
        Me.chkBravoSailEnabled_4.UseVisualStyleBackColor = True
        '
        'txtBravoName_3
        '
        Me.txtBravoName_3.Enabled = False
        Me.txtBravoName_3.Location = New System.Drawing.Point(51, 92)
        Me.txtBravoName_3.Name = "txtBravoName_3"
        Me.txtBravoName_3.Size = New System.Drawing.Size(93, 20)
        Me.txtBravoName_3.TabIndex = 91
        Me.txtBravoName_3.Text = "<Not Used>"
        Me.txtBravoName_3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtObaSailname_4
        '
        Me.txtObaSailname_4.Enabled = False
        Me.txtObaSailname_4.Location = New System.Drawing.Point(150, 118)
        Me.txtObaSailname_4.Name = "txtObaSailname_4"
        Me.txtObaSailname_4.Size = New System.Drawing.Size(98, 20)
        Me.txtObaSailname_4.TabIndex = 98
        Me.txtObaSailname_4.Text = "<Not Used>"
        Me.txtObaSailname_4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cboBravoSailType_3
        '
        Me.cboBravoSailType_3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBravoSailType_3.Enabled = False
        Me.cboBravoSailType_3.FormattingEnabled = True
        Me.cboBravoSailType_3.Items.AddRange(New Object() {"Upwind", "Downwind"})
        Me.cboBravoSailType_3.Location = New System.Drawing.Point(254, 92)
        Me.cboBravoSailType_3.Name = "cboBravoSailType_3"
        Me.cboBravoSailType_3.Size = New System.Drawing.Size(60, 21)
        Me.cboBravoSailType_3.TabIndex = 94
        '
        'chkBravoSailEnabled_3
        '
        Me.chkBravoSailEnabled_3.AutoSize = True
        Me.chkBravoSailEnabled_3.Location = New System.Drawing.Point(27, 95)
        Me.chkBravoSailEnabled_3.Name = "chkBravoSailEnabled_3"
        Me.chkBravoSailEnabled_3.Size = New System.Drawing.Size(15, 14)
        Me.chkBravoSailEnabled_3.TabIndex = 90
        Me.chkBravoSailEnabled_3.UseVisualStyleBackColor = True
        '
        'txtBravoName_2
        '
        Me.txtBravoName_2.Enabled = False
        Me.txtBravoName_2.Location = New System.Drawing.Point(51, 66)
        Me.txtBravoName_2.Name = "txtBravoName_2"
        Me.txtBravoName_2.Size = New System.Drawing.Size(93, 20)
        Me.txtBravoName_2.TabIndex = 86
        Me.txtBravoName_2.Text = "<Not Used>"
        Me.txtBravoName_2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtObaSailname_3
        '
        Me.txtObaSailname_3.Enabled = False
        Me.txtObaSailname_3.Location = New System.Drawing.Point(150, 92)
        Me.txtObaSailname_3.Name = "txtObaSailname_3"
        Me.txtObaSailname_3.Size = New System.Drawing.Size(98, 20)
        Me.txtObaSailname_3.TabIndex = 93
        Me.txtObaSailname_3.Text = "<Not Used>"
        Me.txtObaSailname_3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cboBravoSailType_2
        '
        Me.cboBravoSailType_2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBravoSailType_2.Enabled = False
        Me.cboBravoSailType_2.FormattingEnabled = True
        Me.cboBravoSailType_2.Items.AddRange(New Object() {"Upwind", "Downwind"})
        Me.cboBravoSailType_2.Location = New System.Drawing.Point(254, 66)
        Me.cboBravoSailType_2.Name = "cboBravoSailType_2"
        Me.cboBravoSailType_2.Size = New System.Drawing.Size(60, 21)
        Me.cboBravoSailType_2.TabIndex = 89
        '
        'chkBravoSailEnabled_2
        '
        Me.chkBravoSailEnabled_2.AutoSize = True
        Me.chkBravoSailEnabled_2.Location = New System.Drawing.Point(27, 69)
        Me.chkBravoSailEnabled_2.Name = "chkBravoSailEnabled_2"
        Me.chkBravoSailEnabled_2.Size = New System.Drawing.Size(15, 14)
        Me.chkBravoSailEnabled_2.TabIndex = 85
        Me.chkBravoSailEnabled_2.UseVisualStyleBackColor = True
        '
        'txtBravoName_1
        '
        Me.txtBravoName_1.Enabled = False
        Me.txtBravoName_1.Location = New System.Drawing.Point(51, 40)
        Me.txtBravoName_1.Name = "txtBravoName_1"
        Me.txtBravoName_1.Size = New System.Drawing.Size(93, 20)
        Me.txtBravoName_1.TabIndex = 81
        Me.txtBravoName_1.Text = "<Not Used>"
        Me.txtBravoName_1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtObaSailname_1
        '
        Me.txtObaSailname_1.Enabled = False
        Me.txtObaSailname_1.Location = New System.Drawing.Point(150, 40)
        Me.txtObaSailname_1.Name = "txtObaSailname_1"
        Me.txtObaSailname_1.Size = New System.Drawing.Size(98, 20)
        Me.txtObaSailname_1.TabIndex = 83
        Me.txtObaSailname_1.Text = "<Not Used>"
        Me.txtObaSailname_1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cboBravoSailType_1
        '
        Me.cboBravoSailType_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBravoSailType_1.Enabled = False
        Me.cboBravoSailType_1.FormattingEnabled = True
        Me.cboBravoSailType_1.Items.AddRange(New Object() {"Upwind", "Downwind"})
        Me.cboBravoSailType_1.Location = New System.Drawing.Point(254, 40)
        Me.cboBravoSailType_1.Name = "cboBravoSailType_1"
        Me.cboBravoSailType_1.Size = New System.Drawing.Size(60, 21)
        Me.cboBravoSailType_1.TabIndex = 84
        '
        'chkBravoSailEnabled_1
        '
        Me.chkBravoSailEnabled_1.AutoSize = True
        Me.chkBravoSailEnabled_1.Location = New System.Drawing.Point(27, 43)
        Me.chkBravoSailEnabled_1.Name = "chkBravoSailEnabled_1"
        Me.chkBravoSailEnabled_1.Size = New System.Drawing.Size(15, 14)
        Me.chkBravoSailEnabled_1.TabIndex = 80
        Me.chkBravoSailEnabled_1.UseVisualStyleBackColor = True
        '
        'txtBravoMainsailName
        '
        Me.txtBravoMainsailName.Enabled = False
        Me.txtBravoMainsailName.Location = New System.Drawing.Point(51, 8)
        Me.txtBravoMainsailName.Name = "txtBravoMainsailName"
        Me.txtBravoMainsailName.Size = New System.Drawing.Size(93, 20)
        Me.txtBravoMainsailName.TabIndex = 71
        Me.txtBravoMainsailName.Text = "Override"
        Me.txtBravoMainsailName.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtObaMainsailName
        '
        Me.txtObaMainsailName.Enabled = False
        Me.txtObaMainsailName.Location = New System.Drawing.Point(150, 8)
        Me.txtObaMainsailName.Name = "txtObaMainsailName"
        Me.txtObaMainsailName.Size = New System.Drawing.Size(98, 20)
        Me.txtObaMainsailName.TabIndex = 73
        Me.txtObaMainsailName.Text = "Override"
        Me.txtObaMainsailName.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(254, 11)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(73, 13)
        Me.Label15.TabIndex = 74
        Me.Label15.Text = "Main Reef 1+"
        '
        'chkBravoMainsailEnabled
        '
        Me.chkBravoMainsailEnabled.AutoSize = True
        Me.chkBravoMainsailEnabled.Location = New System.Drawing.Point(27, 11)
        Me.chkBravoMainsailEnabled.Name = "chkBravoMainsailEnabled"
        Me.chkBravoMainsailEnabled.Size = New System.Drawing.Size(15, 14)
        Me.chkBravoMainsailEnabled.TabIndex = 70
        Me.chkBravoMainsailEnabled.UseVisualStyleBackColor = True
        '
        'pnlBravoSails_Labels
        '
        Me.pnlBravoSails_Labels.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlBravoSails_Labels.Controls.Add(Me.Label14)
        Me.pnlBravoSails_Labels.Controls.Add(Me.Label5)
        Me.pnlBravoSails_Labels.Controls.Add(Me.lblAutoSailChange)
        Me.pnlBravoSails_Labels.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlBravoSails_Labels.Location = New System.Drawing.Point(0, 0)
        Me.pnlBravoSails_Labels.Name = "pnlBravoSails_Labels"
        Me.pnlBravoSails_Labels.Size = New System.Drawing.Size(372, 28)
        Me.pnlBravoSails_Labels.TabIndex = 0
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(175, 8)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(47, 13)
        Me.Label14.TabIndex = 86
        Me.Label14.Text = "OBA Tag"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(269, 8)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(31, 13)
        Me.Label5.TabIndex = 78
        Me.Label5.Text = "Type"
        '
        'lblAutoSailChange
        '
        Me.lblAutoSailChange.AutoSize = True
        Me.lblAutoSailChange.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAutoSailChange.Location = New System.Drawing.Point(64, 8)
        Me.lblAutoSailChange.Name = "lblAutoSailChange"
        Me.lblAutoSailChange.Size = New System.Drawing.Size(64, 13)
        Me.lblAutoSailChange.TabIndex = 86
        Me.lblAutoSailChange.Text = "Bravo Name"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(190, 333)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(12, 13)
        Me.Label19.TabIndex = 85
        Me.Label19.Text = "s"
        '
        'numStability
        '
        Me.numStability.Location = New System.Drawing.Point(124, 331)
        Me.numStability.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.numStability.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.numStability.Name = "numStability"
        Me.numStability.Size = New System.Drawing.Size(56, 20)
        Me.numStability.TabIndex = 84
        Me.numStability.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numStability.Value = New Decimal(New Integer() {15, 0, 0, 0})
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(50, 333)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(69, 13)
        Me.Label20.TabIndex = 83
        Me.Label20.Text = "Stable Duration"
        '
        'tabWindTables
        '
        Me.tabWindTables.Controls.Add(Me.chkWindTables)
        Me.tabWindTables.Controls.Add(Me.gpWindTableTable)
        Me.tabWindTables.Location = New System.Drawing.Point(4, 22)
        Me.tabWindTables.Name = "tabWindTables"
        Me.tabWindTables.Padding = New System.Windows.Forms.Padding(3)
        Me.tabWindTables.Size = New System.Drawing.Size(438, 393)
        Me.tabWindTables.TabIndex = 0
        Me.tabWindTables.Text = "Wind Tables"
        Me.tabWindTables.UseVisualStyleBackColor = True
        '
        'chkWindTables
        '
        Me.chkWindTables.AutoSize = True
        Me.chkWindTables.Location = New System.Drawing.Point(38, 16)
        Me.chkWindTables.Name = "chkWindTables"
        Me.chkWindTables.Size = New System.Drawing.Size(140, 17)
        Me.chkWindTables.TabIndex = 79
        Me.chkWindTables.Text = "Wind Tables from OBA"
        Me.chkWindTables.UseVisualStyleBackColor = True
        '
        'gpWindTableTable
        '
        Me.gpWindTableTable.Controls.Add(Me.btnGetCurrWindTables)
        Me.gpWindTableTable.Controls.Add(Me.btnListMappings)
        Me.gpWindTableTable.Controls.Add(Me.btnSailMapping)
        Me.gpWindTableTable.Controls.Add(Me.Label12)
        Me.gpWindTableTable.Controls.Add(Me.Label11)
        Me.gpWindTableTable.Controls.Add(Me.Label10)
        Me.gpWindTableTable.Controls.Add(Me.Label9)
        Me.gpWindTableTable.Controls.Add(Me.numWindAngleTableBravoVarNum)
        Me.gpWindTableTable.Controls.Add(Me.numWindSpeedTableBravoVarNum)
        Me.gpWindTableTable.Enabled = False
        Me.gpWindTableTable.Location = New System.Drawing.Point(23, 17)
        Me.gpWindTableTable.Name = "gpWindTableTable"
        Me.gpWindTableTable.Size = New System.Drawing.Size(252, 253)
        Me.gpWindTableTable.TabIndex = 37
        Me.gpWindTableTable.TabStop = False
        '
        'btnGetCurrWindTables
        '
        Me.btnGetCurrWindTables.Location = New System.Drawing.Point(47, 205)
        Me.btnGetCurrWindTables.Name = "btnGetCurrWindTables"
        Me.btnGetCurrWindTables.Size = New System.Drawing.Size(156, 27)
        Me.btnGetCurrWindTables.TabIndex = 62
        Me.btnGetCurrWindTables.Text = "Update Current Wind Table Rows"
        Me.btnGetCurrWindTables.UseVisualStyleBackColor = True
        '
        'btnListMappings
        '
        Me.btnListMappings.Location = New System.Drawing.Point(47, 117)
        Me.btnListMappings.Name = "btnListMappings"
        Me.btnListMappings.Size = New System.Drawing.Size(156, 27)
        Me.btnListMappings.TabIndex = 62
        Me.btnListMappings.Text = "List Rev.125 Wind Table Mappings"
        Me.btnListMappings.UseVisualStyleBackColor = True
        '
        'btnSailMapping
        '
        Me.btnSailMapping.Location = New System.Drawing.Point(47, 162)
        Me.btnSailMapping.Name = "btnSailMapping"
        Me.btnSailMapping.Size = New System.Drawing.Size(156, 27)
        Me.btnSailMapping.TabIndex = 62
        Me.btnSailMapping.Text = "Edit Sail Mapping"
        Me.btnSailMapping.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(25, 52)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(38, 13)
        Me.Label12.TabIndex = 61
        Me.Label12.Text = "Speed"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(25, 78)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(34, 13)
        Me.Label11.TabIndex = 61
        Me.Label11.Text = "Angle"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(12, 29)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(58, 13)
        Me.Label10.TabIndex = 61
        Me.Label10.Text = "Variable #"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(77, 29)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(53, 13)
        Me.Label9.TabIndex = 61
        Me.Label9.Text = "Var Name"
        '
        'numWindAngleTableBravoVarNum
        '
        Me.numWindAngleTableBravoVarNum.Location = New System.Drawing.Point(76, 76)
        Me.numWindAngleTableBravoVarNum.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.numWindAngleTableBravoVarNum.Name = "numWindAngleTableBravoVarNum"
        Me.numWindAngleTableBravoVarNum.Size = New System.Drawing.Size(60, 20)
        Me.numWindAngleTableBravoVarNum.TabIndex = 59
        Me.numWindAngleTableBravoVarNum.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numWindAngleTableBravoVarNum.Value = New Decimal(New Integer() {1000, 0, 0, 0})
        '
        'numWindSpeedTableBravoVarNum
        '
        Me.numWindSpeedTableBravoVarNum.Location = New System.Drawing.Point(76, 50)
        Me.numWindSpeedTableBravoVarNum.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.numWindSpeedTableBravoVarNum.Name = "numWindSpeedTableBravoVarNum"
        Me.numWindSpeedTableBravoVarNum.Size = New System.Drawing.Size(60, 20)
        Me.numWindSpeedTableBravoVarNum.TabIndex = 60
        Me.numWindSpeedTableBravoVarNum.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numWindSpeedTableBravoVarNum.Value = New Decimal(New Integer() {1000, 0, 0, 0})
        '
        'tabVSpars
        '
        Me.tabVSpars.Controls.Add(Me.chkPerfDataVspars)
        Me.tabVSpars.Controls.Add(Me.gpPerfDataVspars)
        Me.tabVSpars.Location = New System.Drawing.Point(4, 22)
        Me.tabVSpars.Name = "tabVSpars"
        Me.tabVSpars.Padding = New System.Windows.Forms.Padding(3)
        Me.tabVSpars.Size = New System.Drawing.Size(438, 393)
        Me.tabVSpars.TabIndex = 1
        Me.tabVSpars.Text = "VSPARS"
        Me.tabVSpars.UseVisualStyleBackColor = True
        '
        'chkPerfDataVspars
        '
        Me.chkPerfDataVspars.AutoSize = True
        Me.chkPerfDataVspars.Location = New System.Drawing.Point(76, 16)
        Me.chkPerfDataVspars.Name = "chkPerfDataVspars"
        Me.chkPerfDataVspars.Size = New System.Drawing.Size(121, 17)
        Me.chkPerfDataVspars.TabIndex = 80
        Me.chkPerfDataVspars.Text = "Perf Data From OBA"
        Me.chkPerfDataVspars.UseVisualStyleBackColor = True
        '
        'gpPerfDataVspars
        '
        Me.gpPerfDataVspars.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gpPerfDataVspars.Controls.Add(Me.Label6)
        Me.gpPerfDataVspars.Controls.Add(Me.numBravoVar_BSP)
        Me.gpPerfDataVspars.Controls.Add(Me.numBravoVar_Heel)
        Me.gpPerfDataVspars.Controls.Add(Me.numBravoVar_AWA)
        Me.gpPerfDataVspars.Controls.Add(Me.chkAWA)
        Me.gpPerfDataVspars.Controls.Add(Me.chkHEEL)
        Me.gpPerfDataVspars.Controls.Add(Me.chkBSP)
        Me.gpPerfDataVspars.Location = New System.Drawing.Point(61, 17)
        Me.gpPerfDataVspars.Name = "gpPerfDataVspars"
        Me.gpPerfDataVspars.Size = New System.Drawing.Size(180, 154)
        Me.gpPerfDataVspars.TabIndex = 37
        Me.gpPerfDataVspars.TabStop = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(83, 22)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(53, 13)
        Me.Label6.TabIndex = 58
        Me.Label6.Text = "Var Name"
        '
        'numBravoVar_BSP
        '
        Me.numBravoVar_BSP.Location = New System.Drawing.Point(82, 95)
        Me.numBravoVar_BSP.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.numBravoVar_BSP.Name = "numBravoVar_BSP"
        Me.numBravoVar_BSP.Size = New System.Drawing.Size(60, 20)
        Me.numBravoVar_BSP.TabIndex = 57
        Me.numBravoVar_BSP.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numBravoVar_BSP.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'numBravoVar_Heel
        '
        Me.numBravoVar_Heel.Location = New System.Drawing.Point(82, 69)
        Me.numBravoVar_Heel.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.numBravoVar_Heel.Name = "numBravoVar_Heel"
        Me.numBravoVar_Heel.Size = New System.Drawing.Size(60, 20)
        Me.numBravoVar_Heel.TabIndex = 57
        Me.numBravoVar_Heel.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numBravoVar_Heel.Value = New Decimal(New Integer() {4, 0, 0, 0})
        '
        'numBravoVar_AWA
        '
        Me.numBravoVar_AWA.Location = New System.Drawing.Point(82, 43)
        Me.numBravoVar_AWA.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.numBravoVar_AWA.Name = "numBravoVar_AWA"
        Me.numBravoVar_AWA.Size = New System.Drawing.Size(60, 20)
        Me.numBravoVar_AWA.TabIndex = 57
        Me.numBravoVar_AWA.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numBravoVar_AWA.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'chkAWA
        '
        Me.chkAWA.AutoSize = True
        Me.chkAWA.Location = New System.Drawing.Point(22, 46)
        Me.chkAWA.Name = "chkAWA"
        Me.chkAWA.Size = New System.Drawing.Size(51, 17)
        Me.chkAWA.TabIndex = 35
        Me.chkAWA.Text = "AWA"
        Me.chkAWA.UseVisualStyleBackColor = True
        '
        'chkHEEL
        '
        Me.chkHEEL.AutoSize = True
        Me.chkHEEL.Location = New System.Drawing.Point(22, 70)
        Me.chkHEEL.Name = "chkHEEL"
        Me.chkHEEL.Size = New System.Drawing.Size(54, 17)
        Me.chkHEEL.TabIndex = 35
        Me.chkHEEL.Text = "HEEL"
        Me.chkHEEL.UseVisualStyleBackColor = True
        '
        'chkBSP
        '
        Me.chkBSP.AutoSize = True
        Me.chkBSP.Location = New System.Drawing.Point(22, 96)
        Me.chkBSP.Name = "chkBSP"
        Me.chkBSP.Size = New System.Drawing.Size(47, 17)
        Me.chkBSP.TabIndex = 35
        Me.chkBSP.Text = "BSP"
        Me.chkBSP.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.chkAutoStart)
        Me.GroupBox1.Controls.Add(Me.txtSendIP)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.numSendPort)
        Me.GroupBox1.Controls.Add(Me.btnCloseConx)
        Me.GroupBox1.Controls.Add(Me.btnTestUDP)
        Me.GroupBox1.Controls.Add(Me.btnResetUDP)
        Me.GroupBox1.Controls.Add(Me.btnResetPort)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.numKeepAlive)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Location = New System.Drawing.Point(10, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(370, 174)
        Me.GroupBox1.TabIndex = 36
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Bravo Computer Address"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(13, 74)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(118, 13)
        Me.Label8.TabIndex = 36
        Me.Label8.Text = "Auto connect at startup"
        '
        'chkAutoStart
        '
        Me.chkAutoStart.AutoSize = True
        Me.chkAutoStart.Location = New System.Drawing.Point(141, 73)
        Me.chkAutoStart.Name = "chkAutoStart"
        Me.chkAutoStart.Size = New System.Drawing.Size(15, 14)
        Me.chkAutoStart.TabIndex = 35
        Me.chkAutoStart.UseVisualStyleBackColor = True
        '
        'txtSendIP
        '
        Me.txtSendIP.Location = New System.Drawing.Point(141, 19)
        Me.txtSendIP.Name = "txtSendIP"
        Me.txtSendIP.Size = New System.Drawing.Size(104, 20)
        Me.txtSendIP.TabIndex = 0
        Me.txtSendIP.Text = "127.0.0.1"
        Me.txtSendIP.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(83, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(48, 13)
        Me.Label1.TabIndex = 24
        Me.Label1.Text = "IP Addr."
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(74, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(57, 13)
        Me.Label2.TabIndex = 26
        Me.Label2.Text = "Send Port"
        '
        'numSendPort
        '
        Me.numSendPort.Location = New System.Drawing.Point(141, 46)
        Me.numSendPort.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.numSendPort.Minimum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.numSendPort.Name = "numSendPort"
        Me.numSendPort.Size = New System.Drawing.Size(104, 20)
        Me.numSendPort.TabIndex = 34
        Me.numSendPort.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numSendPort.Value = New Decimal(New Integer() {5242, 0, 0, 0})
        '
        'btnCloseConx
        '
        Me.btnCloseConx.Location = New System.Drawing.Point(217, 125)
        Me.btnCloseConx.Name = "btnCloseConx"
        Me.btnCloseConx.Size = New System.Drawing.Size(88, 31)
        Me.btnCloseConx.TabIndex = 4
        Me.btnCloseConx.Text = "Close Conx"
        Me.btnCloseConx.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnCloseConx.UseVisualStyleBackColor = True
        '
        'btnTestUDP
        '
        Me.btnTestUDP.Location = New System.Drawing.Point(113, 125)
        Me.btnTestUDP.Name = "btnTestUDP"
        Me.btnTestUDP.Size = New System.Drawing.Size(88, 31)
        Me.btnTestUDP.TabIndex = 4
        Me.btnTestUDP.Text = "Test Link"
        Me.btnTestUDP.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnTestUDP.UseVisualStyleBackColor = True
        '
        'btnResetUDP
        '
        Me.btnResetUDP.Location = New System.Drawing.Point(16, 125)
        Me.btnResetUDP.Name = "btnResetUDP"
        Me.btnResetUDP.Size = New System.Drawing.Size(84, 31)
        Me.btnResetUDP.TabIndex = 4
        Me.btnResetUDP.Text = "Reset UDP"
        Me.btnResetUDP.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnResetUDP.UseVisualStyleBackColor = True
        '
        'btnResetPort
        '
        Me.btnResetPort.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnResetPort.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnResetPort.Location = New System.Drawing.Point(251, 44)
        Me.btnResetPort.Name = "btnResetPort"
        Me.btnResetPort.Size = New System.Drawing.Size(45, 22)
        Me.btnResetPort.TabIndex = 7
        Me.btnResetPort.Text = "Reset"
        Me.btnResetPort.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnResetPort.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(42, 98)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(89, 13)
        Me.Label3.TabIndex = 26
        Me.Label3.Text = "Keep Alive (secs)"
        '
        'numKeepAlive
        '
        Me.numKeepAlive.Location = New System.Drawing.Point(141, 96)
        Me.numKeepAlive.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.numKeepAlive.Name = "numKeepAlive"
        Me.numKeepAlive.Size = New System.Drawing.Size(104, 20)
        Me.numKeepAlive.TabIndex = 34
        Me.numKeepAlive.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numKeepAlive.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(255, 98)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(24, 13)
        Me.Label4.TabIndex = 26
        Me.Label4.Text = "sec"
        '
        'txtMessage
        '
        Me.txtMessage.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMessage.Location = New System.Drawing.Point(480, 36)
        Me.txtMessage.Name = "txtMessage"
        Me.txtMessage.Size = New System.Drawing.Size(432, 567)
        Me.txtMessage.TabIndex = 31
        Me.txtMessage.Text = ""
        '
        'epErrorProvider
        '
        Me.epErrorProvider.ContainerControl = Me
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnClose.Location = New System.Drawing.Point(790, 609)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(122, 39)
        Me.btnClose.TabIndex = 7
        Me.btnClose.Text = "Cancel, close"
        Me.btnClose.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'tmrPingBravoServer
        '
        Me.tmrPingBravoServer.Interval = 5000
        '
        'chkPauseMessages
        '
        Me.chkPauseMessages.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkPauseMessages.AutoSize = True
        Me.chkPauseMessages.Location = New System.Drawing.Point(847, 12)
        Me.chkPauseMessages.Name = "chkPauseMessages"
        Me.chkPauseMessages.Size = New System.Drawing.Size(56, 17)
        Me.chkPauseMessages.TabIndex = 33
        Me.chkPauseMessages.Text = "Pause"
        Me.chkPauseMessages.UseVisualStyleBackColor = True
        '
        'frmUDPtoBravo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(918, 654)
        Me.Controls.Add(Me.chkPauseMessages)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.chkEnabled)
        Me.Controls.Add(Me.txtMessage)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmUDPtoBravo"
        Me.Text = "OBA to Bravo RBSP Controller"
        Me.pnlMain.ResumeLayout(False)
        Me.tbcTabControl.ResumeLayout(False)
        Me.tabAutoSailChange.ResumeLayout(False)
        Me.tabAutoSailChange.PerformLayout()
        Me.gpAutoSailChange.ResumeLayout(False)
        Me.gpAutoSailChange.PerformLayout()
        Me.pnlBravoSails.ResumeLayout(False)
        Me.pnlBravoSails_Values.ResumeLayout(False)
        Me.pnlBravoSails_Values.PerformLayout()
        Me.pnlBravoSails_Labels.ResumeLayout(False)
        Me.pnlBravoSails_Labels.PerformLayout()
        CType(Me.numStability, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabWindTables.ResumeLayout(False)
        Me.tabWindTables.PerformLayout()
        Me.gpWindTableTable.ResumeLayout(False)
        Me.gpWindTableTable.PerformLayout()
        CType(Me.numWindAngleTableBravoVarNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numWindSpeedTableBravoVarNum, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabVSpars.ResumeLayout(False)
        Me.tabVSpars.PerformLayout()
        Me.gpPerfDataVspars.ResumeLayout(False)
        Me.gpPerfDataVspars.PerformLayout()
        CType(Me.numBravoVar_BSP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numBravoVar_Heel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numBravoVar_AWA, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.numSendPort, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numKeepAlive, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.epErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtSendIP As System.Windows.Forms.TextBox
    Friend WithEvents btnResetUDP As System.Windows.Forms.Button
    Friend WithEvents epErrorProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents txtMessage As System.Windows.Forms.RichTextBox
    Friend WithEvents numSendPort As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnResetPort As System.Windows.Forms.Button
    Friend WithEvents chkAWA As System.Windows.Forms.CheckBox
    Friend WithEvents chkHEEL As System.Windows.Forms.CheckBox
    Friend WithEvents chkBSP As System.Windows.Forms.CheckBox
    Friend WithEvents tmrPingBravoServer As System.Windows.Forms.Timer
    Friend WithEvents numKeepAlive As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents gpPerfDataVspars As System.Windows.Forms.GroupBox
    Friend WithEvents gpAutoSailChange As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents numBravoVar_BSP As System.Windows.Forms.NumericUpDown
    Friend WithEvents numBravoVar_Heel As System.Windows.Forms.NumericUpDown
    Friend WithEvents numBravoVar_AWA As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents numStability As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents chkAutoSailChange As System.Windows.Forms.CheckBox
    Friend WithEvents lblAutoSailChange As System.Windows.Forms.Label
    Friend WithEvents chkPauseMessages As System.Windows.Forms.CheckBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents chkAutoStart As System.Windows.Forms.CheckBox
    Friend WithEvents gpWindTableTable As System.Windows.Forms.GroupBox
    Friend WithEvents btnTestUDP As System.Windows.Forms.Button
    Friend WithEvents chkWindTables As System.Windows.Forms.CheckBox
    Friend WithEvents chkPerfDataVspars As System.Windows.Forms.CheckBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents numWindAngleTableBravoVarNum As System.Windows.Forms.NumericUpDown
    Friend WithEvents numWindSpeedTableBravoVarNum As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents btnSailMapping As System.Windows.Forms.Button
    Friend WithEvents tbcTabControl As System.Windows.Forms.TabControl
    Friend WithEvents tabWindTables As System.Windows.Forms.TabPage
    Friend WithEvents tabVSpars As System.Windows.Forms.TabPage
    Friend WithEvents tabAutoSailChange As System.Windows.Forms.TabPage
    Friend WithEvents btnGetCurrWindTables As System.Windows.Forms.Button
    Friend WithEvents btnCloseConx As System.Windows.Forms.Button
    Friend WithEvents btnListMappings As System.Windows.Forms.Button
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents pnlBravoSails As System.Windows.Forms.Panel
    Friend WithEvents pnlBravoSails_Labels As System.Windows.Forms.Panel
    Friend WithEvents pnlBravoSails_Values As System.Windows.Forms.Panel
    Friend WithEvents txtBravoName_12 As System.Windows.Forms.TextBox
    Friend WithEvents cboBravoSailType_12 As System.Windows.Forms.ComboBox
    Friend WithEvents chkBravoSailEnabled_12 As System.Windows.Forms.CheckBox
    Friend WithEvents txtObaSailname_12 As System.Windows.Forms.TextBox
    Friend WithEvents txtBravoName_11 As System.Windows.Forms.TextBox
    Friend WithEvents cboBravoSailType_11 As System.Windows.Forms.ComboBox
    Friend WithEvents chkBravoSailEnabled_11 As System.Windows.Forms.CheckBox
    Friend WithEvents txtObaSailname_11 As System.Windows.Forms.TextBox
    Friend WithEvents txtBravoName_10 As System.Windows.Forms.TextBox
    Friend WithEvents cboBravoSailType_10 As System.Windows.Forms.ComboBox
    Friend WithEvents chkBravoSailEnabled_10 As System.Windows.Forms.CheckBox
    Friend WithEvents txtObaSailname_10 As System.Windows.Forms.TextBox
    Friend WithEvents txtBravoName_9 As System.Windows.Forms.TextBox
    Friend WithEvents txtObaSailname_2 As System.Windows.Forms.TextBox
    Friend WithEvents cboBravoSailType_9 As System.Windows.Forms.ComboBox
    Friend WithEvents chkBravoSailEnabled_9 As System.Windows.Forms.CheckBox
    Friend WithEvents txtBravoName_8 As System.Windows.Forms.TextBox
    Friend WithEvents txtObaSailname_9 As System.Windows.Forms.TextBox
    Friend WithEvents cboBravoSailType_8 As System.Windows.Forms.ComboBox
    Friend WithEvents chkBravoSailEnabled_8 As System.Windows.Forms.CheckBox
    Friend WithEvents txtBravoName_7 As System.Windows.Forms.TextBox
    Friend WithEvents txtObaSailname_8 As System.Windows.Forms.TextBox
    Friend WithEvents cboBravoSailType_7 As System.Windows.Forms.ComboBox
    Friend WithEvents chkBravoSailEnabled_7 As System.Windows.Forms.CheckBox
    Friend WithEvents txtBravoName_6 As System.Windows.Forms.TextBox
    Friend WithEvents txtObaSailname_7 As System.Windows.Forms.TextBox
    Friend WithEvents cboBravoSailType_6 As System.Windows.Forms.ComboBox
    Friend WithEvents chkBravoSailEnabled_6 As System.Windows.Forms.CheckBox
    Friend WithEvents txtBravoName_5 As System.Windows.Forms.TextBox
    Friend WithEvents txtObaSailname_6 As System.Windows.Forms.TextBox
    Friend WithEvents cboBravoSailType_5 As System.Windows.Forms.ComboBox
    Friend WithEvents chkBravoSailEnabled_5 As System.Windows.Forms.CheckBox
    Friend WithEvents txtBravoName_4 As System.Windows.Forms.TextBox
    Friend WithEvents txtObaSailname_5 As System.Windows.Forms.TextBox
    Friend WithEvents cboBravoSailType_4 As System.Windows.Forms.ComboBox
    Friend WithEvents chkBravoSailEnabled_4 As System.Windows.Forms.CheckBox
    Friend WithEvents txtBravoName_3 As System.Windows.Forms.TextBox
    Friend WithEvents txtObaSailname_4 As System.Windows.Forms.TextBox
    Friend WithEvents cboBravoSailType_3 As System.Windows.Forms.ComboBox
    Friend WithEvents chkBravoSailEnabled_3 As System.Windows.Forms.CheckBox
    Friend WithEvents txtBravoName_2 As System.Windows.Forms.TextBox
    Friend WithEvents txtObaSailname_3 As System.Windows.Forms.TextBox
    Friend WithEvents cboBravoSailType_2 As System.Windows.Forms.ComboBox
    Friend WithEvents chkBravoSailEnabled_2 As System.Windows.Forms.CheckBox
    Friend WithEvents txtBravoName_1 As System.Windows.Forms.TextBox
    Friend WithEvents txtObaSailname_1 As System.Windows.Forms.TextBox
    Friend WithEvents cboBravoSailType_1 As System.Windows.Forms.ComboBox
    Friend WithEvents chkBravoSailEnabled_1 As System.Windows.Forms.CheckBox
    Friend WithEvents txtBravoMainsailName As System.Windows.Forms.TextBox
    Friend WithEvents txtObaMainsailName As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents chkBravoMainsailEnabled As System.Windows.Forms.CheckBox
End Class
