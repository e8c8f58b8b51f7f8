Namespace CrossoverChartUC
Partial Class frmOptions
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOptions))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.ttToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtB_ImagePath = New System.Windows.Forms.TextBox()
        Me.rdbL_SourceExpedition = New System.Windows.Forms.RadioButton()
        Me.rdbL_SourceDfW = New System.Windows.Forms.RadioButton()
        Me.rdbL_SourceNone = New System.Windows.Forms.RadioButton()
        Me.chkP_AutoLoadPolar = New System.Windows.Forms.CheckBox()
        Me.rdbC_TWAvsTWS = New System.Windows.Forms.RadioButton()
        Me.rdbC_TWSvsTWA = New System.Windows.Forms.RadioButton()
        Me.chkC_InvertTWS = New System.Windows.Forms.CheckBox()
        Me.chkC_InvertTWA = New System.Windows.Forms.CheckBox()
        Me.chkO_AutomaticallyCheckForUpdates = New System.Windows.Forms.CheckBox()
        Me.txtB_ImagePath_m = New System.Windows.Forms.TextBox()
        Me.chkP_DisplayBSPlabels = New System.Windows.Forms.CheckBox()
        Me.chkP_DisplayTargetLabels = New System.Windows.Forms.CheckBox()
        Me.chkP_DisplayTargLines = New System.Windows.Forms.CheckBox()
        Me.tbcTabControl = New System.Windows.Forms.TabControl()
        Me.tabGraph = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.gpAppWindGraphScale = New System.Windows.Forms.GroupBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.numC_AWAMax = New System.Windows.Forms.NumericUpDown()
        Me.numC_AWAMin = New System.Windows.Forms.NumericUpDown()
        Me.numC_AWSMin = New System.Windows.Forms.NumericUpDown()
        Me.numC_AWSMax = New System.Windows.Forms.NumericUpDown()
        Me.gpPolarGraphScale = New System.Windows.Forms.GroupBox()
        Me.numC_PolarTWSRange = New System.Windows.Forms.NumericUpDown()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.gpTrueWindGraphScale = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.numC_TWAMax = New System.Windows.Forms.NumericUpDown()
        Me.numC_TWAMin = New System.Windows.Forms.NumericUpDown()
        Me.numC_TWSMin = New System.Windows.Forms.NumericUpDown()
        Me.numC_TWSMax = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.tabLive = New System.Windows.Forms.TabPage()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.lblLiveHistoryLength = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.numL_MaxNumPoints = New System.Windows.Forms.NumericUpDown()
        Me.numL_PointFreq = New System.Windows.Forms.NumericUpDown()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.numL_PointSize = New System.Windows.Forms.NumericUpDown()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.gpL_Source = New System.Windows.Forms.GroupBox()
        Me.btnResetBravoPort = New System.Windows.Forms.Button()
        Me.numBravoPort = New System.Windows.Forms.NumericUpDown()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.txtBravoIP = New System.Windows.Forms.TextBox()
        Me.rdbL_SourceDemo = New System.Windows.Forms.RadioButton()
        Me.rdbL_SourceBravo = New System.Windows.Forms.RadioButton()
        Me.tabBackgroundImage = New System.Windows.Forms.TabPage()
        Me.btnB_Apply = New System.Windows.Forms.Button()
        Me.chkB_FlipImageV = New System.Windows.Forms.CheckBox()
        Me.chkB_FlipImageH = New System.Windows.Forms.CheckBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.cboB_RotateImage = New System.Windows.Forms.ComboBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtB_ImageBounds = New System.Windows.Forms.TextBox()
        Me.chkB_HasBackgroundImage = New System.Windows.Forms.CheckBox()
        Me.numB_TWAMax = New NationalInstruments.UI.WindowsForms.NumericEdit()
        Me.numB_TWAMin = New NationalInstruments.UI.WindowsForms.NumericEdit()
        Me.numB_TWSMax = New NationalInstruments.UI.WindowsForms.NumericEdit()
        Me.numB_TWSMin = New NationalInstruments.UI.WindowsForms.NumericEdit()
        Me.imgBi_TransparentBox = New System.Windows.Forms.PictureBox()
        Me.btnB_BrowseImage = New System.Windows.Forms.Button()
        Me.btnB_ClearImage = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cboB_Opacity = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.tabPolar = New System.Windows.Forms.TabPage()
        Me.chkP_PolarData = New System.Windows.Forms.CheckBox()
        Me.pnlPolar = New System.Windows.Forms.Panel()
        Me.numP_AwaMax = New System.Windows.Forms.NumericUpDown()
        Me.numP_AwsMax = New System.Windows.Forms.NumericUpDown()
        Me.numP_AwaStep = New System.Windows.Forms.NumericUpDown()
        Me.numP_AwsStep = New System.Windows.Forms.NumericUpDown()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.chkP_DisplayAwaLines = New System.Windows.Forms.CheckBox()
        Me.chkP_DisplayAwsLines = New System.Windows.Forms.CheckBox()
        Me.gpP_BSPlabel = New System.Windows.Forms.GroupBox()
        Me.numP_BSPlabels_Size = New System.Windows.Forms.NumericUpDown()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.numP_BSPlabels_TWSStep = New System.Windows.Forms.NumericUpDown()
        Me.numP_BSPlabels_TWAStep = New System.Windows.Forms.NumericUpDown()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.lblP_PolarFile = New System.Windows.Forms.Label()
        Me.txtP_PolarFilePath = New System.Windows.Forms.TextBox()
        Me.btnP_BrowsePolar = New System.Windows.Forms.Button()
        Me.btnP_TestRead = New System.Windows.Forms.Button()
        Me.txtP_PolarFileType = New System.Windows.Forms.TextBox()
        Me.lblP_PolarFileType = New System.Windows.Forms.Label()
        Me.tabOtherVariable = New System.Windows.Forms.TabPage()
        Me.chkOV_HasOtherVariable = New System.Windows.Forms.CheckBox()
        Me.gpOtherVariable = New System.Windows.Forms.GroupBox()
        Me.numOV_Decimals = New System.Windows.Forms.NumericUpDown()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtOV_VarName = New System.Windows.Forms.TextBox()
        Me.lblOV_VarName = New System.Windows.Forms.Label()
        Me.chkOV_AutoLoadOtherVariable = New System.Windows.Forms.CheckBox()
        Me.btnOV_TestRead = New System.Windows.Forms.Button()
        Me.btnOV_BrowseFile = New System.Windows.Forms.Button()
        Me.lblOV_OtherVariableFile = New System.Windows.Forms.Label()
        Me.txtOV_FilePath = New System.Windows.Forms.TextBox()
        Me.lblOV_Instructions = New System.Windows.Forms.Label()
        Me.tabOptions = New System.Windows.Forms.TabPage()
        Me.cboO_WeightUnits = New System.Windows.Forms.ComboBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.chkM_AutoHideNoteComments = New System.Windows.Forms.CheckBox()
        Me.chkM_AutoLoadCrossover = New System.Windows.Forms.CheckBox()
        Me.ofdOpenFile = New System.Windows.Forms.OpenFileDialog()
        Me.dlgColor = New System.Windows.Forms.ColorDialog()
        Me.epErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.sfdSaveFile = New System.Windows.Forms.SaveFileDialog()
        Me.ctxMenuPolar = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuOpenPolar_Adrena = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOpenPolar_Deckman = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOpenPolar_Expedition = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOpenPolar_SailingPerformance = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPolarOrc = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPolarFromVPP = New System.Windows.Forms.ToolStripMenuItem()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.chkM_NoteCommentsMetaData = New System.Windows.Forms.CheckBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.chkM_ElementsLinesStraightLine = New System.Windows.Forms.CheckBox()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.tbcTabControl.SuspendLayout()
        Me.tabGraph.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.gpAppWindGraphScale.SuspendLayout()
        CType(Me.numC_AWAMax, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numC_AWAMin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numC_AWSMin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numC_AWSMax, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gpPolarGraphScale.SuspendLayout()
        CType(Me.numC_PolarTWSRange, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gpTrueWindGraphScale.SuspendLayout()
        CType(Me.numC_TWAMax, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numC_TWAMin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numC_TWSMin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numC_TWSMax, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabLive.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.numL_MaxNumPoints, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numL_PointFreq, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numL_PointSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gpL_Source.SuspendLayout()
        CType(Me.numBravoPort, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabBackgroundImage.SuspendLayout()
        CType(Me.numB_TWAMax, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numB_TWAMin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numB_TWSMax, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numB_TWSMin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgBi_TransparentBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPolar.SuspendLayout()
        Me.pnlPolar.SuspendLayout()
        CType(Me.numP_AwaMax, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numP_AwsMax, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numP_AwaStep, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numP_AwsStep, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gpP_BSPlabel.SuspendLayout()
        CType(Me.numP_BSPlabels_Size, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numP_BSPlabels_TWSStep, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numP_BSPlabels_TWAStep, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabOtherVariable.SuspendLayout()
        Me.gpOtherVariable.SuspendLayout()
        CType(Me.numOV_Decimals, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabOptions.SuspendLayout()
        CType(Me.epErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ctxMenuPolar.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(336, 386)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(179, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(11, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "&Ok"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.Location = New System.Drawing.Point(100, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "&Cancel"
        '
        'txtB_ImagePath
        '
        Me.txtB_ImagePath.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtB_ImagePath.Location = New System.Drawing.Point(347, 268)
        Me.txtB_ImagePath.Name = "txtB_ImagePath"
        Me.txtB_ImagePath.Size = New System.Drawing.Size(128, 20)
        Me.txtB_ImagePath.TabIndex = 250
        Me.ttToolTip.SetToolTip(Me.txtB_ImagePath, "Format is DDDMM.MM")
        Me.txtB_ImagePath.Visible = False
        '
        'rdbL_SourceExpedition
        '
        Me.rdbL_SourceExpedition.AutoSize = True
        Me.rdbL_SourceExpedition.Location = New System.Drawing.Point(12, 42)
        Me.rdbL_SourceExpedition.Name = "rdbL_SourceExpedition"
        Me.rdbL_SourceExpedition.Size = New System.Drawing.Size(74, 17)
        Me.rdbL_SourceExpedition.TabIndex = 0
        Me.rdbL_SourceExpedition.Text = "Expedition"
        Me.ttToolTip.SetToolTip(Me.rdbL_SourceExpedition, "The source of the" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " live data is Expedition software")
        Me.rdbL_SourceExpedition.UseVisualStyleBackColor = True
        '
        'rdbL_SourceDfW
        '
        Me.rdbL_SourceDfW.AutoSize = True
        Me.rdbL_SourceDfW.Location = New System.Drawing.Point(12, 65)
        Me.rdbL_SourceDfW.Name = "rdbL_SourceDfW"
        Me.rdbL_SourceDfW.Size = New System.Drawing.Size(133, 17)
        Me.rdbL_SourceDfW.TabIndex = 1
        Me.rdbL_SourceDfW.Text = "Deckman for Windows"
        Me.ttToolTip.SetToolTip(Me.rdbL_SourceDfW, "The source of the live data is Deckman for Windows software")
        Me.rdbL_SourceDfW.UseVisualStyleBackColor = True
        '
        'rdbL_SourceNone
        '
        Me.rdbL_SourceNone.AutoSize = True
        Me.rdbL_SourceNone.Checked = True
        Me.rdbL_SourceNone.Location = New System.Drawing.Point(12, 19)
        Me.rdbL_SourceNone.Name = "rdbL_SourceNone"
        Me.rdbL_SourceNone.Size = New System.Drawing.Size(51, 17)
        Me.rdbL_SourceNone.TabIndex = 2
        Me.rdbL_SourceNone.TabStop = True
        Me.rdbL_SourceNone.Text = "None"
        Me.ttToolTip.SetToolTip(Me.rdbL_SourceNone, "The source of the" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " live data is Expedition software")
        Me.rdbL_SourceNone.UseVisualStyleBackColor = True
        '
        'chkP_AutoLoadPolar
        '
        Me.chkP_AutoLoadPolar.AutoSize = True
        Me.chkP_AutoLoadPolar.Checked = True
        Me.chkP_AutoLoadPolar.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkP_AutoLoadPolar.Location = New System.Drawing.Point(13, 115)
        Me.chkP_AutoLoadPolar.Name = "chkP_AutoLoadPolar"
        Me.chkP_AutoLoadPolar.Size = New System.Drawing.Size(203, 17)
        Me.chkP_AutoLoadPolar.TabIndex = 245
        Me.chkP_AutoLoadPolar.Text = "Automatically load this polar at startup"
        Me.ttToolTip.SetToolTip(Me.chkP_AutoLoadPolar, "Automatically load this polar at startup")
        Me.chkP_AutoLoadPolar.UseVisualStyleBackColor = True
        '
        'rdbC_TWAvsTWS
        '
        Me.rdbC_TWAvsTWS.AutoSize = True
        Me.rdbC_TWAvsTWS.Checked = True
        Me.rdbC_TWAvsTWS.Location = New System.Drawing.Point(35, 38)
        Me.rdbC_TWAvsTWS.Name = "rdbC_TWAvsTWS"
        Me.rdbC_TWAvsTWS.Size = New System.Drawing.Size(92, 17)
        Me.rdbC_TWAvsTWS.TabIndex = 4
        Me.rdbC_TWAvsTWS.TabStop = True
        Me.rdbC_TWAvsTWS.Text = "TWA vs TWS"
        Me.ttToolTip.SetToolTip(Me.rdbC_TWAvsTWS, "Display TWS axis on the side and TWA axis at top and bottom.")
        Me.rdbC_TWAvsTWS.UseVisualStyleBackColor = True
        '
        'rdbC_TWSvsTWA
        '
        Me.rdbC_TWSvsTWA.AutoSize = True
        Me.rdbC_TWSvsTWA.Location = New System.Drawing.Point(35, 61)
        Me.rdbC_TWSvsTWA.Name = "rdbC_TWSvsTWA"
        Me.rdbC_TWSvsTWA.Size = New System.Drawing.Size(92, 17)
        Me.rdbC_TWSvsTWA.TabIndex = 3
        Me.rdbC_TWSvsTWA.Text = "TWS vs TWA"
        Me.ttToolTip.SetToolTip(Me.rdbC_TWSvsTWA, "Display TWA axis on the side and TWS axis at top and bottom.")
        Me.rdbC_TWSvsTWA.UseVisualStyleBackColor = True
        '
        'chkC_InvertTWS
        '
        Me.chkC_InvertTWS.AutoSize = True
        Me.chkC_InvertTWS.Location = New System.Drawing.Point(9, 91)
        Me.chkC_InvertTWS.Name = "chkC_InvertTWS"
        Me.chkC_InvertTWS.Size = New System.Drawing.Size(102, 17)
        Me.chkC_InvertTWS.TabIndex = 246
        Me.chkC_InvertTWS.Text = "Invert TWS axis"
        Me.ttToolTip.SetToolTip(Me.chkC_InvertTWS, "Invert TWS axis")
        Me.chkC_InvertTWS.UseVisualStyleBackColor = True
        '
        'chkC_InvertTWA
        '
        Me.chkC_InvertTWA.AutoSize = True
        Me.chkC_InvertTWA.Location = New System.Drawing.Point(9, 114)
        Me.chkC_InvertTWA.Name = "chkC_InvertTWA"
        Me.chkC_InvertTWA.Size = New System.Drawing.Size(102, 17)
        Me.chkC_InvertTWA.TabIndex = 247
        Me.chkC_InvertTWA.Text = "Invert TWA axis"
        Me.ttToolTip.SetToolTip(Me.chkC_InvertTWA, "Invert TWA axis")
        Me.chkC_InvertTWA.UseVisualStyleBackColor = True
        '
        'chkO_AutomaticallyCheckForUpdates
        '
        Me.chkO_AutomaticallyCheckForUpdates.AutoSize = True
        Me.chkO_AutomaticallyCheckForUpdates.Checked = True
        Me.chkO_AutomaticallyCheckForUpdates.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkO_AutomaticallyCheckForUpdates.Location = New System.Drawing.Point(21, 153)
        Me.chkO_AutomaticallyCheckForUpdates.Name = "chkO_AutomaticallyCheckForUpdates"
        Me.chkO_AutomaticallyCheckForUpdates.Size = New System.Drawing.Size(265, 17)
        Me.chkO_AutomaticallyCheckForUpdates.TabIndex = 221
        Me.chkO_AutomaticallyCheckForUpdates.Text = "Automatically check for program updates at startup"
        Me.ttToolTip.SetToolTip(Me.chkO_AutomaticallyCheckForUpdates, "Automatically check for program updates at startup")
        Me.chkO_AutomaticallyCheckForUpdates.UseVisualStyleBackColor = True
        '
        'txtB_ImagePath_m
        '
        Me.txtB_ImagePath_m.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtB_ImagePath_m.Location = New System.Drawing.Point(330, 268)
        Me.txtB_ImagePath_m.Name = "txtB_ImagePath_m"
        Me.txtB_ImagePath_m.Size = New System.Drawing.Size(128, 20)
        Me.txtB_ImagePath_m.TabIndex = 264
        Me.ttToolTip.SetToolTip(Me.txtB_ImagePath_m, "Format is DDDMM.MM")
        Me.txtB_ImagePath_m.Visible = False
        '
        'chkP_DisplayBSPlabels
        '
        Me.chkP_DisplayBSPlabels.AutoSize = True
        Me.chkP_DisplayBSPlabels.Location = New System.Drawing.Point(336, 152)
        Me.chkP_DisplayBSPlabels.Name = "chkP_DisplayBSPlabels"
        Me.chkP_DisplayBSPlabels.Size = New System.Drawing.Size(114, 17)
        Me.chkP_DisplayBSPlabels.TabIndex = 248
        Me.chkP_DisplayBSPlabels.Text = "Display BSP labels"
        Me.ttToolTip.SetToolTip(Me.chkP_DisplayBSPlabels, "Display boatspeed values in crossover")
        Me.chkP_DisplayBSPlabels.UseVisualStyleBackColor = True
        '
        'chkP_DisplayTargetLabels
        '
        Me.chkP_DisplayTargetLabels.AutoSize = True
        Me.chkP_DisplayTargetLabels.Checked = True
        Me.chkP_DisplayTargetLabels.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkP_DisplayTargetLabels.Location = New System.Drawing.Point(19, 19)
        Me.chkP_DisplayTargetLabels.Name = "chkP_DisplayTargetLabels"
        Me.chkP_DisplayTargetLabels.Size = New System.Drawing.Size(120, 17)
        Me.chkP_DisplayTargetLabels.TabIndex = 253
        Me.chkP_DisplayTargetLabels.Text = "Display target labels"
        Me.ttToolTip.SetToolTip(Me.chkP_DisplayTargetLabels, "Display boatspeed values in crossover")
        Me.chkP_DisplayTargetLabels.UseVisualStyleBackColor = True
        '
        'chkP_DisplayTargLines
        '
        Me.chkP_DisplayTargLines.AutoSize = True
        Me.chkP_DisplayTargLines.Location = New System.Drawing.Point(14, 144)
        Me.chkP_DisplayTargLines.Name = "chkP_DisplayTargLines"
        Me.chkP_DisplayTargLines.Size = New System.Drawing.Size(118, 17)
        Me.chkP_DisplayTargLines.TabIndex = 257
        Me.chkP_DisplayTargLines.Text = "Display Target lines"
        Me.ttToolTip.SetToolTip(Me.chkP_DisplayTargLines, "Display target lines")
        Me.chkP_DisplayTargLines.UseVisualStyleBackColor = True
        '
        'tbcTabControl
        '
        Me.tbcTabControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbcTabControl.Controls.Add(Me.tabGraph)
        Me.tbcTabControl.Controls.Add(Me.tabLive)
        Me.tbcTabControl.Controls.Add(Me.tabBackgroundImage)
        Me.tbcTabControl.Controls.Add(Me.tabPolar)
        Me.tbcTabControl.Controls.Add(Me.tabOtherVariable)
        Me.tbcTabControl.Controls.Add(Me.tabOptions)
        Me.tbcTabControl.Location = New System.Drawing.Point(-1, 0)
        Me.tbcTabControl.Name = "tbcTabControl"
        Me.tbcTabControl.SelectedIndex = 0
        Me.tbcTabControl.Size = New System.Drawing.Size(523, 380)
        Me.tbcTabControl.TabIndex = 1
        '
        'tabGraph
        '
        Me.tabGraph.Controls.Add(Me.GroupBox1)
        Me.tabGraph.Controls.Add(Me.gpAppWindGraphScale)
        Me.tabGraph.Controls.Add(Me.gpPolarGraphScale)
        Me.tabGraph.Controls.Add(Me.gpTrueWindGraphScale)
        Me.tabGraph.Location = New System.Drawing.Point(4, 22)
        Me.tabGraph.Name = "tabGraph"
        Me.tabGraph.Padding = New System.Windows.Forms.Padding(3)
        Me.tabGraph.Size = New System.Drawing.Size(515, 354)
        Me.tabGraph.TabIndex = 1
        Me.tabGraph.Text = "Graphs"
        Me.tabGraph.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkC_InvertTWA)
        Me.GroupBox1.Controls.Add(Me.chkC_InvertTWS)
        Me.GroupBox1.Controls.Add(Me.Label16)
        Me.GroupBox1.Controls.Add(Me.rdbC_TWAvsTWS)
        Me.GroupBox1.Controls.Add(Me.rdbC_TWSvsTWA)
        Me.GroupBox1.Location = New System.Drawing.Point(288, 21)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(150, 146)
        Me.GroupBox1.TabIndex = 245
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Display"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(6, 16)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(77, 13)
        Me.Label16.TabIndex = 227
        Me.Label16.Text = "X axis / Y axis:"
        '
        'gpAppWindGraphScale
        '
        Me.gpAppWindGraphScale.Controls.Add(Me.Label14)
        Me.gpAppWindGraphScale.Controls.Add(Me.Label15)
        Me.gpAppWindGraphScale.Controls.Add(Me.Label11)
        Me.gpAppWindGraphScale.Controls.Add(Me.Label12)
        Me.gpAppWindGraphScale.Controls.Add(Me.numC_AWAMax)
        Me.gpAppWindGraphScale.Controls.Add(Me.numC_AWAMin)
        Me.gpAppWindGraphScale.Controls.Add(Me.numC_AWSMin)
        Me.gpAppWindGraphScale.Controls.Add(Me.numC_AWSMax)
        Me.gpAppWindGraphScale.Location = New System.Drawing.Point(9, 102)
        Me.gpAppWindGraphScale.Name = "gpAppWindGraphScale"
        Me.gpAppWindGraphScale.Size = New System.Drawing.Size(263, 76)
        Me.gpAppWindGraphScale.TabIndex = 244
        Me.gpAppWindGraphScale.TabStop = False
        Me.gpAppWindGraphScale.Text = "Apparent Wind Graph Boundaries"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(19, 47)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(63, 13)
        Me.Label14.TabIndex = 237
        Me.Label14.Text = "AWA:    min"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(153, 47)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(26, 13)
        Me.Label15.TabIndex = 236
        Me.Label15.Text = "max"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(19, 21)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(63, 13)
        Me.Label11.TabIndex = 235
        Me.Label11.Text = "AWS:    min"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(153, 21)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(26, 13)
        Me.Label12.TabIndex = 234
        Me.Label12.Text = "max"
        '
        'numC_AWAMax
        '
        Me.numC_AWAMax.Location = New System.Drawing.Point(185, 45)
        Me.numC_AWAMax.Maximum = New Decimal(New Integer() {180, 0, 0, 0})
        Me.numC_AWAMax.Minimum = New Decimal(New Integer() {90, 0, 0, -2147483648})
        Me.numC_AWAMax.Name = "numC_AWAMax"
        Me.numC_AWAMax.Size = New System.Drawing.Size(59, 20)
        Me.numC_AWAMax.TabIndex = 233
        Me.numC_AWAMax.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numC_AWAMax.Value = New Decimal(New Integer() {180, 0, 0, 0})
        '
        'numC_AWAMin
        '
        Me.numC_AWAMin.Location = New System.Drawing.Point(88, 45)
        Me.numC_AWAMin.Maximum = New Decimal(New Integer() {180, 0, 0, 0})
        Me.numC_AWAMin.Minimum = New Decimal(New Integer() {90, 0, 0, -2147483648})
        Me.numC_AWAMin.Name = "numC_AWAMin"
        Me.numC_AWAMin.Size = New System.Drawing.Size(59, 20)
        Me.numC_AWAMin.TabIndex = 232
        Me.numC_AWAMin.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'numC_AWSMin
        '
        Me.numC_AWSMin.DecimalPlaces = 1
        Me.numC_AWSMin.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numC_AWSMin.Location = New System.Drawing.Point(88, 19)
        Me.numC_AWSMin.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.numC_AWSMin.Minimum = New Decimal(New Integer() {20, 0, 0, -2147483648})
        Me.numC_AWSMin.Name = "numC_AWSMin"
        Me.numC_AWSMin.Size = New System.Drawing.Size(59, 20)
        Me.numC_AWSMin.TabIndex = 231
        Me.numC_AWSMin.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'numC_AWSMax
        '
        Me.numC_AWSMax.DecimalPlaces = 1
        Me.numC_AWSMax.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numC_AWSMax.Location = New System.Drawing.Point(185, 19)
        Me.numC_AWSMax.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.numC_AWSMax.Minimum = New Decimal(New Integer() {20, 0, 0, -2147483648})
        Me.numC_AWSMax.Name = "numC_AWSMax"
        Me.numC_AWSMax.Size = New System.Drawing.Size(59, 20)
        Me.numC_AWSMax.TabIndex = 230
        Me.numC_AWSMax.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numC_AWSMax.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'gpPolarGraphScale
        '
        Me.gpPolarGraphScale.Controls.Add(Me.numC_PolarTWSRange)
        Me.gpPolarGraphScale.Controls.Add(Me.Label13)
        Me.gpPolarGraphScale.Location = New System.Drawing.Point(9, 184)
        Me.gpPolarGraphScale.Name = "gpPolarGraphScale"
        Me.gpPolarGraphScale.Size = New System.Drawing.Size(175, 51)
        Me.gpPolarGraphScale.TabIndex = 243
        Me.gpPolarGraphScale.TabStop = False
        Me.gpPolarGraphScale.Text = "Polar Graph Range"
        '
        'numC_PolarTWSRange
        '
        Me.numC_PolarTWSRange.DecimalPlaces = 1
        Me.numC_PolarTWSRange.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numC_PolarTWSRange.Location = New System.Drawing.Point(88, 17)
        Me.numC_PolarTWSRange.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.numC_PolarTWSRange.Minimum = New Decimal(New Integer() {20, 0, 0, -2147483648})
        Me.numC_PolarTWSRange.Name = "numC_PolarTWSRange"
        Me.numC_PolarTWSRange.Size = New System.Drawing.Size(59, 20)
        Me.numC_PolarTWSRange.TabIndex = 230
        Me.numC_PolarTWSRange.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numC_PolarTWSRange.Value = New Decimal(New Integer() {30, 0, 0, 0})
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(15, 19)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(67, 13)
        Me.Label13.TabIndex = 226
        Me.Label13.Text = "TWS Range"
        '
        'gpTrueWindGraphScale
        '
        Me.gpTrueWindGraphScale.Controls.Add(Me.Label1)
        Me.gpTrueWindGraphScale.Controls.Add(Me.Label3)
        Me.gpTrueWindGraphScale.Controls.Add(Me.numC_TWAMax)
        Me.gpTrueWindGraphScale.Controls.Add(Me.numC_TWAMin)
        Me.gpTrueWindGraphScale.Controls.Add(Me.numC_TWSMin)
        Me.gpTrueWindGraphScale.Controls.Add(Me.numC_TWSMax)
        Me.gpTrueWindGraphScale.Controls.Add(Me.Label4)
        Me.gpTrueWindGraphScale.Controls.Add(Me.Label2)
        Me.gpTrueWindGraphScale.Location = New System.Drawing.Point(9, 16)
        Me.gpTrueWindGraphScale.Name = "gpTrueWindGraphScale"
        Me.gpTrueWindGraphScale.Size = New System.Drawing.Size(263, 80)
        Me.gpTrueWindGraphScale.TabIndex = 235
        Me.gpTrueWindGraphScale.TabStop = False
        Me.gpTrueWindGraphScale.Text = "True Wind Graph Boundaries"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(19, 47)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(63, 13)
        Me.Label1.TabIndex = 235
        Me.Label1.Text = "TWA:    min"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(153, 47)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(26, 13)
        Me.Label3.TabIndex = 234
        Me.Label3.Text = "max"
        '
        'numC_TWAMax
        '
        Me.numC_TWAMax.Location = New System.Drawing.Point(185, 45)
        Me.numC_TWAMax.Maximum = New Decimal(New Integer() {180, 0, 0, 0})
        Me.numC_TWAMax.Minimum = New Decimal(New Integer() {90, 0, 0, -2147483648})
        Me.numC_TWAMax.Name = "numC_TWAMax"
        Me.numC_TWAMax.Size = New System.Drawing.Size(59, 20)
        Me.numC_TWAMax.TabIndex = 233
        Me.numC_TWAMax.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numC_TWAMax.Value = New Decimal(New Integer() {180, 0, 0, 0})
        '
        'numC_TWAMin
        '
        Me.numC_TWAMin.Location = New System.Drawing.Point(88, 45)
        Me.numC_TWAMin.Maximum = New Decimal(New Integer() {180, 0, 0, 0})
        Me.numC_TWAMin.Minimum = New Decimal(New Integer() {90, 0, 0, -2147483648})
        Me.numC_TWAMin.Name = "numC_TWAMin"
        Me.numC_TWAMin.Size = New System.Drawing.Size(59, 20)
        Me.numC_TWAMin.TabIndex = 232
        Me.numC_TWAMin.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'numC_TWSMin
        '
        Me.numC_TWSMin.DecimalPlaces = 1
        Me.numC_TWSMin.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numC_TWSMin.Location = New System.Drawing.Point(88, 19)
        Me.numC_TWSMin.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.numC_TWSMin.Minimum = New Decimal(New Integer() {20, 0, 0, -2147483648})
        Me.numC_TWSMin.Name = "numC_TWSMin"
        Me.numC_TWSMin.Size = New System.Drawing.Size(59, 20)
        Me.numC_TWSMin.TabIndex = 231
        Me.numC_TWSMin.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'numC_TWSMax
        '
        Me.numC_TWSMax.DecimalPlaces = 1
        Me.numC_TWSMax.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numC_TWSMax.Location = New System.Drawing.Point(185, 19)
        Me.numC_TWSMax.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.numC_TWSMax.Minimum = New Decimal(New Integer() {20, 0, 0, -2147483648})
        Me.numC_TWSMax.Name = "numC_TWSMax"
        Me.numC_TWSMax.Size = New System.Drawing.Size(59, 20)
        Me.numC_TWSMax.TabIndex = 230
        Me.numC_TWSMax.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numC_TWSMax.Value = New Decimal(New Integer() {35, 0, 0, 0})
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(19, 21)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(63, 13)
        Me.Label4.TabIndex = 229
        Me.Label4.Text = "TWS:    min"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(153, 21)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(26, 13)
        Me.Label2.TabIndex = 226
        Me.Label2.Text = "max"
        '
        'tabLive
        '
        Me.tabLive.Controls.Add(Me.GroupBox2)
        Me.tabLive.Controls.Add(Me.gpL_Source)
        Me.tabLive.Location = New System.Drawing.Point(4, 22)
        Me.tabLive.Name = "tabLive"
        Me.tabLive.Padding = New System.Windows.Forms.Padding(3)
        Me.tabLive.Size = New System.Drawing.Size(515, 354)
        Me.tabLive.TabIndex = 2
        Me.tabLive.Text = "Live"
        Me.tabLive.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lblLiveHistoryLength)
        Me.GroupBox2.Controls.Add(Me.Label35)
        Me.GroupBox2.Controls.Add(Me.numL_MaxNumPoints)
        Me.GroupBox2.Controls.Add(Me.numL_PointFreq)
        Me.GroupBox2.Controls.Add(Me.Label34)
        Me.GroupBox2.Controls.Add(Me.Label33)
        Me.GroupBox2.Controls.Add(Me.numL_PointSize)
        Me.GroupBox2.Controls.Add(Me.Label32)
        Me.GroupBox2.Location = New System.Drawing.Point(22, 215)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(417, 103)
        Me.GroupBox2.TabIndex = 39
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Display"
        '
        'lblLiveHistoryLength
        '
        Me.lblLiveHistoryLength.AutoSize = True
        Me.lblLiveHistoryLength.Location = New System.Drawing.Point(181, 47)
        Me.lblLiveHistoryLength.Name = "lblLiveHistoryLength"
        Me.lblLiveHistoryLength.Size = New System.Drawing.Size(61, 13)
        Me.lblLiveHistoryLength.TabIndex = 43
        Me.lblLiveHistoryLength.Text = "= 2 minutes"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(181, 21)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(47, 13)
        Me.Label35.TabIndex = 42
        Me.Label35.Text = "seconds"
        '
        'numL_MaxNumPoints
        '
        Me.numL_MaxNumPoints.Location = New System.Drawing.Point(100, 45)
        Me.numL_MaxNumPoints.Maximum = New Decimal(New Integer() {120, 0, 0, 0})
        Me.numL_MaxNumPoints.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.numL_MaxNumPoints.Name = "numL_MaxNumPoints"
        Me.numL_MaxNumPoints.Size = New System.Drawing.Size(75, 20)
        Me.numL_MaxNumPoints.TabIndex = 41
        Me.numL_MaxNumPoints.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numL_MaxNumPoints.Value = New Decimal(New Integer() {24, 0, 0, 0})
        '
        'numL_PointFreq
        '
        Me.numL_PointFreq.Location = New System.Drawing.Point(100, 19)
        Me.numL_PointFreq.Maximum = New Decimal(New Integer() {600, 0, 0, 0})
        Me.numL_PointFreq.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numL_PointFreq.Name = "numL_PointFreq"
        Me.numL_PointFreq.Size = New System.Drawing.Size(75, 20)
        Me.numL_PointFreq.TabIndex = 41
        Me.numL_PointFreq.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numL_PointFreq.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(10, 47)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(84, 13)
        Me.Label34.TabIndex = 40
        Me.Label34.Text = "Max num points:"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(10, 21)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(84, 13)
        Me.Label33.TabIndex = 40
        Me.Label33.Text = "Point frequency:"
        '
        'numL_PointSize
        '
        Me.numL_PointSize.Location = New System.Drawing.Point(100, 71)
        Me.numL_PointSize.Maximum = New Decimal(New Integer() {30, 0, 0, 0})
        Me.numL_PointSize.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numL_PointSize.Name = "numL_PointSize"
        Me.numL_PointSize.Size = New System.Drawing.Size(75, 20)
        Me.numL_PointSize.TabIndex = 39
        Me.numL_PointSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numL_PointSize.Value = New Decimal(New Integer() {8, 0, 0, 0})
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(39, 73)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(55, 13)
        Me.Label32.TabIndex = 38
        Me.Label32.Text = "Point size:"
        '
        'gpL_Source
        '
        Me.gpL_Source.Controls.Add(Me.btnResetBravoPort)
        Me.gpL_Source.Controls.Add(Me.numBravoPort)
        Me.gpL_Source.Controls.Add(Me.Label30)
        Me.gpL_Source.Controls.Add(Me.Label31)
        Me.gpL_Source.Controls.Add(Me.txtBravoIP)
        Me.gpL_Source.Controls.Add(Me.rdbL_SourceDemo)
        Me.gpL_Source.Controls.Add(Me.rdbL_SourceNone)
        Me.gpL_Source.Controls.Add(Me.rdbL_SourceBravo)
        Me.gpL_Source.Controls.Add(Me.rdbL_SourceDfW)
        Me.gpL_Source.Controls.Add(Me.rdbL_SourceExpedition)
        Me.gpL_Source.Location = New System.Drawing.Point(22, 16)
        Me.gpL_Source.Name = "gpL_Source"
        Me.gpL_Source.Size = New System.Drawing.Size(417, 193)
        Me.gpL_Source.TabIndex = 0
        Me.gpL_Source.TabStop = False
        Me.gpL_Source.Text = "Source"
        '
        'btnResetBravoPort
        '
        Me.btnResetBravoPort.Enabled = False
        Me.btnResetBravoPort.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnResetBravoPort.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnResetBravoPort.Location = New System.Drawing.Point(324, 121)
        Me.btnResetBravoPort.Name = "btnResetBravoPort"
        Me.btnResetBravoPort.Size = New System.Drawing.Size(60, 22)
        Me.btnResetBravoPort.TabIndex = 36
        Me.btnResetBravoPort.Text = "Reset"
        Me.btnResetBravoPort.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnResetBravoPort.UseVisualStyleBackColor = True
        '
        'numBravoPort
        '
        Me.numBravoPort.Enabled = False
        Me.numBravoPort.Location = New System.Drawing.Point(216, 121)
        Me.numBravoPort.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.numBravoPort.Minimum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.numBravoPort.Name = "numBravoPort"
        Me.numBravoPort.Size = New System.Drawing.Size(102, 20)
        Me.numBravoPort.TabIndex = 39
        Me.numBravoPort.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numBravoPort.Value = New Decimal(New Integer() {5242, 0, 0, 0})
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(181, 123)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(29, 13)
        Me.Label30.TabIndex = 38
        Me.Label30.Text = "Port:"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(45, 123)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(20, 13)
        Me.Label31.TabIndex = 37
        Me.Label31.Text = "IP:"
        '
        'txtBravoIP
        '
        Me.txtBravoIP.Enabled = False
        Me.txtBravoIP.Location = New System.Drawing.Point(71, 120)
        Me.txtBravoIP.Name = "txtBravoIP"
        Me.txtBravoIP.Size = New System.Drawing.Size(104, 20)
        Me.txtBravoIP.TabIndex = 35
        Me.txtBravoIP.Text = "127.0.0.1"
        Me.txtBravoIP.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'rdbL_SourceDemo
        '
        Me.rdbL_SourceDemo.AutoSize = True
        Me.rdbL_SourceDemo.Location = New System.Drawing.Point(12, 157)
        Me.rdbL_SourceDemo.Name = "rdbL_SourceDemo"
        Me.rdbL_SourceDemo.Size = New System.Drawing.Size(53, 17)
        Me.rdbL_SourceDemo.TabIndex = 3
        Me.rdbL_SourceDemo.Text = "Demo"
        Me.rdbL_SourceDemo.UseVisualStyleBackColor = True
        '
        'rdbL_SourceBravo
        '
        Me.rdbL_SourceBravo.AutoSize = True
        Me.rdbL_SourceBravo.Location = New System.Drawing.Point(12, 93)
        Me.rdbL_SourceBravo.Name = "rdbL_SourceBravo"
        Me.rdbL_SourceBravo.Size = New System.Drawing.Size(108, 17)
        Me.rdbL_SourceBravo.TabIndex = 1
        Me.rdbL_SourceBravo.Text = "Bravo / Madintec"
        Me.rdbL_SourceBravo.UseVisualStyleBackColor = True
        '
        'tabBackgroundImage
        '
        Me.tabBackgroundImage.Controls.Add(Me.btnB_Apply)
        Me.tabBackgroundImage.Controls.Add(Me.chkB_FlipImageV)
        Me.tabBackgroundImage.Controls.Add(Me.chkB_FlipImageH)
        Me.tabBackgroundImage.Controls.Add(Me.Label18)
        Me.tabBackgroundImage.Controls.Add(Me.cboB_RotateImage)
        Me.tabBackgroundImage.Controls.Add(Me.Label17)
        Me.tabBackgroundImage.Controls.Add(Me.txtB_ImagePath_m)
        Me.tabBackgroundImage.Controls.Add(Me.txtB_ImageBounds)
        Me.tabBackgroundImage.Controls.Add(Me.chkB_HasBackgroundImage)
        Me.tabBackgroundImage.Controls.Add(Me.numB_TWAMax)
        Me.tabBackgroundImage.Controls.Add(Me.numB_TWAMin)
        Me.tabBackgroundImage.Controls.Add(Me.numB_TWSMax)
        Me.tabBackgroundImage.Controls.Add(Me.numB_TWSMin)
        Me.tabBackgroundImage.Controls.Add(Me.imgBi_TransparentBox)
        Me.tabBackgroundImage.Controls.Add(Me.btnB_BrowseImage)
        Me.tabBackgroundImage.Controls.Add(Me.btnB_ClearImage)
        Me.tabBackgroundImage.Controls.Add(Me.txtB_ImagePath)
        Me.tabBackgroundImage.Controls.Add(Me.Label6)
        Me.tabBackgroundImage.Controls.Add(Me.cboB_Opacity)
        Me.tabBackgroundImage.Controls.Add(Me.Label5)
        Me.tabBackgroundImage.Controls.Add(Me.Label8)
        Me.tabBackgroundImage.Controls.Add(Me.Label9)
        Me.tabBackgroundImage.Controls.Add(Me.Label10)
        Me.tabBackgroundImage.Controls.Add(Me.Label19)
        Me.tabBackgroundImage.Location = New System.Drawing.Point(4, 22)
        Me.tabBackgroundImage.Name = "tabBackgroundImage"
        Me.tabBackgroundImage.Padding = New System.Windows.Forms.Padding(3)
        Me.tabBackgroundImage.Size = New System.Drawing.Size(515, 354)
        Me.tabBackgroundImage.TabIndex = 3
        Me.tabBackgroundImage.Text = "Background Image"
        Me.tabBackgroundImage.UseVisualStyleBackColor = True
        '
        'btnB_Apply
        '
        Me.btnB_Apply.Location = New System.Drawing.Point(368, 258)
        Me.btnB_Apply.Name = "btnB_Apply"
        Me.btnB_Apply.Size = New System.Drawing.Size(82, 30)
        Me.btnB_Apply.TabIndex = 253
        Me.btnB_Apply.Text = "&Apply"
        '
        'chkB_FlipImageV
        '
        Me.chkB_FlipImageV.AutoSize = True
        Me.chkB_FlipImageV.Location = New System.Drawing.Point(377, 215)
        Me.chkB_FlipImageV.Name = "chkB_FlipImageV"
        Me.chkB_FlipImageV.Size = New System.Drawing.Size(61, 17)
        Me.chkB_FlipImageV.TabIndex = 270
        Me.chkB_FlipImageV.Text = "Vertical"
        Me.chkB_FlipImageV.UseVisualStyleBackColor = True
        '
        'chkB_FlipImageH
        '
        Me.chkB_FlipImageH.AutoSize = True
        Me.chkB_FlipImageH.Location = New System.Drawing.Point(377, 192)
        Me.chkB_FlipImageH.Name = "chkB_FlipImageH"
        Me.chkB_FlipImageH.Size = New System.Drawing.Size(73, 17)
        Me.chkB_FlipImageH.TabIndex = 268
        Me.chkB_FlipImageH.Text = "Horizontal"
        Me.chkB_FlipImageH.UseVisualStyleBackColor = True
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(343, 200)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(23, 13)
        Me.Label18.TabIndex = 267
        Me.Label18.Text = "Flip"
        '
        'cboB_RotateImage
        '
        Me.cboB_RotateImage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboB_RotateImage.FormattingEnabled = True
        Me.cboB_RotateImage.Items.AddRange(New Object() {"0", "90", "180", "270"})
        Me.cboB_RotateImage.Location = New System.Drawing.Point(377, 162)
        Me.cboB_RotateImage.Name = "cboB_RotateImage"
        Me.cboB_RotateImage.Size = New System.Drawing.Size(60, 21)
        Me.cboB_RotateImage.TabIndex = 266
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(327, 164)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(39, 13)
        Me.Label17.TabIndex = 265
        Me.Label17.Text = "Rotate"
        '
        'txtB_ImageBounds
        '
        Me.txtB_ImageBounds.Location = New System.Drawing.Point(346, 258)
        Me.txtB_ImageBounds.Name = "txtB_ImageBounds"
        Me.txtB_ImageBounds.Size = New System.Drawing.Size(133, 20)
        Me.txtB_ImageBounds.TabIndex = 263
        Me.txtB_ImageBounds.Text = "0;40;0;180"
        Me.txtB_ImageBounds.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txtB_ImageBounds.Visible = False
        '
        'chkB_HasBackgroundImage
        '
        Me.chkB_HasBackgroundImage.AutoSize = True
        Me.chkB_HasBackgroundImage.Location = New System.Drawing.Point(322, 245)
        Me.chkB_HasBackgroundImage.Name = "chkB_HasBackgroundImage"
        Me.chkB_HasBackgroundImage.Size = New System.Drawing.Size(150, 17)
        Me.chkB_HasBackgroundImage.TabIndex = 262
        Me.chkB_HasBackgroundImage.Text = "chkHasBackgroundImage"
        Me.chkB_HasBackgroundImage.UseVisualStyleBackColor = True
        Me.chkB_HasBackgroundImage.Visible = False
        '
        'numB_TWAMax
        '
        Me.numB_TWAMax.FormatMode = NationalInstruments.UI.NumericFormatMode.CreateSimpleDoubleMode(0)
        Me.numB_TWAMax.Location = New System.Drawing.Point(380, 104)
        Me.numB_TWAMax.Name = "numB_TWAMax"
        Me.numB_TWAMax.Range = New NationalInstruments.UI.Range(-180.0R, 360.0R)
        Me.numB_TWAMax.Size = New System.Drawing.Size(58, 20)
        Me.numB_TWAMax.TabIndex = 258
        Me.numB_TWAMax.Value = 180.0R
        '
        'numB_TWAMin
        '
        Me.numB_TWAMin.FormatMode = NationalInstruments.UI.NumericFormatMode.CreateSimpleDoubleMode(0)
        Me.numB_TWAMin.Location = New System.Drawing.Point(380, 78)
        Me.numB_TWAMin.Name = "numB_TWAMin"
        Me.numB_TWAMin.Range = New NationalInstruments.UI.Range(-180.0R, 360.0R)
        Me.numB_TWAMin.Size = New System.Drawing.Size(58, 20)
        Me.numB_TWAMin.TabIndex = 257
        '
        'numB_TWSMax
        '
        Me.numB_TWSMax.Location = New System.Drawing.Point(380, 41)
        Me.numB_TWSMax.Name = "numB_TWSMax"
        Me.numB_TWSMax.Range = New NationalInstruments.UI.Range(-100.0R, 100.0R)
        Me.numB_TWSMax.Size = New System.Drawing.Size(58, 20)
        Me.numB_TWSMax.TabIndex = 256
        Me.numB_TWSMax.Value = 35.0R
        '
        'numB_TWSMin
        '
        Me.numB_TWSMin.Location = New System.Drawing.Point(380, 15)
        Me.numB_TWSMin.Name = "numB_TWSMin"
        Me.numB_TWSMin.Range = New NationalInstruments.UI.Range(-100.0R, 100.0R)
        Me.numB_TWSMin.Size = New System.Drawing.Size(58, 20)
        Me.numB_TWSMin.TabIndex = 255
        '
        'imgBi_TransparentBox
        '
        Me.imgBi_TransparentBox.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.imgBi_TransparentBox.Location = New System.Drawing.Point(9, 6)
        Me.imgBi_TransparentBox.Name = "imgBi_TransparentBox"
        Me.imgBi_TransparentBox.Size = New System.Drawing.Size(304, 246)
        Me.imgBi_TransparentBox.TabIndex = 254
        Me.imgBi_TransparentBox.TabStop = False
        '
        'btnB_BrowseImage
        '
        Me.btnB_BrowseImage.Image = CType(resources.GetObject("btnB_BrowseImage.Image"), System.Drawing.Image)
        Me.btnB_BrowseImage.Location = New System.Drawing.Point(9, 258)
        Me.btnB_BrowseImage.Name = "btnB_BrowseImage"
        Me.btnB_BrowseImage.Size = New System.Drawing.Size(82, 30)
        Me.btnB_BrowseImage.TabIndex = 252
        Me.btnB_BrowseImage.Text = "&Load"
        Me.btnB_BrowseImage.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'btnB_ClearImage
        '
        Me.btnB_ClearImage.Location = New System.Drawing.Point(231, 258)
        Me.btnB_ClearImage.Name = "btnB_ClearImage"
        Me.btnB_ClearImage.Size = New System.Drawing.Size(82, 30)
        Me.btnB_ClearImage.TabIndex = 251
        Me.btnB_ClearImage.Text = "&Clear"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(322, 19)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(52, 13)
        Me.Label6.TabIndex = 241
        Me.Label6.Text = "TWS Min"
        '
        'cboB_Opacity
        '
        Me.cboB_Opacity.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboB_Opacity.FormattingEnabled = True
        Me.cboB_Opacity.Items.AddRange(New Object() {"100%", "90%", "80%", "70%", "60%", "50%", "40%", "30%", "20%"})
        Me.cboB_Opacity.Location = New System.Drawing.Point(377, 135)
        Me.cboB_Opacity.Name = "cboB_Opacity"
        Me.cboB_Opacity.Size = New System.Drawing.Size(60, 21)
        Me.cboB_Opacity.TabIndex = 248
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(327, 137)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(43, 13)
        Me.Label5.TabIndex = 247
        Me.Label5.Text = "Opacity"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(322, 81)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(52, 13)
        Me.Label8.TabIndex = 238
        Me.Label8.Text = "TWA Min"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(319, 107)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(55, 13)
        Me.Label9.TabIndex = 237
        Me.Label9.Text = "TWA Max"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(319, 45)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(55, 13)
        Me.Label10.TabIndex = 236
        Me.Label10.Text = "TWS Max"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(438, 161)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(13, 13)
        Me.Label19.TabIndex = 269
        Me.Label19.Text = "o"
        '
        'tabPolar
        '
        Me.tabPolar.Controls.Add(Me.chkP_PolarData)
        Me.tabPolar.Controls.Add(Me.pnlPolar)
        Me.tabPolar.Location = New System.Drawing.Point(4, 22)
        Me.tabPolar.Name = "tabPolar"
        Me.tabPolar.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPolar.Size = New System.Drawing.Size(515, 354)
        Me.tabPolar.TabIndex = 4
        Me.tabPolar.Text = "Polar"
        Me.tabPolar.UseVisualStyleBackColor = True
        '
        'chkP_PolarData
        '
        Me.chkP_PolarData.AutoSize = True
        Me.chkP_PolarData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkP_PolarData.Location = New System.Drawing.Point(22, 3)
        Me.chkP_PolarData.Name = "chkP_PolarData"
        Me.chkP_PolarData.Size = New System.Drawing.Size(126, 17)
        Me.chkP_PolarData.TabIndex = 229
        Me.chkP_PolarData.Text = "Enable polar data"
        Me.chkP_PolarData.UseVisualStyleBackColor = True
        '
        'pnlPolar
        '
        Me.pnlPolar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlPolar.Controls.Add(Me.numP_AwaMax)
        Me.pnlPolar.Controls.Add(Me.numP_AwsMax)
        Me.pnlPolar.Controls.Add(Me.numP_AwaStep)
        Me.pnlPolar.Controls.Add(Me.numP_AwsStep)
        Me.pnlPolar.Controls.Add(Me.Label26)
        Me.pnlPolar.Controls.Add(Me.Label29)
        Me.pnlPolar.Controls.Add(Me.Label27)
        Me.pnlPolar.Controls.Add(Me.Label28)
        Me.pnlPolar.Controls.Add(Me.Label24)
        Me.pnlPolar.Controls.Add(Me.Label25)
        Me.pnlPolar.Controls.Add(Me.chkP_DisplayAwaLines)
        Me.pnlPolar.Controls.Add(Me.chkP_DisplayAwsLines)
        Me.pnlPolar.Controls.Add(Me.chkP_DisplayTargLines)
        Me.pnlPolar.Controls.Add(Me.chkP_DisplayBSPlabels)
        Me.pnlPolar.Controls.Add(Me.gpP_BSPlabel)
        Me.pnlPolar.Controls.Add(Me.lblP_PolarFile)
        Me.pnlPolar.Controls.Add(Me.txtP_PolarFilePath)
        Me.pnlPolar.Controls.Add(Me.btnP_BrowsePolar)
        Me.pnlPolar.Controls.Add(Me.btnP_TestRead)
        Me.pnlPolar.Controls.Add(Me.chkP_AutoLoadPolar)
        Me.pnlPolar.Controls.Add(Me.txtP_PolarFileType)
        Me.pnlPolar.Controls.Add(Me.lblP_PolarFileType)
        Me.pnlPolar.Location = New System.Drawing.Point(9, 13)
        Me.pnlPolar.Name = "pnlPolar"
        Me.pnlPolar.Size = New System.Drawing.Size(496, 335)
        Me.pnlPolar.TabIndex = 254
        '
        'numP_AwaMax
        '
        Me.numP_AwaMax.Enabled = False
        Me.numP_AwaMax.Location = New System.Drawing.Point(84, 249)
        Me.numP_AwaMax.Maximum = New Decimal(New Integer() {180, 0, 0, 0})
        Me.numP_AwaMax.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.numP_AwaMax.Name = "numP_AwaMax"
        Me.numP_AwaMax.Size = New System.Drawing.Size(56, 20)
        Me.numP_AwaMax.TabIndex = 265
        Me.numP_AwaMax.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numP_AwaMax.Value = New Decimal(New Integer() {160, 0, 0, 0})
        '
        'numP_AwsMax
        '
        Me.numP_AwsMax.Enabled = False
        Me.numP_AwsMax.Location = New System.Drawing.Point(93, 192)
        Me.numP_AwsMax.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numP_AwsMax.Name = "numP_AwsMax"
        Me.numP_AwsMax.Size = New System.Drawing.Size(41, 20)
        Me.numP_AwsMax.TabIndex = 265
        Me.numP_AwsMax.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numP_AwsMax.Value = New Decimal(New Integer() {30, 0, 0, 0})
        '
        'numP_AwaStep
        '
        Me.numP_AwaStep.Enabled = False
        Me.numP_AwaStep.Location = New System.Drawing.Point(230, 249)
        Me.numP_AwaStep.Maximum = New Decimal(New Integer() {30, 0, 0, 0})
        Me.numP_AwaStep.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.numP_AwaStep.Name = "numP_AwaStep"
        Me.numP_AwaStep.Size = New System.Drawing.Size(42, 20)
        Me.numP_AwaStep.TabIndex = 11
        Me.numP_AwaStep.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numP_AwaStep.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'numP_AwsStep
        '
        Me.numP_AwsStep.Enabled = False
        Me.numP_AwsStep.Location = New System.Drawing.Point(218, 192)
        Me.numP_AwsStep.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.numP_AwsStep.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numP_AwsStep.Name = "numP_AwsStep"
        Me.numP_AwsStep.Size = New System.Drawing.Size(42, 20)
        Me.numP_AwsStep.TabIndex = 5
        Me.numP_AwsStep.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numP_AwsStep.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(274, 249)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(11, 13)
        Me.Label26.TabIndex = 267
        Me.Label26.Text = "°"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(146, 251)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(74, 13)
        Me.Label29.TabIndex = 266
        Me.Label29.Text = "°    by steps of"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(140, 194)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(76, 13)
        Me.Label27.TabIndex = 266
        Me.Label27.Text = "kn  by steps of"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(26, 251)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(55, 13)
        Me.Label28.TabIndex = 264
        Me.Label28.Text = "From 0° to"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(24, 194)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(66, 13)
        Me.Label24.TabIndex = 264
        Me.Label24.Text = "From 0 kn to"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(265, 194)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(19, 13)
        Me.Label25.TabIndex = 262
        Me.Label25.Text = "kn"
        '
        'chkP_DisplayAwaLines
        '
        Me.chkP_DisplayAwaLines.AutoSize = True
        Me.chkP_DisplayAwaLines.Location = New System.Drawing.Point(14, 221)
        Me.chkP_DisplayAwaLines.Name = "chkP_DisplayAwaLines"
        Me.chkP_DisplayAwaLines.Size = New System.Drawing.Size(141, 17)
        Me.chkP_DisplayAwaLines.TabIndex = 261
        Me.chkP_DisplayAwaLines.Text = "Display AWA lines every"
        Me.chkP_DisplayAwaLines.UseVisualStyleBackColor = True
        '
        'chkP_DisplayAwsLines
        '
        Me.chkP_DisplayAwsLines.AutoSize = True
        Me.chkP_DisplayAwsLines.Location = New System.Drawing.Point(14, 172)
        Me.chkP_DisplayAwsLines.Name = "chkP_DisplayAwsLines"
        Me.chkP_DisplayAwsLines.Size = New System.Drawing.Size(112, 17)
        Me.chkP_DisplayAwsLines.TabIndex = 259
        Me.chkP_DisplayAwsLines.Text = "Display AWS lines"
        Me.chkP_DisplayAwsLines.UseVisualStyleBackColor = True
        '
        'gpP_BSPlabel
        '
        Me.gpP_BSPlabel.Controls.Add(Me.chkP_DisplayTargetLabels)
        Me.gpP_BSPlabel.Controls.Add(Me.numP_BSPlabels_Size)
        Me.gpP_BSPlabel.Controls.Add(Me.Label22)
        Me.gpP_BSPlabel.Controls.Add(Me.Label23)
        Me.gpP_BSPlabel.Controls.Add(Me.numP_BSPlabels_TWSStep)
        Me.gpP_BSPlabel.Controls.Add(Me.numP_BSPlabels_TWAStep)
        Me.gpP_BSPlabel.Controls.Add(Me.Label21)
        Me.gpP_BSPlabel.Enabled = False
        Me.gpP_BSPlabel.Location = New System.Drawing.Point(331, 155)
        Me.gpP_BSPlabel.Name = "gpP_BSPlabel"
        Me.gpP_BSPlabel.Size = New System.Drawing.Size(154, 127)
        Me.gpP_BSPlabel.TabIndex = 256
        Me.gpP_BSPlabel.TabStop = False
        '
        'numP_BSPlabels_Size
        '
        Me.numP_BSPlabels_Size.DecimalPlaces = 1
        Me.numP_BSPlabels_Size.Increment = New Decimal(New Integer() {5, 0, 0, 65536})
        Me.numP_BSPlabels_Size.Location = New System.Drawing.Point(80, 94)
        Me.numP_BSPlabels_Size.Maximum = New Decimal(New Integer() {25, 0, 0, 0})
        Me.numP_BSPlabels_Size.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.numP_BSPlabels_Size.Name = "numP_BSPlabels_Size"
        Me.numP_BSPlabels_Size.Size = New System.Drawing.Size(59, 20)
        Me.numP_BSPlabels_Size.TabIndex = 255
        Me.numP_BSPlabels_Size.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numP_BSPlabels_Size.Value = New Decimal(New Integer() {65, 0, 0, 65536})
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(16, 44)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(58, 13)
        Me.Label22.TabIndex = 249
        Me.Label22.Text = "TWS step:"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(16, 96)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(57, 13)
        Me.Label23.TabIndex = 254
        Me.Label23.Text = "Label size:"
        '
        'numP_BSPlabels_TWSStep
        '
        Me.numP_BSPlabels_TWSStep.DecimalPlaces = 1
        Me.numP_BSPlabels_TWSStep.Increment = New Decimal(New Integer() {5, 0, 0, 65536})
        Me.numP_BSPlabels_TWSStep.Location = New System.Drawing.Point(80, 42)
        Me.numP_BSPlabels_TWSStep.Maximum = New Decimal(New Integer() {60, 0, 0, 0})
        Me.numP_BSPlabels_TWSStep.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numP_BSPlabels_TWSStep.Name = "numP_BSPlabels_TWSStep"
        Me.numP_BSPlabels_TWSStep.Size = New System.Drawing.Size(59, 20)
        Me.numP_BSPlabels_TWSStep.TabIndex = 250
        Me.numP_BSPlabels_TWSStep.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numP_BSPlabels_TWSStep.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'numP_BSPlabels_TWAStep
        '
        Me.numP_BSPlabels_TWAStep.Location = New System.Drawing.Point(80, 68)
        Me.numP_BSPlabels_TWAStep.Maximum = New Decimal(New Integer() {60, 0, 0, 0})
        Me.numP_BSPlabels_TWAStep.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numP_BSPlabels_TWAStep.Name = "numP_BSPlabels_TWAStep"
        Me.numP_BSPlabels_TWAStep.Size = New System.Drawing.Size(59, 20)
        Me.numP_BSPlabels_TWAStep.TabIndex = 251
        Me.numP_BSPlabels_TWAStep.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numP_BSPlabels_TWAStep.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(16, 70)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(58, 13)
        Me.Label21.TabIndex = 252
        Me.Label21.Text = "TWA step:"
        '
        'lblP_PolarFile
        '
        Me.lblP_PolarFile.AutoSize = True
        Me.lblP_PolarFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblP_PolarFile.Location = New System.Drawing.Point(10, 13)
        Me.lblP_PolarFile.Name = "lblP_PolarFile"
        Me.lblP_PolarFile.Size = New System.Drawing.Size(60, 13)
        Me.lblP_PolarFile.TabIndex = 240
        Me.lblP_PolarFile.Text = "Polar File"
        '
        'txtP_PolarFilePath
        '
        Me.txtP_PolarFilePath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtP_PolarFilePath.Location = New System.Drawing.Point(13, 32)
        Me.txtP_PolarFilePath.Name = "txtP_PolarFilePath"
        Me.txtP_PolarFilePath.ReadOnly = True
        Me.txtP_PolarFilePath.Size = New System.Drawing.Size(441, 20)
        Me.txtP_PolarFilePath.TabIndex = 226
        '
        'btnP_BrowsePolar
        '
        Me.btnP_BrowsePolar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnP_BrowsePolar.Image = CType(resources.GetObject("btnP_BrowsePolar.Image"), System.Drawing.Image)
        Me.btnP_BrowsePolar.Location = New System.Drawing.Point(460, 29)
        Me.btnP_BrowsePolar.Name = "btnP_BrowsePolar"
        Me.btnP_BrowsePolar.Size = New System.Drawing.Size(25, 25)
        Me.btnP_BrowsePolar.TabIndex = 241
        Me.btnP_BrowsePolar.UseVisualStyleBackColor = True
        '
        'btnP_TestRead
        '
        Me.btnP_TestRead.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnP_TestRead.Location = New System.Drawing.Point(367, 60)
        Me.btnP_TestRead.Name = "btnP_TestRead"
        Me.btnP_TestRead.Size = New System.Drawing.Size(87, 28)
        Me.btnP_TestRead.TabIndex = 242
        Me.btnP_TestRead.Text = "&Test Read"
        '
        'txtP_PolarFileType
        '
        Me.txtP_PolarFileType.Location = New System.Drawing.Point(13, 79)
        Me.txtP_PolarFileType.Name = "txtP_PolarFileType"
        Me.txtP_PolarFileType.ReadOnly = True
        Me.txtP_PolarFileType.Size = New System.Drawing.Size(202, 20)
        Me.txtP_PolarFileType.TabIndex = 246
        Me.txtP_PolarFileType.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblP_PolarFileType
        '
        Me.lblP_PolarFileType.AutoSize = True
        Me.lblP_PolarFileType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblP_PolarFileType.Location = New System.Drawing.Point(10, 61)
        Me.lblP_PolarFileType.Name = "lblP_PolarFileType"
        Me.lblP_PolarFileType.Size = New System.Drawing.Size(68, 13)
        Me.lblP_PolarFileType.TabIndex = 247
        Me.lblP_PolarFileType.Text = "Polar Type"
        '
        'tabOtherVariable
        '
        Me.tabOtherVariable.Controls.Add(Me.chkOV_HasOtherVariable)
        Me.tabOtherVariable.Controls.Add(Me.gpOtherVariable)
        Me.tabOtherVariable.Controls.Add(Me.lblOV_Instructions)
        Me.tabOtherVariable.Location = New System.Drawing.Point(4, 22)
        Me.tabOtherVariable.Name = "tabOtherVariable"
        Me.tabOtherVariable.Padding = New System.Windows.Forms.Padding(3)
        Me.tabOtherVariable.Size = New System.Drawing.Size(515, 354)
        Me.tabOtherVariable.TabIndex = 5
        Me.tabOtherVariable.Text = "Reference Variable"
        Me.tabOtherVariable.UseVisualStyleBackColor = True
        '
        'chkOV_HasOtherVariable
        '
        Me.chkOV_HasOtherVariable.AutoSize = True
        Me.chkOV_HasOtherVariable.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkOV_HasOtherVariable.Location = New System.Drawing.Point(23, 19)
        Me.chkOV_HasOtherVariable.Name = "chkOV_HasOtherVariable"
        Me.chkOV_HasOtherVariable.Size = New System.Drawing.Size(147, 17)
        Me.chkOV_HasOtherVariable.TabIndex = 243
        Me.chkOV_HasOtherVariable.Text = "Enable other variable"
        Me.chkOV_HasOtherVariable.UseVisualStyleBackColor = True
        '
        'gpOtherVariable
        '
        Me.gpOtherVariable.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gpOtherVariable.Controls.Add(Me.numOV_Decimals)
        Me.gpOtherVariable.Controls.Add(Me.Label7)
        Me.gpOtherVariable.Controls.Add(Me.txtOV_VarName)
        Me.gpOtherVariable.Controls.Add(Me.lblOV_VarName)
        Me.gpOtherVariable.Controls.Add(Me.chkOV_AutoLoadOtherVariable)
        Me.gpOtherVariable.Controls.Add(Me.btnOV_TestRead)
        Me.gpOtherVariable.Controls.Add(Me.btnOV_BrowseFile)
        Me.gpOtherVariable.Controls.Add(Me.lblOV_OtherVariableFile)
        Me.gpOtherVariable.Controls.Add(Me.txtOV_FilePath)
        Me.gpOtherVariable.Location = New System.Drawing.Point(12, 20)
        Me.gpOtherVariable.Name = "gpOtherVariable"
        Me.gpOtherVariable.Size = New System.Drawing.Size(463, 156)
        Me.gpOtherVariable.TabIndex = 242
        Me.gpOtherVariable.TabStop = False
        '
        'numOV_Decimals
        '
        Me.numOV_Decimals.Location = New System.Drawing.Point(187, 39)
        Me.numOV_Decimals.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.numOV_Decimals.Name = "numOV_Decimals"
        Me.numOV_Decimals.Size = New System.Drawing.Size(59, 20)
        Me.numOV_Decimals.TabIndex = 249
        Me.numOV_Decimals.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(184, 23)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(62, 13)
        Me.Label7.TabIndex = 248
        Me.Label7.Text = "Decimals:"
        '
        'txtOV_VarName
        '
        Me.txtOV_VarName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtOV_VarName.Location = New System.Drawing.Point(11, 39)
        Me.txtOV_VarName.Name = "txtOV_VarName"
        Me.txtOV_VarName.Size = New System.Drawing.Size(147, 20)
        Me.txtOV_VarName.TabIndex = 247
        Me.txtOV_VarName.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblOV_VarName
        '
        Me.lblOV_VarName.AutoSize = True
        Me.lblOV_VarName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOV_VarName.Location = New System.Drawing.Point(8, 23)
        Me.lblOV_VarName.Name = "lblOV_VarName"
        Me.lblOV_VarName.Size = New System.Drawing.Size(93, 13)
        Me.lblOV_VarName.TabIndex = 246
        Me.lblOV_VarName.Text = "Variable Name:"
        '
        'chkOV_AutoLoadOtherVariable
        '
        Me.chkOV_AutoLoadOtherVariable.AutoSize = True
        Me.chkOV_AutoLoadOtherVariable.Checked = True
        Me.chkOV_AutoLoadOtherVariable.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkOV_AutoLoadOtherVariable.Location = New System.Drawing.Point(134, 116)
        Me.chkOV_AutoLoadOtherVariable.Name = "chkOV_AutoLoadOtherVariable"
        Me.chkOV_AutoLoadOtherVariable.Size = New System.Drawing.Size(203, 17)
        Me.chkOV_AutoLoadOtherVariable.TabIndex = 245
        Me.chkOV_AutoLoadOtherVariable.Text = "Automatically load this table at startup"
        Me.chkOV_AutoLoadOtherVariable.UseVisualStyleBackColor = True
        '
        'btnOV_TestRead
        '
        Me.btnOV_TestRead.Location = New System.Drawing.Point(11, 109)
        Me.btnOV_TestRead.Name = "btnOV_TestRead"
        Me.btnOV_TestRead.Size = New System.Drawing.Size(106, 28)
        Me.btnOV_TestRead.TabIndex = 242
        Me.btnOV_TestRead.Text = "&Test Read"
        '
        'btnOV_BrowseFile
        '
        Me.btnOV_BrowseFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOV_BrowseFile.Image = CType(resources.GetObject("btnOV_BrowseFile.Image"), System.Drawing.Image)
        Me.btnOV_BrowseFile.Location = New System.Drawing.Point(426, 78)
        Me.btnOV_BrowseFile.Name = "btnOV_BrowseFile"
        Me.btnOV_BrowseFile.Size = New System.Drawing.Size(25, 25)
        Me.btnOV_BrowseFile.TabIndex = 241
        Me.btnOV_BrowseFile.UseVisualStyleBackColor = True
        '
        'lblOV_OtherVariableFile
        '
        Me.lblOV_OtherVariableFile.AutoSize = True
        Me.lblOV_OtherVariableFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOV_OtherVariableFile.Location = New System.Drawing.Point(8, 64)
        Me.lblOV_OtherVariableFile.Name = "lblOV_OtherVariableFile"
        Me.lblOV_OtherVariableFile.Size = New System.Drawing.Size(31, 13)
        Me.lblOV_OtherVariableFile.TabIndex = 240
        Me.lblOV_OtherVariableFile.Text = "File:"
        '
        'txtOV_FilePath
        '
        Me.txtOV_FilePath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtOV_FilePath.Location = New System.Drawing.Point(11, 83)
        Me.txtOV_FilePath.Name = "txtOV_FilePath"
        Me.txtOV_FilePath.ReadOnly = True
        Me.txtOV_FilePath.Size = New System.Drawing.Size(409, 20)
        Me.txtOV_FilePath.TabIndex = 226
        Me.txtOV_FilePath.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblOV_Instructions
        '
        Me.lblOV_Instructions.Location = New System.Drawing.Point(9, 183)
        Me.lblOV_Instructions.Name = "lblOV_Instructions"
        Me.lblOV_Instructions.Size = New System.Drawing.Size(466, 60)
        Me.lblOV_Instructions.TabIndex = 244
        Me.lblOV_Instructions.Text = "This option lets you load a TWS vs TWA vs Variable table from a .txt or .csv file " &
    "(eg: HEEL) in order to view values of this variable while moving the cursor aroun" &
    "d."
        '
        'tabOptions
        '
        Me.tabOptions.Controls.Add(Me.GroupBox4)
        Me.tabOptions.Controls.Add(Me.GroupBox3)
        Me.tabOptions.Controls.Add(Me.cboO_WeightUnits)
        Me.tabOptions.Controls.Add(Me.Label20)
        Me.tabOptions.Controls.Add(Me.chkO_AutomaticallyCheckForUpdates)
        Me.tabOptions.Controls.Add(Me.chkM_AutoLoadCrossover)
        Me.tabOptions.Location = New System.Drawing.Point(4, 22)
        Me.tabOptions.Name = "tabOptions"
        Me.tabOptions.Padding = New System.Windows.Forms.Padding(3)
        Me.tabOptions.Size = New System.Drawing.Size(515, 354)
        Me.tabOptions.TabIndex = 6
        Me.tabOptions.Text = "Misc"
        Me.tabOptions.UseVisualStyleBackColor = True
        '
        'cboO_WeightUnits
        '
        Me.cboO_WeightUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboO_WeightUnits.FormattingEnabled = True
        Me.cboO_WeightUnits.Items.AddRange(New Object() {"Kg", "Lbs"})
        Me.cboO_WeightUnits.Location = New System.Drawing.Point(97, 210)
        Me.cboO_WeightUnits.Name = "cboO_WeightUnits"
        Me.cboO_WeightUnits.Size = New System.Drawing.Size(57, 21)
        Me.cboO_WeightUnits.TabIndex = 226
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(22, 213)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(69, 13)
        Me.Label20.TabIndex = 225
        Me.Label20.Text = "Weight units:"
        '
        'chkM_AutoHideNoteComments
        '
        Me.chkM_AutoHideNoteComments.AutoSize = True
        Me.chkM_AutoHideNoteComments.Checked = True
        Me.chkM_AutoHideNoteComments.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkM_AutoHideNoteComments.Location = New System.Drawing.Point(15, 42)
        Me.chkM_AutoHideNoteComments.Name = "chkM_AutoHideNoteComments"
        Me.chkM_AutoHideNoteComments.Size = New System.Drawing.Size(228, 17)
        Me.chkM_AutoHideNoteComments.TabIndex = 223
        Me.chkM_AutoHideNoteComments.Text = "Only show notes comments on mouse-over"
        Me.chkM_AutoHideNoteComments.UseVisualStyleBackColor = True
        '
        'chkM_AutoLoadCrossover
        '
        Me.chkM_AutoLoadCrossover.AutoSize = True
        Me.chkM_AutoLoadCrossover.Checked = True
        Me.chkM_AutoLoadCrossover.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkM_AutoLoadCrossover.Location = New System.Drawing.Point(21, 176)
        Me.chkM_AutoLoadCrossover.Name = "chkM_AutoLoadCrossover"
        Me.chkM_AutoLoadCrossover.Size = New System.Drawing.Size(217, 17)
        Me.chkM_AutoLoadCrossover.TabIndex = 224
        Me.chkM_AutoLoadCrossover.Text = "Automatically reload Crossover at startup"
        Me.chkM_AutoLoadCrossover.UseVisualStyleBackColor = True
        '
        'epErrorProvider
        '
        Me.epErrorProvider.ContainerControl = Me
        '
        'ctxMenuPolar
        '
        Me.ctxMenuPolar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOpenPolar_Adrena, Me.mnuOpenPolar_Deckman, Me.mnuOpenPolar_Expedition, Me.mnuOpenPolar_SailingPerformance, Me.mnuPolarOrc, Me.mnuPolarFromVPP})
        Me.ctxMenuPolar.Name = "ctxMenuPolar"
        Me.ctxMenuPolar.Size = New System.Drawing.Size(178, 136)
        '
        'mnuOpenPolar_Adrena
        '
        Me.mnuOpenPolar_Adrena.Name = "mnuOpenPolar_Adrena"
        Me.mnuOpenPolar_Adrena.Size = New System.Drawing.Size(177, 22)
        Me.mnuOpenPolar_Adrena.Text = "Adrena"
        '
        'mnuOpenPolar_Deckman
        '
        Me.mnuOpenPolar_Deckman.Name = "mnuOpenPolar_Deckman"
        Me.mnuOpenPolar_Deckman.Size = New System.Drawing.Size(177, 22)
        Me.mnuOpenPolar_Deckman.Text = "Deckman"
        '
        'mnuOpenPolar_Expedition
        '
        Me.mnuOpenPolar_Expedition.Name = "mnuOpenPolar_Expedition"
        Me.mnuOpenPolar_Expedition.Size = New System.Drawing.Size(177, 22)
        Me.mnuOpenPolar_Expedition.Text = "Expedition"
        '
        'mnuOpenPolar_SailingPerformance
        '
        Me.mnuOpenPolar_SailingPerformance.Name = "mnuOpenPolar_SailingPerformance"
        Me.mnuOpenPolar_SailingPerformance.Size = New System.Drawing.Size(177, 22)
        Me.mnuOpenPolar_SailingPerformance.Text = "SailingPerformance"
        '
        'mnuPolarOrc
        '
        Me.mnuPolarOrc.Name = "mnuPolarOrc"
        Me.mnuPolarOrc.Size = New System.Drawing.Size(177, 22)
        Me.mnuPolarOrc.Text = "ORC"
        '
        'mnuPolarFromVPP
        '
        Me.mnuPolarFromVPP.Name = "mnuPolarFromVPP"
        Me.mnuPolarFromVPP.Size = New System.Drawing.Size(177, 22)
        Me.mnuPolarFromVPP.Text = "from VPP"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.chkM_NoteCommentsMetaData)
        Me.GroupBox3.Controls.Add(Me.chkM_AutoHideNoteComments)
        Me.GroupBox3.Location = New System.Drawing.Point(6, 77)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(364, 70)
        Me.GroupBox3.TabIndex = 227
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Notes"
        '
        'chkM_NoteCommentsMetaData
        '
        Me.chkM_NoteCommentsMetaData.AutoSize = True
        Me.chkM_NoteCommentsMetaData.Location = New System.Drawing.Point(15, 19)
        Me.chkM_NoteCommentsMetaData.Name = "chkM_NoteCommentsMetaData"
        Me.chkM_NoteCommentsMetaData.Size = New System.Drawing.Size(290, 17)
        Me.chkM_NoteCommentsMetaData.TabIndex = 223
        Me.chkM_NoteCommentsMetaData.Text = "Include meta data in notes comment (tws, twa and date)"
        Me.chkM_NoteCommentsMetaData.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.chkM_ElementsLinesStraightLine)
        Me.GroupBox4.Location = New System.Drawing.Point(12, 11)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(358, 60)
        Me.GroupBox4.TabIndex = 228
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Elements and lines"
        '
        'chkM_ElementsLinesStraightLine
        '
        Me.chkM_ElementsLinesStraightLine.AutoSize = True
        Me.chkM_ElementsLinesStraightLine.Location = New System.Drawing.Point(15, 25)
        Me.chkM_ElementsLinesStraightLine.Name = "chkM_ElementsLinesStraightLine"
        Me.chkM_ElementsLinesStraightLine.Size = New System.Drawing.Size(301, 17)
        Me.chkM_ElementsLinesStraightLine.TabIndex = 223
        Me.chkM_ElementsLinesStraightLine.Text = "Render as straight lines instead of Bézier curves by default"
        Me.chkM_ElementsLinesStraightLine.UseVisualStyleBackColor = True
        '
        'frmOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(520, 419)
        Me.Controls.Add(Me.tbcTabControl)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOptions"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Options"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.tbcTabControl.ResumeLayout(False)
        Me.tabGraph.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.gpAppWindGraphScale.ResumeLayout(False)
        Me.gpAppWindGraphScale.PerformLayout()
        CType(Me.numC_AWAMax, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numC_AWAMin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numC_AWSMin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numC_AWSMax, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gpPolarGraphScale.ResumeLayout(False)
        Me.gpPolarGraphScale.PerformLayout()
        CType(Me.numC_PolarTWSRange, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gpTrueWindGraphScale.ResumeLayout(False)
        Me.gpTrueWindGraphScale.PerformLayout()
        CType(Me.numC_TWAMax, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numC_TWAMin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numC_TWSMin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numC_TWSMax, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabLive.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.numL_MaxNumPoints, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numL_PointFreq, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numL_PointSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gpL_Source.ResumeLayout(False)
        Me.gpL_Source.PerformLayout()
        CType(Me.numBravoPort, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabBackgroundImage.ResumeLayout(False)
        Me.tabBackgroundImage.PerformLayout()
        CType(Me.numB_TWAMax, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numB_TWAMin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numB_TWSMax, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numB_TWSMin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgBi_TransparentBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPolar.ResumeLayout(False)
        Me.tabPolar.PerformLayout()
        Me.pnlPolar.ResumeLayout(False)
        Me.pnlPolar.PerformLayout()
        CType(Me.numP_AwaMax, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numP_AwsMax, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numP_AwaStep, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numP_AwsStep, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gpP_BSPlabel.ResumeLayout(False)
        Me.gpP_BSPlabel.PerformLayout()
        CType(Me.numP_BSPlabels_Size, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numP_BSPlabels_TWSStep, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numP_BSPlabels_TWAStep, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabOtherVariable.ResumeLayout(False)
        Me.tabOtherVariable.PerformLayout()
        Me.gpOtherVariable.ResumeLayout(False)
        Me.gpOtherVariable.PerformLayout()
        CType(Me.numOV_Decimals, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabOptions.ResumeLayout(False)
        Me.tabOptions.PerformLayout()
        CType(Me.epErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ctxMenuPolar.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
