Imports System.Windows.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CleanerForm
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

    Friend WithEvents epErrorProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents btnLabels_sel As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cboTimeFormat As System.Windows.Forms.ComboBox
    Friend WithEvents cboGpsFormat As System.Windows.Forms.ComboBox
    Friend WithEvents numValues_Row As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cboDateFormat As System.Windows.Forms.ComboBox
    Friend WithEvents numLabels_Col As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblLatLon_Format As System.Windows.Forms.Label
    Friend WithEvents numLabels_Row As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents btnValue_sel As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents txtFilePath As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnBrowseFile As System.Windows.Forms.Button
    Friend WithEvents ofdOpenFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents tscMainToolStripContainer As System.Windows.Forms.ToolStripContainer
    Friend WithEvents tlpNextPrev As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnNextTab As System.Windows.Forms.Button
    Friend WithEvents btnPrevTab As System.Windows.Forms.Button
    Friend WithEvents spltLabelsValues As System.Windows.Forms.SplitContainer
    Friend WithEvents spltDateTime As System.Windows.Forms.SplitContainer
    Friend WithEvents spltLatLon As System.Windows.Forms.SplitContainer
    Friend WithEvents prbOutput As System.Windows.Forms.ProgressBar
    Friend WithEvents tbcMain As System.Windows.Forms.TabControl
    Friend WithEvents tabFile As System.Windows.Forms.TabPage
    Friend WithEvents tabLabelsValues As System.Windows.Forms.TabPage
    Friend WithEvents tabDateTime As System.Windows.Forms.TabPage
    Friend WithEvents tabLatLon As System.Windows.Forms.TabPage
    Friend WithEvents tabVariables As System.Windows.Forms.TabPage
    Friend WithEvents tabRunCleaner As System.Windows.Forms.TabPage
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtMessage As System.Windows.Forms.TextBox
    Friend WithEvents spltFile As System.Windows.Forms.SplitContainer
    Friend WithEvents btnReloadFile As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents mnsMainMenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLoadConfig As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSaveConfig As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents sfdSaveFile As System.Windows.Forms.SaveFileDialog
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents gpDateTime As System.Windows.Forms.GroupBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents rdbDateAndTime As System.Windows.Forms.RadioButton
    Friend WithEvents rdbTimestamp As System.Windows.Forms.RadioButton
    Friend WithEvents gpTimeStamp As System.Windows.Forms.GroupBox
    Friend WithEvents cboTimestampFormat As System.Windows.Forms.ComboBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents dtpRefTimestamp As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents pnlLabelsValues As System.Windows.Forms.Panel
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents ttToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents gpLatLon As System.Windows.Forms.GroupBox
    Friend WithEvents rdbLatLon_SingleCol As System.Windows.Forms.RadioButton
    Friend WithEvents rdbLatLon_SeparateCol As System.Windows.Forms.RadioButton
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents chkHasGpsData As System.Windows.Forms.CheckBox
    Friend WithEvents txtDir As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txtVarConfig As System.Windows.Forms.TextBox
    Friend WithEvents btnVars_None As System.Windows.Forms.Button
    Friend WithEvents btnVars_All As System.Windows.Forms.Button
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents gpSampling As System.Windows.Forms.GroupBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents lblOutputFreqSec As System.Windows.Forms.Label
    Friend WithEvents numOutputFreq_s As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents numOutputFreq_m As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents numOutputFreq_h As System.Windows.Forms.NumericUpDown
    Friend WithEvents numInterpolateDataSeconds As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents chkInterpolateData As System.Windows.Forms.CheckBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents mnuViewErrorLog As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnStopThread As System.Windows.Forms.Button
    Friend WithEvents btnDoClean As System.Windows.Forms.Button
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents txtStats As System.Windows.Forms.TextBox
    Friend WithEvents chkVarsSelectedOnly As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowInFolderWhenDone As System.Windows.Forms.CheckBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents chkOffsetBow As System.Windows.Forms.CheckBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents numBowOffsetFt As System.Windows.Forms.NumericUpDown
    Friend WithEvents cboBowOffsetAlong As System.Windows.Forms.ComboBox
    Friend WithEvents txtBowOffsetAlong As System.Windows.Forms.TextBox
    Friend WithEvents btnOpenOutputFolder As System.Windows.Forms.Button
    Friend WithEvents mnuReset As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents txtVarErrors As System.Windows.Forms.TextBox
    Friend WithEvents btnSkipToEnd As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents lblO_DateLabel As System.Windows.Forms.Label
    Friend WithEvents cboO_DateTimeFormat As System.Windows.Forms.ComboBox
    Friend WithEvents rdbO_DateTimeSeparate As System.Windows.Forms.RadioButton
    Friend WithEvents txtO_DateTimeLabel As System.Windows.Forms.TextBox
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents rdbO_DateTimeSingleCol As System.Windows.Forms.RadioButton
    Friend WithEvents txtO_TimeLabel As System.Windows.Forms.TextBox
    Friend WithEvents btnO_DateTimeSameAsInput As System.Windows.Forms.Button
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents btnO_LatLonSameAsInput As System.Windows.Forms.Button
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents rdbO_LatLonSeparate As System.Windows.Forms.RadioButton
    Friend WithEvents rdbO_LatLonSingleCol As System.Windows.Forms.RadioButton
    Friend WithEvents gpO_LatLon As System.Windows.Forms.GroupBox
    Friend WithEvents txtO_LonLabel As System.Windows.Forms.TextBox
    Friend WithEvents txtO_LatLonLabel As System.Windows.Forms.TextBox
    Friend WithEvents cboO_LatLonFormat As System.Windows.Forms.ComboBox
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents lblO_LatLonLabel As System.Windows.Forms.Label
    Friend WithEvents txtVariablesConfigFile As System.Windows.Forms.TextBox
    Friend WithEvents pnlVariables As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents pnlWarningDecimalAdminRights As System.Windows.Forms.Panel
    Friend WithEvents chkDontShowAgainDecAdmin As System.Windows.Forms.CheckBox
    Friend WithEvents lnkLinkLabel As System.Windows.Forms.LinkLabel
    Friend WithEvents btnDecimalAdminRights_Ok As System.Windows.Forms.Button
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents btnBackToFirstTab As System.Windows.Forms.Button
    Friend WithEvents igData As TenTec.Windows.iGridLib.iGrid
    Friend WithEvents IGrid1DefaultCellStyle As TenTec.Windows.iGridLib.iGCellStyle
    Friend WithEvents IGrid1DefaultColHdrStyle As TenTec.Windows.iGridLib.iGColHdrStyle
    Friend WithEvents spltVariables As System.Windows.Forms.SplitContainer
    Friend WithEvents tabFilters As System.Windows.Forms.TabPage
    Friend WithEvents tabOutputOptions As System.Windows.Forms.TabPage
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents tabCalculations As System.Windows.Forms.TabPage
    Friend WithEvents lblCalculations As System.Windows.Forms.Label
    Friend WithEvents imlIcons16 As System.Windows.Forms.ImageList
    Friend WithEvents numDF_Nothing As System.Windows.Forms.NumericUpDown
    Friend WithEvents cboDF_Nothing As System.Windows.Forms.ComboBox
    Friend WithEvents cboDF_Action_9 As System.Windows.Forms.ComboBox
    Friend WithEvents Label70 As System.Windows.Forms.Label
    Friend WithEvents numDF_Max_9 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label71 As System.Windows.Forms.Label
    Friend WithEvents numDF_Min_9 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label72 As System.Windows.Forms.Label
    Friend WithEvents cboDF_var_9 As System.Windows.Forms.ComboBox
    Friend WithEvents Label73 As System.Windows.Forms.Label
    Friend WithEvents cboDF_Action_8 As System.Windows.Forms.ComboBox
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents numDF_Max_8 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents numDF_Min_8 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents cboDF_var_8 As System.Windows.Forms.ComboBox
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents cboDF_Action_7 As System.Windows.Forms.ComboBox
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents numDF_Max_7 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label63 As System.Windows.Forms.Label
    Friend WithEvents numDF_Min_7 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents cboDF_var_7 As System.Windows.Forms.ComboBox
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Friend WithEvents cboDF_Action_6 As System.Windows.Forms.ComboBox
    Friend WithEvents Label66 As System.Windows.Forms.Label
    Friend WithEvents numDF_Max_6 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label67 As System.Windows.Forms.Label
    Friend WithEvents numDF_Min_6 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label68 As System.Windows.Forms.Label
    Friend WithEvents cboDF_var_6 As System.Windows.Forms.ComboBox
    Friend WithEvents Label69 As System.Windows.Forms.Label
    Friend WithEvents cboDF_Action_5 As System.Windows.Forms.ComboBox
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents numDF_Max_5 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents numDF_Min_5 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents cboDF_var_5 As System.Windows.Forms.ComboBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents cboDF_Action_4 As System.Windows.Forms.ComboBox
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents numDF_Max_4 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents numDF_Min_4 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents cboDF_var_4 As System.Windows.Forms.ComboBox
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents cboDF_Action_3 As System.Windows.Forms.ComboBox
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents numDF_Max_3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents numDF_Min_3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents cboDF_var_3 As System.Windows.Forms.ComboBox
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents cboDF_Action_2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents numDF_Max_2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label74 As System.Windows.Forms.Label
    Friend WithEvents numDF_Min_2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label75 As System.Windows.Forms.Label
    Friend WithEvents cboDF_var_2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label76 As System.Windows.Forms.Label
    Friend WithEvents cboDF_Action_1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label77 As System.Windows.Forms.Label
    Friend WithEvents numDF_Max_1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label78 As System.Windows.Forms.Label
    Friend WithEvents numDF_Min_1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label79 As System.Windows.Forms.Label
    Friend WithEvents cboDF_var_1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label80 As System.Windows.Forms.Label
    Friend WithEvents cboDF_Action_0 As System.Windows.Forms.ComboBox
    Friend WithEvents Label81 As System.Windows.Forms.Label
    Friend WithEvents numDF_Max_0 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label82 As System.Windows.Forms.Label
    Friend WithEvents numDF_Min_0 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label83 As System.Windows.Forms.Label
    Friend WithEvents cboDF_var_0 As System.Windows.Forms.ComboBox
    Friend WithEvents Label84 As System.Windows.Forms.Label
    Friend WithEvents cboDF_BeforeAfterClean_9 As System.Windows.Forms.ComboBox
    Friend WithEvents cboDF_BeforeAfterClean_5 As System.Windows.Forms.ComboBox
    Friend WithEvents cboDF_BeforeAfterClean_6 As System.Windows.Forms.ComboBox
    Friend WithEvents cboDF_BeforeAfterClean_8 As System.Windows.Forms.ComboBox
    Friend WithEvents cboDF_BeforeAfterClean_2 As System.Windows.Forms.ComboBox
    Friend WithEvents cboDF_BeforeAfterClean_4 As System.Windows.Forms.ComboBox
    Friend WithEvents cboDF_BeforeAfterClean_1 As System.Windows.Forms.ComboBox
    Friend WithEvents cboDF_BeforeAfterClean_7 As System.Windows.Forms.ComboBox
    Friend WithEvents cboDF_BeforeAfterClean_3 As System.Windows.Forms.ComboBox
    Friend WithEvents cboDF_BeforeAfterClean_0 As System.Windows.Forms.ComboBox
    Friend WithEvents btnDF_Nothing As System.Windows.Forms.Button
    Friend WithEvents btnDF_clear_9 As Button
    Friend WithEvents btnDF_clear_5 As Button
    Friend WithEvents btnDF_clear_8 As Button
    Friend WithEvents btnDF_clear_4 As Button
    Friend WithEvents btnDF_clear_7 As Button
    Friend WithEvents btnDF_clear_3 As Button
    Friend WithEvents btnDF_clear_6 As Button
    Friend WithEvents btnDF_clear_2 As Button
    Friend WithEvents btnDF_clear_1 As Button
    Friend WithEvents btnDF_clear_0 As Button
    Friend WithEvents btnC_AddCalcVar As Button
    Friend WithEvents igCalcVars As TenTec.Windows.iGridLib.iGrid
    Friend WithEvents btnC_ClearAllCalcVar As Button
    Friend WithEvents btnDF_ClearAll As Button
    Friend WithEvents btnDF_Save As Button
    Friend WithEvents btnDF_Load As Button
    Friend WithEvents btnCalcVar_Save As Button
    Friend WithEvents btnCalcVar_Load As Button
    Friend WithEvents btnAutoConfigure As Button
    Friend WithEvents igVars As TenTec.Windows.iGridLib.iGrid
    Friend WithEvents gpDF_Variable As GroupBox
    Friend WithEvents gpDF_BoatMoving As GroupBox
    Friend WithEvents numDF_StartEndSpeedVal As NumericUpDown
    Friend WithEvents Label85 As Label
    Friend WithEvents cboDF_StartEndSpeedVar As ComboBox
    Friend WithEvents chkDF_StartEndSpeed As CheckBox
    Friend WithEvents txtDF_StartEndSpeed As TextBox
    Friend WithEvents btnCalcVar_TextToNum_Save As Button
    Friend WithEvents btnCalcVar_TextToNum_Load As Button
    Friend WithEvents btnC_ClearAllCalcVar_TextToNum As Button
    Friend WithEvents igCalcVars_TextToNum As TenTec.Windows.iGridLib.iGrid
    Friend WithEvents btnC_AddCalcVar_TextToNum As Button
    Friend WithEvents cboDateTimeLabel As ComboBox
    Friend WithEvents cboTimeLabel As ComboBox
    Friend WithEvents cboDateLabel As ComboBox
    Friend WithEvents txtDateTimeLabels As TextBox
    Friend WithEvents cboLatLonLabel As ComboBox
    Friend WithEvents cboLonLabel As ComboBox
    Friend WithEvents cboLatLabel As ComboBox
    Friend WithEvents txtLatLonLabels As TextBox
    Friend WithEvents pnlVariables_controls As Panel
    Friend WithEvents pnlVariables_grid As Panel
    Friend WithEvents txtSearchVariables As TextBox
    Friend WithEvents Label88 As Label
    Friend WithEvents Label87 As Label
    Friend WithEvents Label86 As Label
    Friend WithEvents btnClearSearchVariables As Button
    Friend WithEvents pnlCalc_Main As Panel
    Friend WithEvents pnlCalc_Title As Panel
    Friend WithEvents tbcCalc As TabControl
    Friend WithEvents tabCalc_CalcVars As TabPage
    Friend WithEvents tabCalc_Wind As TabPage
    Friend WithEvents txtShiftOutputTimeBy As TextBox
    Friend WithEvents btnShiftOutputTimeBy As Button
    Friend WithEvents Label99 As Label
    Friend WithEvents Label98 As Label
    Friend WithEvents pnlCalc_Wind_Settings As Panel
    Friend WithEvents Label106 As Label
    Friend WithEvents lblLatLon_Label As Label
    Friend WithEvents Label107 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents ucWindLog As WindSourceControl
    Friend WithEvents mnuRecentConfigFiles As ToolStripMenuItem
    Friend WithEvents txtTempFilePath As TextBox
    Friend WithEvents Label11 As Label
    Friend WithEvents numOutputFreq_ms As NumericUpDown
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.epErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.btnLabels_sel = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cboTimeFormat = New System.Windows.Forms.ComboBox()
        Me.cboGpsFormat = New System.Windows.Forms.ComboBox()
        Me.numValues_Row = New System.Windows.Forms.NumericUpDown()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cboDateFormat = New System.Windows.Forms.ComboBox()
        Me.numLabels_Col = New System.Windows.Forms.NumericUpDown()
        Me.lblLatLon_Format = New System.Windows.Forms.Label()
        Me.numLabels_Row = New System.Windows.Forms.NumericUpDown()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.btnValue_sel = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.txtFilePath = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnBrowseFile = New System.Windows.Forms.Button()
        Me.ofdOpenFile = New System.Windows.Forms.OpenFileDialog()
        Me.tscMainToolStripContainer = New System.Windows.Forms.ToolStripContainer()
        Me.tlpNextPrev = New System.Windows.Forms.TableLayoutPanel()
        Me.btnNextTab = New System.Windows.Forms.Button()
        Me.btnPrevTab = New System.Windows.Forms.Button()
        Me.spltLabelsValues = New System.Windows.Forms.SplitContainer()
        Me.spltDateTime = New System.Windows.Forms.SplitContainer()
        Me.spltLatLon = New System.Windows.Forms.SplitContainer()
        Me.prbOutput = New System.Windows.Forms.ProgressBar()
        Me.tbcMain = New System.Windows.Forms.TabControl()
        Me.tabFile = New System.Windows.Forms.TabPage()
        Me.tabLabelsValues = New System.Windows.Forms.TabPage()
        Me.tabDateTime = New System.Windows.Forms.TabPage()
        Me.tabLatLon = New System.Windows.Forms.TabPage()
        Me.tabVariables = New System.Windows.Forms.TabPage()
        Me.tabRunCleaner = New System.Windows.Forms.TabPage()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtMessage = New System.Windows.Forms.TextBox()
        Me.spltFile = New System.Windows.Forms.SplitContainer()
        Me.btnReloadFile = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.mnsMainMenuStrip = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLoadConfig = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSaveConfig = New System.Windows.Forms.ToolStripMenuItem()
        Me.sfdSaveFile = New System.Windows.Forms.SaveFileDialog()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.gpDateTime = New System.Windows.Forms.GroupBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.rdbDateAndTime = New System.Windows.Forms.RadioButton()
        Me.rdbTimestamp = New System.Windows.Forms.RadioButton()
        Me.gpTimeStamp = New System.Windows.Forms.GroupBox()
        Me.cboTimestampFormat = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.dtpRefTimestamp = New System.Windows.Forms.DateTimePicker()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.pnlLabelsValues = New System.Windows.Forms.Panel()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.ttToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.gpLatLon = New System.Windows.Forms.GroupBox()
        Me.rdbLatLon_SingleCol = New System.Windows.Forms.RadioButton()
        Me.rdbLatLon_SeparateCol = New System.Windows.Forms.RadioButton()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.chkHasGpsData = New System.Windows.Forms.CheckBox()
        Me.txtDir = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.txtVarConfig = New System.Windows.Forms.TextBox()
        Me.btnVars_None = New System.Windows.Forms.Button()
        Me.btnVars_All = New System.Windows.Forms.Button()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.gpSampling = New System.Windows.Forms.GroupBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.lblOutputFreqSec = New System.Windows.Forms.Label()
        Me.numOutputFreq_s = New System.Windows.Forms.NumericUpDown()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.numOutputFreq_m = New System.Windows.Forms.NumericUpDown()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.numOutputFreq_h = New System.Windows.Forms.NumericUpDown()
        Me.numInterpolateDataSeconds = New System.Windows.Forms.NumericUpDown()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.chkInterpolateData = New System.Windows.Forms.CheckBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.mnuViewErrorLog = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnStopThread = New System.Windows.Forms.Button()
        Me.btnDoClean = New System.Windows.Forms.Button()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.txtStats = New System.Windows.Forms.TextBox()
        Me.chkVarsSelectedOnly = New System.Windows.Forms.CheckBox()
        Me.chkShowInFolderWhenDone = New System.Windows.Forms.CheckBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.chkOffsetBow = New System.Windows.Forms.CheckBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.numBowOffsetFt = New System.Windows.Forms.NumericUpDown()
        Me.cboBowOffsetAlong = New System.Windows.Forms.ComboBox()
        Me.txtBowOffsetAlong = New System.Windows.Forms.TextBox()
        Me.btnOpenOutputFolder = New System.Windows.Forms.Button()
        Me.mnuReset = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.txtVarErrors = New System.Windows.Forms.TextBox()
        Me.btnSkipToEnd = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.lblO_DateLabel = New System.Windows.Forms.Label()
        Me.cboO_DateTimeFormat = New System.Windows.Forms.ComboBox()
        Me.rdbO_DateTimeSeparate = New System.Windows.Forms.RadioButton()
        Me.txtO_DateTimeLabel = New System.Windows.Forms.TextBox()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.rdbO_DateTimeSingleCol = New System.Windows.Forms.RadioButton()
        Me.txtO_TimeLabel = New System.Windows.Forms.TextBox()
        Me.btnO_DateTimeSameAsInput = New System.Windows.Forms.Button()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.btnO_LatLonSameAsInput = New System.Windows.Forms.Button()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.rdbO_LatLonSeparate = New System.Windows.Forms.RadioButton()
        Me.rdbO_LatLonSingleCol = New System.Windows.Forms.RadioButton()
        Me.gpO_LatLon = New System.Windows.Forms.GroupBox()
        Me.txtO_LonLabel = New System.Windows.Forms.TextBox()
        Me.txtO_LatLonLabel = New System.Windows.Forms.TextBox()
        Me.cboO_LatLonFormat = New System.Windows.Forms.ComboBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.lblO_LatLonLabel = New System.Windows.Forms.Label()
        Me.txtVariablesConfigFile = New System.Windows.Forms.TextBox()
        Me.pnlVariables = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.pnlWarningDecimalAdminRights = New System.Windows.Forms.Panel()
        Me.chkDontShowAgainDecAdmin = New System.Windows.Forms.CheckBox()
        Me.lnkLinkLabel = New System.Windows.Forms.LinkLabel()
        Me.btnDecimalAdminRights_Ok = New System.Windows.Forms.Button()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.btnBackToFirstTab = New System.Windows.Forms.Button()
        Me.igData = New TenTec.Windows.iGridLib.iGrid()
        Me.IGrid1DefaultCellStyle = New TenTec.Windows.iGridLib.iGCellStyle()
        Me.IGrid1DefaultColHdrStyle = New TenTec.Windows.iGridLib.iGColHdrStyle()
        Me.spltVariables = New System.Windows.Forms.SplitContainer()
        Me.tabFilters = New System.Windows.Forms.TabPage()
        Me.tabOutputOptions = New System.Windows.Forms.TabPage()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.tabCalculations = New System.Windows.Forms.TabPage()
        Me.lblCalculations = New System.Windows.Forms.Label()
        Me.imlIcons16 = New System.Windows.Forms.ImageList(Me.components)
        Me.numDF_Nothing = New System.Windows.Forms.NumericUpDown()
        Me.cboDF_Nothing = New System.Windows.Forms.ComboBox()
        Me.cboDF_Action_9 = New System.Windows.Forms.ComboBox()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.numDF_Max_9 = New System.Windows.Forms.NumericUpDown()
        Me.Label71 = New System.Windows.Forms.Label()
        Me.numDF_Min_9 = New System.Windows.Forms.NumericUpDown()
        Me.Label72 = New System.Windows.Forms.Label()
        Me.cboDF_var_9 = New System.Windows.Forms.ComboBox()
        Me.Label73 = New System.Windows.Forms.Label()
        Me.cboDF_Action_8 = New System.Windows.Forms.ComboBox()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.numDF_Max_8 = New System.Windows.Forms.NumericUpDown()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.numDF_Min_8 = New System.Windows.Forms.NumericUpDown()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.cboDF_var_8 = New System.Windows.Forms.ComboBox()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.cboDF_Action_7 = New System.Windows.Forms.ComboBox()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.numDF_Max_7 = New System.Windows.Forms.NumericUpDown()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.numDF_Min_7 = New System.Windows.Forms.NumericUpDown()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.cboDF_var_7 = New System.Windows.Forms.ComboBox()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.cboDF_Action_6 = New System.Windows.Forms.ComboBox()
        Me.Label66 = New System.Windows.Forms.Label()
        Me.numDF_Max_6 = New System.Windows.Forms.NumericUpDown()
        Me.Label67 = New System.Windows.Forms.Label()
        Me.numDF_Min_6 = New System.Windows.Forms.NumericUpDown()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.cboDF_var_6 = New System.Windows.Forms.ComboBox()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.cboDF_Action_5 = New System.Windows.Forms.ComboBox()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.numDF_Max_5 = New System.Windows.Forms.NumericUpDown()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.numDF_Min_5 = New System.Windows.Forms.NumericUpDown()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.cboDF_var_5 = New System.Windows.Forms.ComboBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.cboDF_Action_4 = New System.Windows.Forms.ComboBox()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.numDF_Max_4 = New System.Windows.Forms.NumericUpDown()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.numDF_Min_4 = New System.Windows.Forms.NumericUpDown()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.cboDF_var_4 = New System.Windows.Forms.ComboBox()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.cboDF_Action_3 = New System.Windows.Forms.ComboBox()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.numDF_Max_3 = New System.Windows.Forms.NumericUpDown()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.numDF_Min_3 = New System.Windows.Forms.NumericUpDown()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.cboDF_var_3 = New System.Windows.Forms.ComboBox()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.cboDF_Action_2 = New System.Windows.Forms.ComboBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.numDF_Max_2 = New System.Windows.Forms.NumericUpDown()
        Me.Label74 = New System.Windows.Forms.Label()
        Me.numDF_Min_2 = New System.Windows.Forms.NumericUpDown()
        Me.Label75 = New System.Windows.Forms.Label()
        Me.cboDF_var_2 = New System.Windows.Forms.ComboBox()
        Me.Label76 = New System.Windows.Forms.Label()
        Me.cboDF_Action_1 = New System.Windows.Forms.ComboBox()
        Me.Label77 = New System.Windows.Forms.Label()
        Me.numDF_Max_1 = New System.Windows.Forms.NumericUpDown()
        Me.Label78 = New System.Windows.Forms.Label()
        Me.numDF_Min_1 = New System.Windows.Forms.NumericUpDown()
        Me.Label79 = New System.Windows.Forms.Label()
        Me.cboDF_var_1 = New System.Windows.Forms.ComboBox()
        Me.Label80 = New System.Windows.Forms.Label()
        Me.cboDF_Action_0 = New System.Windows.Forms.ComboBox()
        Me.Label81 = New System.Windows.Forms.Label()
        Me.numDF_Max_0 = New System.Windows.Forms.NumericUpDown()
        Me.Label82 = New System.Windows.Forms.Label()
        Me.numDF_Min_0 = New System.Windows.Forms.NumericUpDown()
        Me.Label83 = New System.Windows.Forms.Label()
        Me.cboDF_var_0 = New System.Windows.Forms.ComboBox()
        Me.Label84 = New System.Windows.Forms.Label()
        Me.cboDF_BeforeAfterClean_9 = New System.Windows.Forms.ComboBox()
        Me.cboDF_BeforeAfterClean_5 = New System.Windows.Forms.ComboBox()
        Me.cboDF_BeforeAfterClean_6 = New System.Windows.Forms.ComboBox()
        Me.cboDF_BeforeAfterClean_8 = New System.Windows.Forms.ComboBox()
        Me.cboDF_BeforeAfterClean_2 = New System.Windows.Forms.ComboBox()
        Me.cboDF_BeforeAfterClean_4 = New System.Windows.Forms.ComboBox()
        Me.cboDF_BeforeAfterClean_1 = New System.Windows.Forms.ComboBox()
        Me.cboDF_BeforeAfterClean_7 = New System.Windows.Forms.ComboBox()
        Me.cboDF_BeforeAfterClean_3 = New System.Windows.Forms.ComboBox()
        Me.cboDF_BeforeAfterClean_0 = New System.Windows.Forms.ComboBox()
        Me.btnDF_Nothing = New System.Windows.Forms.Button()
        Me.btnDF_clear_9 = New Button()
        Me.btnDF_clear_5 = New Button()
        Me.btnDF_clear_8 = New Button()
        Me.btnDF_clear_4 = New Button()
        Me.btnDF_clear_7 = New Button()
        Me.btnDF_clear_3 = New Button()
        Me.btnDF_clear_6 = New Button()
        Me.btnDF_clear_2 = New Button()
        Me.btnDF_clear_1 = New Button()
        Me.btnDF_clear_0 = New Button()
        Me.btnC_AddCalcVar = New Button()
        Me.igCalcVars = New TenTec.Windows.iGridLib.iGrid()
        Me.btnC_ClearAllCalcVar = New Button()
        Me.btnDF_ClearAll = New Button()
        Me.btnDF_Save = New Button()
        Me.btnDF_Load = New Button()
        Me.btnCalcVar_Save = New Button()
        Me.btnCalcVar_Load = New Button()
        Me.btnAutoConfigure = New Button()
        Me.igVars = New TenTec.Windows.iGridLib.iGrid()
        Me.gpDF_Variable = New GroupBox()
        Me.gpDF_BoatMoving = New GroupBox()
        Me.numDF_StartEndSpeedVal = New NumericUpDown()
        Me.Label85 = New Label()
        Me.cboDF_StartEndSpeedVar = New ComboBox()
        Me.chkDF_StartEndSpeed = New CheckBox()
        Me.txtDF_StartEndSpeed = New TextBox()
        Me.btnCalcVar_TextToNum_Save = New Button()
        Me.btnCalcVar_TextToNum_Load = New Button()
        Me.btnC_ClearAllCalcVar_TextToNum = New Button()
        Me.igCalcVars_TextToNum = New TenTec.Windows.iGridLib.iGrid()
        Me.btnC_AddCalcVar_TextToNum = New Button()
        Me.cboDateTimeLabel = New ComboBox()
        Me.cboTimeLabel = New ComboBox()
        Me.cboDateLabel = New ComboBox()
        Me.txtDateTimeLabels = New TextBox()
        Me.cboLatLonLabel = New ComboBox()
        Me.cboLonLabel = New ComboBox()
        Me.cboLatLabel = New ComboBox()
        Me.txtLatLonLabels = New TextBox()
        Me.pnlVariables_controls = New Panel()
        Me.pnlVariables_grid = New Panel()
        Me.txtSearchVariables = New TextBox()
        Me.Label88 = New Label()
        Me.Label87 = New Label()
        Me.Label86 = New Label()
        Me.btnClearSearchVariables = New Button()
        Me.pnlCalc_Main = New Panel()
        Me.pnlCalc_Title = New Panel()
        Me.tbcCalc = New TabControl()
        Me.tabCalc_CalcVars = New TabPage()
        Me.tabCalc_Wind = New TabPage()
        Me.txtShiftOutputTimeBy = New TextBox()
        Me.btnShiftOutputTimeBy = New Button()
        Me.Label99 = New Label()
        Me.Label98 = New Label()
        Me.pnlCalc_Wind_Settings = New Panel()
        Me.Label106 = New Label()
        Me.lblLatLon_Label = New Label()
        Me.Label107 = New Label()
        Me.Label6 = New Label()
        Me.ucWindLog = New WindSourceControl()
        Me.mnuRecentConfigFiles = New ToolStripMenuItem()
        Me.txtTempFilePath = New TextBox()
        Me.Label11 = New Label()
        Me.numOutputFreq_ms = New NumericUpDown()
        Me.SuspendLayout()
        Me.mnsMainMenuStrip.Items.Add(Me.FileToolStripMenuItem)
        Me.FileToolStripMenuItem.DropDownItems.Add(Me.mnuLoadConfig)
        Me.FileToolStripMenuItem.DropDownItems.Add(Me.mnuSaveConfig)
        Me.FileToolStripMenuItem.DropDownItems.Add(Me.mnuRecentConfigFiles)
        Me.FileToolStripMenuItem.DropDownItems.Add(Me.ToolStripSeparator1)
        Me.FileToolStripMenuItem.DropDownItems.Add(Me.mnuReset)
        Me.FileToolStripMenuItem.DropDownItems.Add(Me.mnuViewErrorLog)
        Me.FileToolStripMenuItem.DropDownItems.Add(Me.ToolStripSeparator2)
        Me.FileToolStripMenuItem.DropDownItems.Add(Me.mnuExit)
        Me.btnLabels_sel.Name = "btnLabels_sel"
        Me.btnLabels_sel.Text = "From Grid"
        Me.Label5.Name = "Label5"
        Me.Label5.Text = "Values row"
        Me.Label5.AutoSize = True
        Me.cboTimeFormat.Name = "cboTimeFormat"
        Me.cboGpsFormat.Name = "cboGpsFormat"
        Me.numValues_Row.Name = "numValues_Row"
        Me.numValues_Row.Maximum = 100000
        Me.Label9.Name = "Label9"
        Me.Label9.Text = "Date"
        Me.Label9.AutoSize = True
        Me.cboDateFormat.Name = "cboDateFormat"
        Me.numLabels_Col.Name = "numLabels_Col"
        Me.numLabels_Col.Maximum = 100000
        Me.lblLatLon_Format.Name = "lblLatLon_Format"
        Me.lblLatLon_Format.Text = "Format"
        Me.lblLatLon_Format.AutoSize = True
        Me.numLabels_Row.Name = "numLabels_Row"
        Me.numLabels_Row.Maximum = 100000
        Me.Label7.Name = "Label7"
        Me.Label7.Text = ""
        Me.Label7.AutoSize = True
        Me.btnValue_sel.Name = "btnValue_sel"
        Me.btnValue_sel.Text = "From Grid"
        Me.Label10.Name = "Label10"
        Me.Label10.Text = "Time"
        Me.Label10.AutoSize = True
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Log file"
        Me.Label1.AutoSize = True
        Me.Label44.Name = "Label44"
        Me.Label44.Text = "Variables config"
        Me.Label44.AutoSize = True
        Me.txtFilePath.Name = "txtFilePath"
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Folder"
        Me.Label2.AutoSize = True
        Me.btnBrowseFile.Name = "btnBrowseFile"
        Me.btnBrowseFile.Text = "Browse File"
        Me.tscMainToolStripContainer.Name = "tscMainToolStripContainer"
        Me.tlpNextPrev.Name = "tlpNextPrev"
        Me.btnNextTab.Name = "btnNextTab"
        Me.btnNextTab.Text = "Next >"
        Me.btnPrevTab.Name = "btnPrevTab"
        Me.btnPrevTab.Text = "< Back"
        Me.spltLabelsValues.Name = "spltLabelsValues"
        Me.spltDateTime.Name = "spltDateTime"
        Me.spltLatLon.Name = "spltLatLon"
        Me.prbOutput.Name = "prbOutput"
        Me.tbcMain.Name = "tbcMain"
        Me.tabFile.Name = "tabFile"
        Me.tabFile.Text = "File"
        Me.tabLabelsValues.Name = "tabLabelsValues"
        Me.tabLabelsValues.Text = "Labels and Values"
        Me.tabDateTime.Name = "tabDateTime"
        Me.tabDateTime.Text = "Date and Time"
        Me.tabLatLon.Name = "tabLatLon"
        Me.tabLatLon.Text = "Position"
        Me.tabVariables.Name = "tabVariables"
        Me.tabVariables.Text = "Variables"
        Me.tabRunCleaner.Name = "tabRunCleaner"
        Me.tabRunCleaner.Text = "Clean"
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "Labels row"
        Me.Label3.AutoSize = True
        Me.txtMessage.Name = "txtMessage"
        Me.spltFile.Name = "spltFile"
        Me.btnReloadFile.Name = "btnReloadFile"
        Me.btnReloadFile.Text = "Reload File"
        Me.Label4.Name = "Label4"
        Me.Label4.Text = "Labels column"
        Me.Label4.AutoSize = True
        Me.Label8.Name = "Label8"
        Me.Label8.Text = ""
        Me.Label8.AutoSize = True
        Me.mnsMainMenuStrip.Name = "mnsMainMenuStrip"
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Text = "File"
        Me.mnuLoadConfig.Name = "mnuLoadConfig"
        Me.mnuLoadConfig.Text = "Load Config..."
        Me.mnuSaveConfig.Name = "mnuSaveConfig"
        Me.mnuSaveConfig.Text = "Save Config..."
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.AutoSize = True
        Me.gpDateTime.Name = "gpDateTime"
        Me.gpDateTime.Text = "Date and time"
        Me.Label13.Name = "Label13"
        Me.Label13.Text = "Timestamp"
        Me.Label13.AutoSize = True
        Me.rdbDateAndTime.Name = "rdbDateAndTime"
        Me.rdbDateAndTime.Text = "Date and time columns"
        Me.rdbDateAndTime.AutoSize = True
        Me.rdbTimestamp.Name = "rdbTimestamp"
        Me.rdbTimestamp.Text = "Timestamp column"
        Me.rdbTimestamp.AutoSize = True
        Me.gpTimeStamp.Name = "gpTimeStamp"
        Me.gpTimeStamp.Text = "Timestamp"
        Me.cboTimestampFormat.Name = "cboTimestampFormat"
        Me.Label14.Name = "Label14"
        Me.Label14.Text = "Format"
        Me.Label14.AutoSize = True
        Me.Label16.Name = "Label16"
        Me.Label16.Text = ""
        Me.Label16.AutoSize = True
        Me.Label15.Name = "Label15"
        Me.Label15.Text = "Reference"
        Me.Label15.AutoSize = True
        Me.dtpRefTimestamp.Name = "dtpRefTimestamp"
        Me.Label17.Name = "Label17"
        Me.Label17.Text = ""
        Me.Label17.AutoSize = True
        Me.pnlLabelsValues.Name = "pnlLabelsValues"
        Me.Label18.Name = "Label18"
        Me.Label18.Text = ""
        Me.Label18.AutoSize = True
        Me.gpLatLon.Name = "gpLatLon"
        Me.gpLatLon.Text = "Position"
        Me.rdbLatLon_SingleCol.Name = "rdbLatLon_SingleCol"
        Me.rdbLatLon_SingleCol.Text = "Lat/lon in one column"
        Me.rdbLatLon_SingleCol.AutoSize = True
        Me.rdbLatLon_SeparateCol.Name = "rdbLatLon_SeparateCol"
        Me.rdbLatLon_SeparateCol.Text = "Separate lat and lon columns"
        Me.rdbLatLon_SeparateCol.AutoSize = True
        Me.Label20.Name = "Label20"
        Me.Label20.Text = "Lat"
        Me.Label20.AutoSize = True
        Me.chkHasGpsData.Name = "chkHasGpsData"
        Me.chkHasGpsData.Text = "The log has GPS positions"
        Me.chkHasGpsData.AutoSize = True
        Me.txtDir.Name = "txtDir"
        Me.Label21.Name = "Label21"
        Me.Label21.Text = "Lon"
        Me.Label21.AutoSize = True
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Text = "Exit"
        Me.txtVarConfig.Name = "txtVarConfig"
        Me.btnVars_None.Name = "btnVars_None"
        Me.btnVars_None.Text = "None"
        Me.btnVars_All.Name = "btnVars_All"
        Me.btnVars_All.Text = "All"
        Me.Label22.Name = "Label22"
        Me.Label22.Text = "Variables config file"
        Me.Label22.AutoSize = True
        Me.gpSampling.Name = "gpSampling"
        Me.gpSampling.Text = "Output frequency"
        Me.Label24.Name = "Label24"
        Me.Label24.Text = "h"
        Me.Label24.AutoSize = True
        Me.lblOutputFreqSec.Name = "lblOutputFreqSec"
        Me.lblOutputFreqSec.Text = ""
        Me.lblOutputFreqSec.AutoSize = True
        Me.numOutputFreq_s.Name = "numOutputFreq_s"
        Me.numOutputFreq_s.Maximum = 100000
        Me.Label27.Name = "Label27"
        Me.Label27.Text = "m"
        Me.Label27.AutoSize = True
        Me.numOutputFreq_m.Name = "numOutputFreq_m"
        Me.numOutputFreq_m.Maximum = 100000
        Me.Label28.Name = "Label28"
        Me.Label28.Text = "s"
        Me.Label28.AutoSize = True
        Me.numOutputFreq_h.Name = "numOutputFreq_h"
        Me.numOutputFreq_h.Maximum = 100000
        Me.numInterpolateDataSeconds.Name = "numInterpolateDataSeconds"
        Me.numInterpolateDataSeconds.Maximum = 100000
        Me.Label26.Name = "Label26"
        Me.Label26.Text = "s"
        Me.Label26.AutoSize = True
        Me.chkInterpolateData.Name = "chkInterpolateData"
        Me.chkInterpolateData.Text = "Interpolate gaps up to"
        Me.chkInterpolateData.AutoSize = True
        Me.Label29.Name = "Label29"
        Me.Label29.Text = "ms"
        Me.Label29.AutoSize = True
        Me.mnuViewErrorLog.Name = "mnuViewErrorLog"
        Me.mnuViewErrorLog.Text = "View Error Log"
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.btnStopThread.Name = "btnStopThread"
        Me.btnStopThread.Text = "Stop"
        Me.btnDoClean.Name = "btnDoClean"
        Me.btnDoClean.Text = "Clean"
        Me.Label23.Name = "Label23"
        Me.Label23.Text = "Statistics"
        Me.Label23.AutoSize = True
        Me.txtStats.Name = "txtStats"
        Me.chkVarsSelectedOnly.Name = "chkVarsSelectedOnly"
        Me.chkVarsSelectedOnly.Text = "Selected only"
        Me.chkVarsSelectedOnly.AutoSize = True
        Me.chkShowInFolderWhenDone.Name = "chkShowInFolderWhenDone"
        Me.chkShowInFolderWhenDone.Text = "Show the folder when done"
        Me.chkShowInFolderWhenDone.AutoSize = True
        Me.Label25.Name = "Label25"
        Me.Label25.Text = "Messages"
        Me.Label25.AutoSize = True
        Me.chkOffsetBow.Name = "chkOffsetBow"
        Me.chkOffsetBow.Text = "Move the position to the bow by"
        Me.chkOffsetBow.AutoSize = True
        Me.Label33.Name = "Label33"
        Me.Label33.Text = "ft along"
        Me.Label33.AutoSize = True
        Me.numBowOffsetFt.Name = "numBowOffsetFt"
        Me.numBowOffsetFt.Maximum = 100000
        Me.cboBowOffsetAlong.Name = "cboBowOffsetAlong"
        Me.txtBowOffsetAlong.Name = "txtBowOffsetAlong"
        Me.btnOpenOutputFolder.Name = "btnOpenOutputFolder"
        Me.btnOpenOutputFolder.Text = "Open Output Folder"
        Me.mnuReset.Name = "mnuReset"
        Me.mnuReset.Text = "Reset"
        Me.Label37.Name = "Label37"
        Me.Label37.Text = "Variable errors"
        Me.Label37.AutoSize = True
        Me.txtVarErrors.Name = "txtVarErrors"
        Me.btnSkipToEnd.Name = "btnSkipToEnd"
        Me.btnSkipToEnd.Text = "Skip to End"
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Text = "Close"
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Text = "Output date and time"
        Me.lblO_DateLabel.Name = "lblO_DateLabel"
        Me.lblO_DateLabel.Text = "Date label"
        Me.lblO_DateLabel.AutoSize = True
        Me.cboO_DateTimeFormat.Name = "cboO_DateTimeFormat"
        Me.rdbO_DateTimeSeparate.Name = "rdbO_DateTimeSeparate"
        Me.rdbO_DateTimeSeparate.Text = "Separate date and time"
        Me.rdbO_DateTimeSeparate.AutoSize = True
        Me.txtO_DateTimeLabel.Name = "txtO_DateTimeLabel"
        Me.Label49.Name = "Label49"
        Me.Label49.Text = "Time label"
        Me.Label49.AutoSize = True
        Me.rdbO_DateTimeSingleCol.Name = "rdbO_DateTimeSingleCol"
        Me.rdbO_DateTimeSingleCol.Text = "One column"
        Me.rdbO_DateTimeSingleCol.AutoSize = True
        Me.txtO_TimeLabel.Name = "txtO_TimeLabel"
        Me.btnO_DateTimeSameAsInput.Name = "btnO_DateTimeSameAsInput"
        Me.btnO_DateTimeSameAsInput.Text = "Same as Input"
        Me.Label38.Name = "Label38"
        Me.Label38.Text = "Format"
        Me.Label38.AutoSize = True
        Me.btnO_LatLonSameAsInput.Name = "btnO_LatLonSameAsInput"
        Me.btnO_LatLonSameAsInput.Text = "Same as Input"
        Me.Panel3.Name = "Panel3"
        Me.rdbO_LatLonSeparate.Name = "rdbO_LatLonSeparate"
        Me.rdbO_LatLonSeparate.Text = "Separate columns"
        Me.rdbO_LatLonSeparate.AutoSize = True
        Me.rdbO_LatLonSingleCol.Name = "rdbO_LatLonSingleCol"
        Me.rdbO_LatLonSingleCol.Text = "One column"
        Me.rdbO_LatLonSingleCol.AutoSize = True
        Me.gpO_LatLon.Name = "gpO_LatLon"
        Me.gpO_LatLon.Text = "Output position"
        Me.txtO_LonLabel.Name = "txtO_LonLabel"
        Me.txtO_LatLonLabel.Name = "txtO_LatLonLabel"
        Me.cboO_LatLonFormat.Name = "cboO_LatLonFormat"
        Me.Label39.Name = "Label39"
        Me.Label39.Text = "Lon label"
        Me.Label39.AutoSize = True
        Me.Label40.Name = "Label40"
        Me.Label40.Text = "Format"
        Me.Label40.AutoSize = True
        Me.lblO_LatLonLabel.Name = "lblO_LatLonLabel"
        Me.lblO_LatLonLabel.Text = "Lat label"
        Me.lblO_LatLonLabel.AutoSize = True
        Me.txtVariablesConfigFile.Name = "txtVariablesConfigFile"
        Me.pnlVariables.Name = "pnlVariables"
        Me.Panel2.Name = "Panel2"
        Me.pnlWarningDecimalAdminRights.Name = "pnlWarningDecimalAdminRights"
        Me.chkDontShowAgainDecAdmin.Name = "chkDontShowAgainDecAdmin"
        Me.chkDontShowAgainDecAdmin.Text = "Don't show again"
        Me.chkDontShowAgainDecAdmin.AutoSize = True
        Me.lnkLinkLabel.Name = "lnkLinkLabel"
        Me.lnkLinkLabel.Text = ""
        Me.lnkLinkLabel.AutoSize = True
        Me.btnDecimalAdminRights_Ok.Name = "btnDecimalAdminRights_Ok"
        Me.btnDecimalAdminRights_Ok.Text = "OK"
        Me.Label42.Name = "Label42"
        Me.Label42.Text = "The decimal separator of this computer is not a point."
        Me.Label42.AutoSize = True
        Me.btnBackToFirstTab.Name = "btnBackToFirstTab"
        Me.btnBackToFirstTab.Text = "Back to First Tab"
        Me.igData.Name = "igData"
        Me.spltVariables.Name = "spltVariables"
        Me.tabFilters.Name = "tabFilters"
        Me.tabFilters.Text = "Filters"
        Me.tabOutputOptions.Name = "tabOutputOptions"
        Me.tabOutputOptions.Text = "Output"
        Me.Label43.Name = "Label43"
        Me.Label43.Text = ""
        Me.Label43.AutoSize = True
        Me.Label45.Name = "Label45"
        Me.Label45.Text = ""
        Me.Label45.AutoSize = True
        Me.tabCalculations.Name = "tabCalculations"
        Me.tabCalculations.Text = "Calculations"
        Me.lblCalculations.Name = "lblCalculations"
        Me.lblCalculations.Text = "Calculated variables and wind"
        Me.lblCalculations.AutoSize = True
        Me.numDF_Nothing.Name = "numDF_Nothing"
        Me.numDF_Nothing.Maximum = 100000
        Me.cboDF_Nothing.Name = "cboDF_Nothing"
        Me.cboDF_Action_9.Name = "cboDF_Action_9"
        Me.Label70.Name = "Label70"
        Me.Label70.Text = "Action"
        Me.Label70.AutoSize = True
        Me.numDF_Max_9.Name = "numDF_Max_9"
        Me.numDF_Max_9.Maximum = 100000
        Me.Label71.Name = "Label71"
        Me.Label71.Text = "Max"
        Me.Label71.AutoSize = True
        Me.numDF_Min_9.Name = "numDF_Min_9"
        Me.numDF_Min_9.Maximum = 100000
        Me.Label72.Name = "Label72"
        Me.Label72.Text = "Min"
        Me.Label72.AutoSize = True
        Me.cboDF_var_9.Name = "cboDF_var_9"
        Me.Label73.Name = "Label73"
        Me.Label73.Text = "Variable"
        Me.Label73.AutoSize = True
        Me.cboDF_Action_8.Name = "cboDF_Action_8"
        Me.Label58.Name = "Label58"
        Me.Label58.Text = "Action"
        Me.Label58.AutoSize = True
        Me.numDF_Max_8.Name = "numDF_Max_8"
        Me.numDF_Max_8.Maximum = 100000
        Me.Label59.Name = "Label59"
        Me.Label59.Text = "Max"
        Me.Label59.AutoSize = True
        Me.numDF_Min_8.Name = "numDF_Min_8"
        Me.numDF_Min_8.Maximum = 100000
        Me.Label60.Name = "Label60"
        Me.Label60.Text = "Min"
        Me.Label60.AutoSize = True
        Me.cboDF_var_8.Name = "cboDF_var_8"
        Me.Label61.Name = "Label61"
        Me.Label61.Text = "Variable"
        Me.Label61.AutoSize = True
        Me.cboDF_Action_7.Name = "cboDF_Action_7"
        Me.Label62.Name = "Label62"
        Me.Label62.Text = "Action"
        Me.Label62.AutoSize = True
        Me.numDF_Max_7.Name = "numDF_Max_7"
        Me.numDF_Max_7.Maximum = 100000
        Me.Label63.Name = "Label63"
        Me.Label63.Text = "Max"
        Me.Label63.AutoSize = True
        Me.numDF_Min_7.Name = "numDF_Min_7"
        Me.numDF_Min_7.Maximum = 100000
        Me.Label64.Name = "Label64"
        Me.Label64.Text = "Min"
        Me.Label64.AutoSize = True
        Me.cboDF_var_7.Name = "cboDF_var_7"
        Me.Label65.Name = "Label65"
        Me.Label65.Text = "Variable"
        Me.Label65.AutoSize = True
        Me.cboDF_Action_6.Name = "cboDF_Action_6"
        Me.Label66.Name = "Label66"
        Me.Label66.Text = "Action"
        Me.Label66.AutoSize = True
        Me.numDF_Max_6.Name = "numDF_Max_6"
        Me.numDF_Max_6.Maximum = 100000
        Me.Label67.Name = "Label67"
        Me.Label67.Text = "Max"
        Me.Label67.AutoSize = True
        Me.numDF_Min_6.Name = "numDF_Min_6"
        Me.numDF_Min_6.Maximum = 100000
        Me.Label68.Name = "Label68"
        Me.Label68.Text = "Min"
        Me.Label68.AutoSize = True
        Me.cboDF_var_6.Name = "cboDF_var_6"
        Me.Label69.Name = "Label69"
        Me.Label69.Text = "Variable"
        Me.Label69.AutoSize = True
        Me.cboDF_Action_5.Name = "cboDF_Action_5"
        Me.Label46.Name = "Label46"
        Me.Label46.Text = "Action"
        Me.Label46.AutoSize = True
        Me.numDF_Max_5.Name = "numDF_Max_5"
        Me.numDF_Max_5.Maximum = 100000
        Me.Label47.Name = "Label47"
        Me.Label47.Text = "Max"
        Me.Label47.AutoSize = True
        Me.numDF_Min_5.Name = "numDF_Min_5"
        Me.numDF_Min_5.Maximum = 100000
        Me.Label48.Name = "Label48"
        Me.Label48.Text = "Min"
        Me.Label48.AutoSize = True
        Me.cboDF_var_5.Name = "cboDF_var_5"
        Me.Label35.Name = "Label35"
        Me.Label35.Text = "Variable"
        Me.Label35.AutoSize = True
        Me.cboDF_Action_4.Name = "cboDF_Action_4"
        Me.Label50.Name = "Label50"
        Me.Label50.Text = "Action"
        Me.Label50.AutoSize = True
        Me.numDF_Max_4.Name = "numDF_Max_4"
        Me.numDF_Max_4.Maximum = 100000
        Me.Label51.Name = "Label51"
        Me.Label51.Text = "Max"
        Me.Label51.AutoSize = True
        Me.numDF_Min_4.Name = "numDF_Min_4"
        Me.numDF_Min_4.Maximum = 100000
        Me.Label52.Name = "Label52"
        Me.Label52.Text = "Min"
        Me.Label52.AutoSize = True
        Me.cboDF_var_4.Name = "cboDF_var_4"
        Me.Label53.Name = "Label53"
        Me.Label53.Text = "Variable"
        Me.Label53.AutoSize = True
        Me.cboDF_Action_3.Name = "cboDF_Action_3"
        Me.Label54.Name = "Label54"
        Me.Label54.Text = "Action"
        Me.Label54.AutoSize = True
        Me.numDF_Max_3.Name = "numDF_Max_3"
        Me.numDF_Max_3.Maximum = 100000
        Me.Label55.Name = "Label55"
        Me.Label55.Text = "Max"
        Me.Label55.AutoSize = True
        Me.numDF_Min_3.Name = "numDF_Min_3"
        Me.numDF_Min_3.Maximum = 100000
        Me.Label56.Name = "Label56"
        Me.Label56.Text = "Min"
        Me.Label56.AutoSize = True
        Me.cboDF_var_3.Name = "cboDF_var_3"
        Me.Label57.Name = "Label57"
        Me.Label57.Text = "Variable"
        Me.Label57.AutoSize = True
        Me.cboDF_Action_2.Name = "cboDF_Action_2"
        Me.Label41.Name = "Label41"
        Me.Label41.Text = "Action"
        Me.Label41.AutoSize = True
        Me.numDF_Max_2.Name = "numDF_Max_2"
        Me.numDF_Max_2.Maximum = 100000
        Me.Label74.Name = "Label74"
        Me.Label74.Text = "Max"
        Me.Label74.AutoSize = True
        Me.numDF_Min_2.Name = "numDF_Min_2"
        Me.numDF_Min_2.Maximum = 100000
        Me.Label75.Name = "Label75"
        Me.Label75.Text = "Min"
        Me.Label75.AutoSize = True
        Me.cboDF_var_2.Name = "cboDF_var_2"
        Me.Label76.Name = "Label76"
        Me.Label76.Text = "Variable"
        Me.Label76.AutoSize = True
        Me.cboDF_Action_1.Name = "cboDF_Action_1"
        Me.Label77.Name = "Label77"
        Me.Label77.Text = "Action"
        Me.Label77.AutoSize = True
        Me.numDF_Max_1.Name = "numDF_Max_1"
        Me.numDF_Max_1.Maximum = 100000
        Me.Label78.Name = "Label78"
        Me.Label78.Text = "Max"
        Me.Label78.AutoSize = True
        Me.numDF_Min_1.Name = "numDF_Min_1"
        Me.numDF_Min_1.Maximum = 100000
        Me.Label79.Name = "Label79"
        Me.Label79.Text = "Min"
        Me.Label79.AutoSize = True
        Me.cboDF_var_1.Name = "cboDF_var_1"
        Me.Label80.Name = "Label80"
        Me.Label80.Text = "Variable"
        Me.Label80.AutoSize = True
        Me.cboDF_Action_0.Name = "cboDF_Action_0"
        Me.Label81.Name = "Label81"
        Me.Label81.Text = "Action"
        Me.Label81.AutoSize = True
        Me.numDF_Max_0.Name = "numDF_Max_0"
        Me.numDF_Max_0.Maximum = 100000
        Me.Label82.Name = "Label82"
        Me.Label82.Text = "Max"
        Me.Label82.AutoSize = True
        Me.numDF_Min_0.Name = "numDF_Min_0"
        Me.numDF_Min_0.Maximum = 100000
        Me.Label83.Name = "Label83"
        Me.Label83.Text = "Min"
        Me.Label83.AutoSize = True
        Me.cboDF_var_0.Name = "cboDF_var_0"
        Me.Label84.Name = "Label84"
        Me.Label84.Text = "Variable"
        Me.Label84.AutoSize = True
        Me.cboDF_BeforeAfterClean_9.Name = "cboDF_BeforeAfterClean_9"
        Me.cboDF_BeforeAfterClean_5.Name = "cboDF_BeforeAfterClean_5"
        Me.cboDF_BeforeAfterClean_6.Name = "cboDF_BeforeAfterClean_6"
        Me.cboDF_BeforeAfterClean_8.Name = "cboDF_BeforeAfterClean_8"
        Me.cboDF_BeforeAfterClean_2.Name = "cboDF_BeforeAfterClean_2"
        Me.cboDF_BeforeAfterClean_4.Name = "cboDF_BeforeAfterClean_4"
        Me.cboDF_BeforeAfterClean_1.Name = "cboDF_BeforeAfterClean_1"
        Me.cboDF_BeforeAfterClean_7.Name = "cboDF_BeforeAfterClean_7"
        Me.cboDF_BeforeAfterClean_3.Name = "cboDF_BeforeAfterClean_3"
        Me.cboDF_BeforeAfterClean_0.Name = "cboDF_BeforeAfterClean_0"
        Me.btnDF_Nothing.Name = "btnDF_Nothing"
        Me.btnDF_Nothing.Text = "DF Nothing"
        Me.btnDF_clear_9.Name = "btnDF_clear_9"
        Me.btnDF_clear_9.Text = "Clear"
        Me.btnDF_clear_5.Name = "btnDF_clear_5"
        Me.btnDF_clear_5.Text = "Clear"
        Me.btnDF_clear_8.Name = "btnDF_clear_8"
        Me.btnDF_clear_8.Text = "Clear"
        Me.btnDF_clear_4.Name = "btnDF_clear_4"
        Me.btnDF_clear_4.Text = "Clear"
        Me.btnDF_clear_7.Name = "btnDF_clear_7"
        Me.btnDF_clear_7.Text = "Clear"
        Me.btnDF_clear_3.Name = "btnDF_clear_3"
        Me.btnDF_clear_3.Text = "Clear"
        Me.btnDF_clear_6.Name = "btnDF_clear_6"
        Me.btnDF_clear_6.Text = "Clear"
        Me.btnDF_clear_2.Name = "btnDF_clear_2"
        Me.btnDF_clear_2.Text = "Clear"
        Me.btnDF_clear_1.Name = "btnDF_clear_1"
        Me.btnDF_clear_1.Text = "Clear"
        Me.btnDF_clear_0.Name = "btnDF_clear_0"
        Me.btnDF_clear_0.Text = "Clear"
        Me.btnC_AddCalcVar.Name = "btnC_AddCalcVar"
        Me.btnC_AddCalcVar.Text = "Add Formula"
        Me.igCalcVars.Name = "igCalcVars"
        Me.btnC_ClearAllCalcVar.Name = "btnC_ClearAllCalcVar"
        Me.btnC_ClearAllCalcVar.Text = "Clear All"
        Me.btnDF_ClearAll.Name = "btnDF_ClearAll"
        Me.btnDF_ClearAll.Text = "Clear All"
        Me.btnDF_Save.Name = "btnDF_Save"
        Me.btnDF_Save.Text = "Save..."
        Me.btnDF_Load.Name = "btnDF_Load"
        Me.btnDF_Load.Text = "Load..."
        Me.btnCalcVar_Save.Name = "btnCalcVar_Save"
        Me.btnCalcVar_Save.Text = "Save..."
        Me.btnCalcVar_Load.Name = "btnCalcVar_Load"
        Me.btnCalcVar_Load.Text = "Load..."
        Me.btnAutoConfigure.Name = "btnAutoConfigure"
        Me.btnAutoConfigure.Text = "Auto Configure"
        Me.igVars.Name = "igVars"
        Me.gpDF_Variable.Name = "gpDF_Variable"
        Me.gpDF_Variable.Text = "Filters"
        Me.gpDF_BoatMoving.Name = "gpDF_BoatMoving"
        Me.gpDF_BoatMoving.Text = "Boat moving"
        Me.numDF_StartEndSpeedVal.Name = "numDF_StartEndSpeedVal"
        Me.numDF_StartEndSpeedVal.Maximum = 100000
        Me.Label85.Name = "Label85"
        Me.Label85.Text = "is below"
        Me.Label85.AutoSize = True
        Me.cboDF_StartEndSpeedVar.Name = "cboDF_StartEndSpeedVar"
        Me.chkDF_StartEndSpeed.Name = "chkDF_StartEndSpeed"
        Me.chkDF_StartEndSpeed.Text = "Trim start and end while"
        Me.chkDF_StartEndSpeed.AutoSize = True
        Me.txtDF_StartEndSpeed.Name = "txtDF_StartEndSpeed"
        Me.btnCalcVar_TextToNum_Save.Name = "btnCalcVar_TextToNum_Save"
        Me.btnCalcVar_TextToNum_Save.Text = "Save..."
        Me.btnCalcVar_TextToNum_Load.Name = "btnCalcVar_TextToNum_Load"
        Me.btnCalcVar_TextToNum_Load.Text = "Load..."
        Me.btnC_ClearAllCalcVar_TextToNum.Name = "btnC_ClearAllCalcVar_TextToNum"
        Me.btnC_ClearAllCalcVar_TextToNum.Text = "Clear All"
        Me.igCalcVars_TextToNum.Name = "igCalcVars_TextToNum"
        Me.btnC_AddCalcVar_TextToNum.Name = "btnC_AddCalcVar_TextToNum"
        Me.btnC_AddCalcVar_TextToNum.Text = "Add Text to Number"
        Me.cboDateTimeLabel.Name = "cboDateTimeLabel"
        Me.cboTimeLabel.Name = "cboTimeLabel"
        Me.cboDateLabel.Name = "cboDateLabel"
        Me.txtDateTimeLabels.Name = "txtDateTimeLabels"
        Me.cboLatLonLabel.Name = "cboLatLonLabel"
        Me.cboLonLabel.Name = "cboLonLabel"
        Me.cboLatLabel.Name = "cboLatLabel"
        Me.txtLatLonLabels.Name = "txtLatLonLabels"
        Me.pnlVariables_controls.Name = "pnlVariables_controls"
        Me.pnlVariables_grid.Name = "pnlVariables_grid"
        Me.txtSearchVariables.Name = "txtSearchVariables"
        Me.Label88.Name = "Label88"
        Me.Label88.Text = ""
        Me.Label88.AutoSize = True
        Me.Label87.Name = "Label87"
        Me.Label87.Text = ""
        Me.Label87.AutoSize = True
        Me.Label86.Name = "Label86"
        Me.Label86.Text = "Search"
        Me.Label86.AutoSize = True
        Me.btnClearSearchVariables.Name = "btnClearSearchVariables"
        Me.btnClearSearchVariables.Text = "X"
        Me.pnlCalc_Main.Name = "pnlCalc_Main"
        Me.pnlCalc_Title.Name = "pnlCalc_Title"
        Me.tbcCalc.Name = "tbcCalc"
        Me.tabCalc_CalcVars.Name = "tabCalc_CalcVars"
        Me.tabCalc_CalcVars.Text = "Calculated Variables"
        Me.tabCalc_Wind.Name = "tabCalc_Wind"
        Me.tabCalc_Wind.Text = "Wind"
        Me.txtShiftOutputTimeBy.Name = "txtShiftOutputTimeBy"
        Me.btnShiftOutputTimeBy.Name = "btnShiftOutputTimeBy"
        Me.btnShiftOutputTimeBy.Text = "..."
        Me.Label99.Name = "Label99"
        Me.Label99.Text = "Shift by"
        Me.Label99.AutoSize = True
        Me.Label98.Name = "Label98"
        Me.Label98.Text = ""
        Me.Label98.AutoSize = True
        Me.pnlCalc_Wind_Settings.Name = "pnlCalc_Wind_Settings"
        Me.Label106.Name = "Label106"
        Me.Label106.Text = ""
        Me.Label106.AutoSize = True
        Me.lblLatLon_Label.Name = "lblLatLon_Label"
        Me.lblLatLon_Label.Text = "Lat/lon"
        Me.lblLatLon_Label.AutoSize = True
        Me.Label107.Name = "Label107"
        Me.Label107.Text = ""
        Me.Label107.AutoSize = True
        Me.Label6.Name = "Label6"
        Me.Label6.Text = ""
        Me.Label6.AutoSize = True
        Me.ucWindLog.Name = "ucWindLog"
        Me.mnuRecentConfigFiles.Name = "mnuRecentConfigFiles"
        Me.mnuRecentConfigFiles.Text = "Recent Configs"
        Me.txtTempFilePath.Name = "txtTempFilePath"
        Me.Label11.Name = "Label11"
        Me.Label11.Text = "Output folder"
        Me.Label11.AutoSize = True
        Me.numOutputFreq_ms.Name = "numOutputFreq_ms"
        Me.numOutputFreq_ms.Maximum = 100000
        Me.mnsMainMenuStrip.Dock = DockStyle.Top
        Me.Label42.Location = New System.Drawing.Point(8, 8)
        Me.Label42.Size = New System.Drawing.Size(110, 20)
        Me.pnlWarningDecimalAdminRights.Controls.Add(Me.Label42)
        Me.lnkLinkLabel.Location = New System.Drawing.Point(124, 8)
        Me.lnkLinkLabel.Size = New System.Drawing.Size(200, 20)
        Me.pnlWarningDecimalAdminRights.Controls.Add(Me.lnkLinkLabel)
        Me.chkDontShowAgainDecAdmin.Location = New System.Drawing.Point(330, 8)
        Me.chkDontShowAgainDecAdmin.Size = New System.Drawing.Size(180, 22)
        Me.pnlWarningDecimalAdminRights.Controls.Add(Me.chkDontShowAgainDecAdmin)
        Me.btnDecimalAdminRights_Ok.Location = New System.Drawing.Point(516, 8)
        Me.btnDecimalAdminRights_Ok.Size = New System.Drawing.Size(110, 26)
        Me.pnlWarningDecimalAdminRights.Controls.Add(Me.btnDecimalAdminRights_Ok)
        Me.pnlWarningDecimalAdminRights.Location = New System.Drawing.Point(8, 8)
        Me.pnlWarningDecimalAdminRights.Size = New System.Drawing.Size(632, 44)
        Me.tscMainToolStripContainer.ContentPanel.Controls.Add(Me.pnlWarningDecimalAdminRights)
        Me.spltFile.Orientation = Orientation.Horizontal
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Size = New System.Drawing.Size(110, 20)
        Me.spltFile.Panel1.Controls.Add(Me.Label1)
        Me.txtFilePath.Location = New System.Drawing.Point(124, 8)
        Me.txtFilePath.Size = New System.Drawing.Size(200, 22)
        Me.spltFile.Panel1.Controls.Add(Me.txtFilePath)
        Me.btnBrowseFile.Location = New System.Drawing.Point(330, 8)
        Me.btnBrowseFile.Size = New System.Drawing.Size(110, 26)
        Me.spltFile.Panel1.Controls.Add(Me.btnBrowseFile)
        Me.btnReloadFile.Location = New System.Drawing.Point(446, 8)
        Me.btnReloadFile.Size = New System.Drawing.Size(110, 26)
        Me.spltFile.Panel1.Controls.Add(Me.btnReloadFile)
        Me.Label2.Location = New System.Drawing.Point(562, 8)
        Me.Label2.Size = New System.Drawing.Size(110, 20)
        Me.spltFile.Panel1.Controls.Add(Me.Label2)
        Me.txtDir.Location = New System.Drawing.Point(8, 40)
        Me.txtDir.Size = New System.Drawing.Size(400, 22)
        Me.spltFile.Panel1.Controls.Add(Me.txtDir)
        Me.Label44.Location = New System.Drawing.Point(414, 40)
        Me.Label44.Size = New System.Drawing.Size(110, 20)
        Me.spltFile.Panel1.Controls.Add(Me.Label44)
        Me.txtVarConfig.Location = New System.Drawing.Point(530, 40)
        Me.txtVarConfig.Size = New System.Drawing.Size(200, 22)
        Me.spltFile.Panel1.Controls.Add(Me.txtVarConfig)
        Me.Label11.Location = New System.Drawing.Point(8, 126)
        Me.Label11.Size = New System.Drawing.Size(110, 20)
        Me.spltFile.Panel1.Controls.Add(Me.Label11)
        Me.txtTempFilePath.Location = New System.Drawing.Point(124, 126)
        Me.txtTempFilePath.Size = New System.Drawing.Size(200, 22)
        Me.spltFile.Panel1.Controls.Add(Me.txtTempFilePath)
        Me.igData.Location = New System.Drawing.Point(8, 8)
        Me.igData.Size = New System.Drawing.Size(760, 300)
        Me.spltFile.Panel2.Controls.Add(Me.igData)
        Me.spltFile.SplitterDistance = 158
        Me.spltFile.Location = New System.Drawing.Point(8, 8)
        Me.spltFile.Size = New System.Drawing.Size(748, 486)
        Me.tabFile.Controls.Add(Me.spltFile)
        Me.tbcMain.TabPages.Add(Me.tabFile)
        Me.spltLabelsValues.Orientation = Orientation.Horizontal
        Me.Label3.Location = New System.Drawing.Point(8, 8)
        Me.Label3.Size = New System.Drawing.Size(110, 20)
        Me.pnlLabelsValues.Controls.Add(Me.Label3)
        Me.numLabels_Row.Location = New System.Drawing.Point(124, 8)
        Me.numLabels_Row.Size = New System.Drawing.Size(80, 22)
        Me.pnlLabelsValues.Controls.Add(Me.numLabels_Row)
        Me.Label4.Location = New System.Drawing.Point(210, 8)
        Me.Label4.Size = New System.Drawing.Size(110, 20)
        Me.pnlLabelsValues.Controls.Add(Me.Label4)
        Me.numLabels_Col.Location = New System.Drawing.Point(326, 8)
        Me.numLabels_Col.Size = New System.Drawing.Size(80, 22)
        Me.pnlLabelsValues.Controls.Add(Me.numLabels_Col)
        Me.btnLabels_sel.Location = New System.Drawing.Point(412, 8)
        Me.btnLabels_sel.Size = New System.Drawing.Size(110, 26)
        Me.pnlLabelsValues.Controls.Add(Me.btnLabels_sel)
        Me.Label5.Location = New System.Drawing.Point(528, 8)
        Me.Label5.Size = New System.Drawing.Size(110, 20)
        Me.pnlLabelsValues.Controls.Add(Me.Label5)
        Me.numValues_Row.Location = New System.Drawing.Point(644, 8)
        Me.numValues_Row.Size = New System.Drawing.Size(80, 22)
        Me.pnlLabelsValues.Controls.Add(Me.numValues_Row)
        Me.btnValue_sel.Location = New System.Drawing.Point(8, 40)
        Me.btnValue_sel.Size = New System.Drawing.Size(110, 26)
        Me.pnlLabelsValues.Controls.Add(Me.btnValue_sel)
        Me.Label18.Location = New System.Drawing.Point(124, 40)
        Me.Label18.Size = New System.Drawing.Size(110, 20)
        Me.pnlLabelsValues.Controls.Add(Me.Label18)
        Me.pnlLabelsValues.Location = New System.Drawing.Point(8, 8)
        Me.pnlLabelsValues.Size = New System.Drawing.Size(730, 76)
        Me.spltLabelsValues.Panel1.Controls.Add(Me.pnlLabelsValues)
        Me.Label8.Location = New System.Drawing.Point(8, 8)
        Me.Label8.Size = New System.Drawing.Size(110, 20)
        Me.spltLabelsValues.Panel2.Controls.Add(Me.Label8)
        Me.spltLabelsValues.SplitterDistance = 94
        Me.spltLabelsValues.Location = New System.Drawing.Point(8, 8)
        Me.spltLabelsValues.Size = New System.Drawing.Size(748, 142)
        Me.tabLabelsValues.Controls.Add(Me.spltLabelsValues)
        Me.tbcMain.TabPages.Add(Me.tabLabelsValues)
        Me.spltDateTime.Orientation = Orientation.Horizontal
        Me.rdbDateAndTime.Location = New System.Drawing.Point(8, 8)
        Me.rdbDateAndTime.Size = New System.Drawing.Size(180, 22)
        Me.gpDateTime.Controls.Add(Me.rdbDateAndTime)
        Me.Label9.Location = New System.Drawing.Point(194, 8)
        Me.Label9.Size = New System.Drawing.Size(110, 20)
        Me.gpDateTime.Controls.Add(Me.Label9)
        Me.cboDateLabel.Location = New System.Drawing.Point(310, 8)
        Me.cboDateLabel.Size = New System.Drawing.Size(160, 22)
        Me.gpDateTime.Controls.Add(Me.cboDateLabel)
        Me.cboDateFormat.Location = New System.Drawing.Point(476, 8)
        Me.cboDateFormat.Size = New System.Drawing.Size(160, 22)
        Me.gpDateTime.Controls.Add(Me.cboDateFormat)
        Me.Label10.Location = New System.Drawing.Point(8, 36)
        Me.Label10.Size = New System.Drawing.Size(110, 20)
        Me.gpDateTime.Controls.Add(Me.Label10)
        Me.cboTimeLabel.Location = New System.Drawing.Point(124, 36)
        Me.cboTimeLabel.Size = New System.Drawing.Size(160, 22)
        Me.gpDateTime.Controls.Add(Me.cboTimeLabel)
        Me.cboTimeFormat.Location = New System.Drawing.Point(290, 36)
        Me.cboTimeFormat.Size = New System.Drawing.Size(160, 22)
        Me.gpDateTime.Controls.Add(Me.cboTimeFormat)
        Me.rdbTimestamp.Location = New System.Drawing.Point(456, 36)
        Me.rdbTimestamp.Size = New System.Drawing.Size(180, 22)
        Me.gpDateTime.Controls.Add(Me.rdbTimestamp)
        Me.Label13.Location = New System.Drawing.Point(8, 8)
        Me.Label13.Size = New System.Drawing.Size(110, 20)
        Me.gpTimeStamp.Controls.Add(Me.Label13)
        Me.cboDateTimeLabel.Location = New System.Drawing.Point(124, 8)
        Me.cboDateTimeLabel.Size = New System.Drawing.Size(160, 22)
        Me.gpTimeStamp.Controls.Add(Me.cboDateTimeLabel)
        Me.Label14.Location = New System.Drawing.Point(290, 8)
        Me.Label14.Size = New System.Drawing.Size(110, 20)
        Me.gpTimeStamp.Controls.Add(Me.Label14)
        Me.cboTimestampFormat.Location = New System.Drawing.Point(406, 8)
        Me.cboTimestampFormat.Size = New System.Drawing.Size(160, 22)
        Me.gpTimeStamp.Controls.Add(Me.cboTimestampFormat)
        Me.Label15.Location = New System.Drawing.Point(572, 8)
        Me.Label15.Size = New System.Drawing.Size(110, 20)
        Me.gpTimeStamp.Controls.Add(Me.Label15)
        Me.dtpRefTimestamp.Location = New System.Drawing.Point(8, 36)
        Me.dtpRefTimestamp.Size = New System.Drawing.Size(200, 22)
        Me.gpTimeStamp.Controls.Add(Me.dtpRefTimestamp)
        Me.Label16.Location = New System.Drawing.Point(214, 36)
        Me.Label16.Size = New System.Drawing.Size(110, 20)
        Me.gpTimeStamp.Controls.Add(Me.Label16)
        Me.Label17.Location = New System.Drawing.Point(330, 36)
        Me.Label17.Size = New System.Drawing.Size(110, 20)
        Me.gpTimeStamp.Controls.Add(Me.Label17)
        Me.gpTimeStamp.Location = New System.Drawing.Point(8, 64)
        Me.gpTimeStamp.Size = New System.Drawing.Size(688, 68)
        Me.gpDateTime.Controls.Add(Me.gpTimeStamp)
        Me.gpDateTime.Location = New System.Drawing.Point(8, 8)
        Me.gpDateTime.Size = New System.Drawing.Size(702, 142)
        Me.spltDateTime.Panel1.Controls.Add(Me.gpDateTime)
        Me.txtDateTimeLabels.Location = New System.Drawing.Point(8, 8)
        Me.txtDateTimeLabels.Size = New System.Drawing.Size(760, 120)
        Me.txtDateTimeLabels.Multiline = True
        Me.txtDateTimeLabels.ScrollBars = ScrollBars.Vertical
        Me.spltDateTime.Panel2.Controls.Add(Me.txtDateTimeLabels)
        Me.spltDateTime.SplitterDistance = 160
        Me.spltDateTime.Location = New System.Drawing.Point(8, 8)
        Me.spltDateTime.Size = New System.Drawing.Size(748, 308)
        Me.tabDateTime.Controls.Add(Me.spltDateTime)
        Me.tbcMain.TabPages.Add(Me.tabDateTime)
        Me.spltLatLon.Orientation = Orientation.Horizontal
        Me.chkHasGpsData.Location = New System.Drawing.Point(8, 8)
        Me.chkHasGpsData.Size = New System.Drawing.Size(180, 22)
        Me.spltLatLon.Panel1.Controls.Add(Me.chkHasGpsData)
        Me.rdbLatLon_SingleCol.Location = New System.Drawing.Point(8, 8)
        Me.rdbLatLon_SingleCol.Size = New System.Drawing.Size(180, 22)
        Me.gpLatLon.Controls.Add(Me.rdbLatLon_SingleCol)
        Me.lblLatLon_Label.Location = New System.Drawing.Point(194, 8)
        Me.lblLatLon_Label.Size = New System.Drawing.Size(110, 20)
        Me.gpLatLon.Controls.Add(Me.lblLatLon_Label)
        Me.cboLatLonLabel.Location = New System.Drawing.Point(310, 8)
        Me.cboLatLonLabel.Size = New System.Drawing.Size(160, 22)
        Me.gpLatLon.Controls.Add(Me.cboLatLonLabel)
        Me.rdbLatLon_SeparateCol.Location = New System.Drawing.Point(476, 8)
        Me.rdbLatLon_SeparateCol.Size = New System.Drawing.Size(180, 22)
        Me.gpLatLon.Controls.Add(Me.rdbLatLon_SeparateCol)
        Me.Label20.Location = New System.Drawing.Point(8, 36)
        Me.Label20.Size = New System.Drawing.Size(110, 20)
        Me.gpLatLon.Controls.Add(Me.Label20)
        Me.cboLatLabel.Location = New System.Drawing.Point(124, 36)
        Me.cboLatLabel.Size = New System.Drawing.Size(160, 22)
        Me.gpLatLon.Controls.Add(Me.cboLatLabel)
        Me.Label21.Location = New System.Drawing.Point(290, 36)
        Me.Label21.Size = New System.Drawing.Size(110, 20)
        Me.gpLatLon.Controls.Add(Me.Label21)
        Me.cboLonLabel.Location = New System.Drawing.Point(406, 36)
        Me.cboLonLabel.Size = New System.Drawing.Size(160, 22)
        Me.gpLatLon.Controls.Add(Me.cboLonLabel)
        Me.lblLatLon_Format.Location = New System.Drawing.Point(572, 36)
        Me.lblLatLon_Format.Size = New System.Drawing.Size(110, 20)
        Me.gpLatLon.Controls.Add(Me.lblLatLon_Format)
        Me.cboGpsFormat.Location = New System.Drawing.Point(8, 64)
        Me.cboGpsFormat.Size = New System.Drawing.Size(160, 22)
        Me.gpLatLon.Controls.Add(Me.cboGpsFormat)
        Me.gpLatLon.Location = New System.Drawing.Point(8, 36)
        Me.gpLatLon.Size = New System.Drawing.Size(688, 96)
        Me.spltLatLon.Panel1.Controls.Add(Me.gpLatLon)
        Me.txtLatLonLabels.Location = New System.Drawing.Point(8, 8)
        Me.txtLatLonLabels.Size = New System.Drawing.Size(760, 120)
        Me.txtLatLonLabels.Multiline = True
        Me.txtLatLonLabels.ScrollBars = ScrollBars.Vertical
        Me.spltLatLon.Panel2.Controls.Add(Me.txtLatLonLabels)
        Me.spltLatLon.SplitterDistance = 142
        Me.spltLatLon.Location = New System.Drawing.Point(8, 8)
        Me.spltLatLon.Size = New System.Drawing.Size(748, 290)
        Me.tabLatLon.Controls.Add(Me.spltLatLon)
        Me.tbcMain.TabPages.Add(Me.tabLatLon)
        Me.spltVariables.Orientation = Orientation.Horizontal
        Me.btnVars_All.Location = New System.Drawing.Point(8, 8)
        Me.btnVars_All.Size = New System.Drawing.Size(110, 26)
        Me.pnlVariables_controls.Controls.Add(Me.btnVars_All)
        Me.btnVars_None.Location = New System.Drawing.Point(124, 8)
        Me.btnVars_None.Size = New System.Drawing.Size(110, 26)
        Me.pnlVariables_controls.Controls.Add(Me.btnVars_None)
        Me.chkVarsSelectedOnly.Location = New System.Drawing.Point(240, 8)
        Me.chkVarsSelectedOnly.Size = New System.Drawing.Size(180, 22)
        Me.pnlVariables_controls.Controls.Add(Me.chkVarsSelectedOnly)
        Me.btnAutoConfigure.Location = New System.Drawing.Point(426, 8)
        Me.btnAutoConfigure.Size = New System.Drawing.Size(110, 26)
        Me.pnlVariables_controls.Controls.Add(Me.btnAutoConfigure)
        Me.Label86.Location = New System.Drawing.Point(542, 8)
        Me.Label86.Size = New System.Drawing.Size(110, 20)
        Me.pnlVariables_controls.Controls.Add(Me.Label86)
        Me.txtSearchVariables.Location = New System.Drawing.Point(8, 40)
        Me.txtSearchVariables.Size = New System.Drawing.Size(200, 22)
        Me.pnlVariables_controls.Controls.Add(Me.txtSearchVariables)
        Me.btnClearSearchVariables.Location = New System.Drawing.Point(214, 40)
        Me.btnClearSearchVariables.Size = New System.Drawing.Size(30, 24)
        Me.pnlVariables_controls.Controls.Add(Me.btnClearSearchVariables)
        Me.Label22.Location = New System.Drawing.Point(250, 40)
        Me.Label22.Size = New System.Drawing.Size(110, 20)
        Me.pnlVariables_controls.Controls.Add(Me.Label22)
        Me.txtVariablesConfigFile.Location = New System.Drawing.Point(366, 40)
        Me.txtVariablesConfigFile.Size = New System.Drawing.Size(200, 22)
        Me.pnlVariables_controls.Controls.Add(Me.txtVariablesConfigFile)
        Me.Label87.Location = New System.Drawing.Point(572, 40)
        Me.Label87.Size = New System.Drawing.Size(110, 20)
        Me.pnlVariables_controls.Controls.Add(Me.Label87)
        Me.Label88.Location = New System.Drawing.Point(8, 70)
        Me.Label88.Size = New System.Drawing.Size(110, 20)
        Me.pnlVariables_controls.Controls.Add(Me.Label88)
        Me.pnlVariables_controls.Location = New System.Drawing.Point(8, 8)
        Me.pnlVariables_controls.Size = New System.Drawing.Size(688, 100)
        Me.spltVariables.Panel1.Controls.Add(Me.pnlVariables_controls)
        Me.pnlVariables.Location = New System.Drawing.Point(8, 114)
        Me.pnlVariables.Size = New System.Drawing.Size(100, 18)
        Me.spltVariables.Panel1.Controls.Add(Me.pnlVariables)
        Me.Panel2.Location = New System.Drawing.Point(114, 114)
        Me.Panel2.Size = New System.Drawing.Size(100, 18)
        Me.spltVariables.Panel1.Controls.Add(Me.Panel2)
        Me.igVars.Location = New System.Drawing.Point(8, 8)
        Me.igVars.Size = New System.Drawing.Size(760, 300)
        Me.pnlVariables_grid.Controls.Add(Me.igVars)
        Me.pnlVariables_grid.Location = New System.Drawing.Point(8, 8)
        Me.pnlVariables_grid.Size = New System.Drawing.Size(774, 318)
        Me.spltVariables.Panel2.Controls.Add(Me.pnlVariables_grid)
        Me.spltVariables.SplitterDistance = 142
        Me.spltVariables.Location = New System.Drawing.Point(8, 8)
        Me.spltVariables.Size = New System.Drawing.Size(748, 488)
        Me.tabVariables.Controls.Add(Me.spltVariables)
        Me.tbcMain.TabPages.Add(Me.tabVariables)
        Me.Label84.Location = New System.Drawing.Point(8, 8)
        Me.Label84.Size = New System.Drawing.Size(50, 20)
        Me.gpDF_Variable.Controls.Add(Me.Label84)
        Me.cboDF_var_0.Location = New System.Drawing.Point(64, 8)
        Me.cboDF_var_0.Size = New System.Drawing.Size(120, 22)
        Me.gpDF_Variable.Controls.Add(Me.cboDF_var_0)
        Me.Label81.Location = New System.Drawing.Point(190, 8)
        Me.Label81.Size = New System.Drawing.Size(50, 20)
        Me.gpDF_Variable.Controls.Add(Me.Label81)
        Me.cboDF_Action_0.Location = New System.Drawing.Point(246, 8)
        Me.cboDF_Action_0.Size = New System.Drawing.Size(120, 22)
        Me.gpDF_Variable.Controls.Add(Me.cboDF_Action_0)
        Me.Label83.Location = New System.Drawing.Point(372, 8)
        Me.Label83.Size = New System.Drawing.Size(50, 20)
        Me.gpDF_Variable.Controls.Add(Me.Label83)
        Me.numDF_Min_0.Location = New System.Drawing.Point(428, 8)
        Me.numDF_Min_0.Size = New System.Drawing.Size(70, 22)
        Me.gpDF_Variable.Controls.Add(Me.numDF_Min_0)
        Me.Label82.Location = New System.Drawing.Point(504, 8)
        Me.Label82.Size = New System.Drawing.Size(50, 20)
        Me.gpDF_Variable.Controls.Add(Me.Label82)
        Me.numDF_Max_0.Location = New System.Drawing.Point(560, 8)
        Me.numDF_Max_0.Size = New System.Drawing.Size(70, 22)
        Me.gpDF_Variable.Controls.Add(Me.numDF_Max_0)
        Me.cboDF_BeforeAfterClean_0.Location = New System.Drawing.Point(636, 8)
        Me.cboDF_BeforeAfterClean_0.Size = New System.Drawing.Size(90, 22)
        Me.gpDF_Variable.Controls.Add(Me.cboDF_BeforeAfterClean_0)
        Me.btnDF_clear_0.Location = New System.Drawing.Point(8, 36)
        Me.btnDF_clear_0.Size = New System.Drawing.Size(50, 24)
        Me.gpDF_Variable.Controls.Add(Me.btnDF_clear_0)
        Me.Label80.Location = New System.Drawing.Point(64, 36)
        Me.Label80.Size = New System.Drawing.Size(50, 20)
        Me.gpDF_Variable.Controls.Add(Me.Label80)
        Me.cboDF_var_1.Location = New System.Drawing.Point(120, 36)
        Me.cboDF_var_1.Size = New System.Drawing.Size(120, 22)
        Me.gpDF_Variable.Controls.Add(Me.cboDF_var_1)
        Me.Label77.Location = New System.Drawing.Point(246, 36)
        Me.Label77.Size = New System.Drawing.Size(50, 20)
        Me.gpDF_Variable.Controls.Add(Me.Label77)
        Me.cboDF_Action_1.Location = New System.Drawing.Point(302, 36)
        Me.cboDF_Action_1.Size = New System.Drawing.Size(120, 22)
        Me.gpDF_Variable.Controls.Add(Me.cboDF_Action_1)
        Me.Label79.Location = New System.Drawing.Point(428, 36)
        Me.Label79.Size = New System.Drawing.Size(50, 20)
        Me.gpDF_Variable.Controls.Add(Me.Label79)
        Me.numDF_Min_1.Location = New System.Drawing.Point(484, 36)
        Me.numDF_Min_1.Size = New System.Drawing.Size(70, 22)
        Me.gpDF_Variable.Controls.Add(Me.numDF_Min_1)
        Me.Label78.Location = New System.Drawing.Point(560, 36)
        Me.Label78.Size = New System.Drawing.Size(50, 20)
        Me.gpDF_Variable.Controls.Add(Me.Label78)
        Me.numDF_Max_1.Location = New System.Drawing.Point(616, 36)
        Me.numDF_Max_1.Size = New System.Drawing.Size(70, 22)
        Me.gpDF_Variable.Controls.Add(Me.numDF_Max_1)
        Me.cboDF_BeforeAfterClean_1.Location = New System.Drawing.Point(8, 66)
        Me.cboDF_BeforeAfterClean_1.Size = New System.Drawing.Size(90, 22)
        Me.gpDF_Variable.Controls.Add(Me.cboDF_BeforeAfterClean_1)
        Me.btnDF_clear_1.Location = New System.Drawing.Point(104, 66)
        Me.btnDF_clear_1.Size = New System.Drawing.Size(50, 24)
        Me.gpDF_Variable.Controls.Add(Me.btnDF_clear_1)
        Me.Label76.Location = New System.Drawing.Point(160, 66)
        Me.Label76.Size = New System.Drawing.Size(50, 20)
        Me.gpDF_Variable.Controls.Add(Me.Label76)
        Me.cboDF_var_2.Location = New System.Drawing.Point(216, 66)
        Me.cboDF_var_2.Size = New System.Drawing.Size(120, 22)
        Me.gpDF_Variable.Controls.Add(Me.cboDF_var_2)
        Me.Label41.Location = New System.Drawing.Point(342, 66)
        Me.Label41.Size = New System.Drawing.Size(50, 20)
        Me.gpDF_Variable.Controls.Add(Me.Label41)
        Me.cboDF_Action_2.Location = New System.Drawing.Point(398, 66)
        Me.cboDF_Action_2.Size = New System.Drawing.Size(120, 22)
        Me.gpDF_Variable.Controls.Add(Me.cboDF_Action_2)
        Me.Label75.Location = New System.Drawing.Point(524, 66)
        Me.Label75.Size = New System.Drawing.Size(50, 20)
        Me.gpDF_Variable.Controls.Add(Me.Label75)
        Me.numDF_Min_2.Location = New System.Drawing.Point(580, 66)
        Me.numDF_Min_2.Size = New System.Drawing.Size(70, 22)
        Me.gpDF_Variable.Controls.Add(Me.numDF_Min_2)
        Me.Label74.Location = New System.Drawing.Point(656, 66)
        Me.Label74.Size = New System.Drawing.Size(50, 20)
        Me.gpDF_Variable.Controls.Add(Me.Label74)
        Me.numDF_Max_2.Location = New System.Drawing.Point(8, 96)
        Me.numDF_Max_2.Size = New System.Drawing.Size(70, 22)
        Me.gpDF_Variable.Controls.Add(Me.numDF_Max_2)
        Me.cboDF_BeforeAfterClean_2.Location = New System.Drawing.Point(84, 96)
        Me.cboDF_BeforeAfterClean_2.Size = New System.Drawing.Size(90, 22)
        Me.gpDF_Variable.Controls.Add(Me.cboDF_BeforeAfterClean_2)
        Me.btnDF_clear_2.Location = New System.Drawing.Point(180, 96)
        Me.btnDF_clear_2.Size = New System.Drawing.Size(50, 24)
        Me.gpDF_Variable.Controls.Add(Me.btnDF_clear_2)
        Me.Label57.Location = New System.Drawing.Point(236, 96)
        Me.Label57.Size = New System.Drawing.Size(50, 20)
        Me.gpDF_Variable.Controls.Add(Me.Label57)
        Me.cboDF_var_3.Location = New System.Drawing.Point(292, 96)
        Me.cboDF_var_3.Size = New System.Drawing.Size(120, 22)
        Me.gpDF_Variable.Controls.Add(Me.cboDF_var_3)
        Me.Label54.Location = New System.Drawing.Point(418, 96)
        Me.Label54.Size = New System.Drawing.Size(50, 20)
        Me.gpDF_Variable.Controls.Add(Me.Label54)
        Me.cboDF_Action_3.Location = New System.Drawing.Point(474, 96)
        Me.cboDF_Action_3.Size = New System.Drawing.Size(120, 22)
        Me.gpDF_Variable.Controls.Add(Me.cboDF_Action_3)
        Me.Label56.Location = New System.Drawing.Point(600, 96)
        Me.Label56.Size = New System.Drawing.Size(50, 20)
        Me.gpDF_Variable.Controls.Add(Me.Label56)
        Me.numDF_Min_3.Location = New System.Drawing.Point(656, 96)
        Me.numDF_Min_3.Size = New System.Drawing.Size(70, 22)
        Me.gpDF_Variable.Controls.Add(Me.numDF_Min_3)
        Me.Label55.Location = New System.Drawing.Point(8, 126)
        Me.Label55.Size = New System.Drawing.Size(50, 20)
        Me.gpDF_Variable.Controls.Add(Me.Label55)
        Me.numDF_Max_3.Location = New System.Drawing.Point(64, 126)
        Me.numDF_Max_3.Size = New System.Drawing.Size(70, 22)
        Me.gpDF_Variable.Controls.Add(Me.numDF_Max_3)
        Me.cboDF_BeforeAfterClean_3.Location = New System.Drawing.Point(140, 126)
        Me.cboDF_BeforeAfterClean_3.Size = New System.Drawing.Size(90, 22)
        Me.gpDF_Variable.Controls.Add(Me.cboDF_BeforeAfterClean_3)
        Me.btnDF_clear_3.Location = New System.Drawing.Point(236, 126)
        Me.btnDF_clear_3.Size = New System.Drawing.Size(50, 24)
        Me.gpDF_Variable.Controls.Add(Me.btnDF_clear_3)
        Me.Label53.Location = New System.Drawing.Point(292, 126)
        Me.Label53.Size = New System.Drawing.Size(50, 20)
        Me.gpDF_Variable.Controls.Add(Me.Label53)
        Me.cboDF_var_4.Location = New System.Drawing.Point(348, 126)
        Me.cboDF_var_4.Size = New System.Drawing.Size(120, 22)
        Me.gpDF_Variable.Controls.Add(Me.cboDF_var_4)
        Me.Label50.Location = New System.Drawing.Point(474, 126)
        Me.Label50.Size = New System.Drawing.Size(50, 20)
        Me.gpDF_Variable.Controls.Add(Me.Label50)
        Me.cboDF_Action_4.Location = New System.Drawing.Point(530, 126)
        Me.cboDF_Action_4.Size = New System.Drawing.Size(120, 22)
        Me.gpDF_Variable.Controls.Add(Me.cboDF_Action_4)
        Me.Label52.Location = New System.Drawing.Point(656, 126)
        Me.Label52.Size = New System.Drawing.Size(50, 20)
        Me.gpDF_Variable.Controls.Add(Me.Label52)
        Me.numDF_Min_4.Location = New System.Drawing.Point(8, 156)
        Me.numDF_Min_4.Size = New System.Drawing.Size(70, 22)
        Me.gpDF_Variable.Controls.Add(Me.numDF_Min_4)
        Me.Label51.Location = New System.Drawing.Point(84, 156)
        Me.Label51.Size = New System.Drawing.Size(50, 20)
        Me.gpDF_Variable.Controls.Add(Me.Label51)
        Me.numDF_Max_4.Location = New System.Drawing.Point(140, 156)
        Me.numDF_Max_4.Size = New System.Drawing.Size(70, 22)
        Me.gpDF_Variable.Controls.Add(Me.numDF_Max_4)
        Me.cboDF_BeforeAfterClean_4.Location = New System.Drawing.Point(216, 156)
        Me.cboDF_BeforeAfterClean_4.Size = New System.Drawing.Size(90, 22)
        Me.gpDF_Variable.Controls.Add(Me.cboDF_BeforeAfterClean_4)
        Me.btnDF_clear_4.Location = New System.Drawing.Point(312, 156)
        Me.btnDF_clear_4.Size = New System.Drawing.Size(50, 24)
        Me.gpDF_Variable.Controls.Add(Me.btnDF_clear_4)
        Me.Label35.Location = New System.Drawing.Point(368, 156)
        Me.Label35.Size = New System.Drawing.Size(50, 20)
        Me.gpDF_Variable.Controls.Add(Me.Label35)
        Me.cboDF_var_5.Location = New System.Drawing.Point(424, 156)
        Me.cboDF_var_5.Size = New System.Drawing.Size(120, 22)
        Me.gpDF_Variable.Controls.Add(Me.cboDF_var_5)
        Me.Label46.Location = New System.Drawing.Point(550, 156)
        Me.Label46.Size = New System.Drawing.Size(50, 20)
        Me.gpDF_Variable.Controls.Add(Me.Label46)
        Me.cboDF_Action_5.Location = New System.Drawing.Point(606, 156)
        Me.cboDF_Action_5.Size = New System.Drawing.Size(120, 22)
        Me.gpDF_Variable.Controls.Add(Me.cboDF_Action_5)
        Me.Label48.Location = New System.Drawing.Point(8, 186)
        Me.Label48.Size = New System.Drawing.Size(50, 20)
        Me.gpDF_Variable.Controls.Add(Me.Label48)
        Me.numDF_Min_5.Location = New System.Drawing.Point(64, 186)
        Me.numDF_Min_5.Size = New System.Drawing.Size(70, 22)
        Me.gpDF_Variable.Controls.Add(Me.numDF_Min_5)
        Me.Label47.Location = New System.Drawing.Point(140, 186)
        Me.Label47.Size = New System.Drawing.Size(50, 20)
        Me.gpDF_Variable.Controls.Add(Me.Label47)
        Me.numDF_Max_5.Location = New System.Drawing.Point(196, 186)
        Me.numDF_Max_5.Size = New System.Drawing.Size(70, 22)
        Me.gpDF_Variable.Controls.Add(Me.numDF_Max_5)
        Me.cboDF_BeforeAfterClean_5.Location = New System.Drawing.Point(272, 186)
        Me.cboDF_BeforeAfterClean_5.Size = New System.Drawing.Size(90, 22)
        Me.gpDF_Variable.Controls.Add(Me.cboDF_BeforeAfterClean_5)
        Me.btnDF_clear_5.Location = New System.Drawing.Point(368, 186)
        Me.btnDF_clear_5.Size = New System.Drawing.Size(50, 24)
        Me.gpDF_Variable.Controls.Add(Me.btnDF_clear_5)
        Me.Label69.Location = New System.Drawing.Point(424, 186)
        Me.Label69.Size = New System.Drawing.Size(50, 20)
        Me.gpDF_Variable.Controls.Add(Me.Label69)
        Me.cboDF_var_6.Location = New System.Drawing.Point(480, 186)
        Me.cboDF_var_6.Size = New System.Drawing.Size(120, 22)
        Me.gpDF_Variable.Controls.Add(Me.cboDF_var_6)
        Me.Label66.Location = New System.Drawing.Point(606, 186)
        Me.Label66.Size = New System.Drawing.Size(50, 20)
        Me.gpDF_Variable.Controls.Add(Me.Label66)
        Me.cboDF_Action_6.Location = New System.Drawing.Point(8, 216)
        Me.cboDF_Action_6.Size = New System.Drawing.Size(120, 22)
        Me.gpDF_Variable.Controls.Add(Me.cboDF_Action_6)
        Me.Label68.Location = New System.Drawing.Point(134, 216)
        Me.Label68.Size = New System.Drawing.Size(50, 20)
        Me.gpDF_Variable.Controls.Add(Me.Label68)
        Me.numDF_Min_6.Location = New System.Drawing.Point(190, 216)
        Me.numDF_Min_6.Size = New System.Drawing.Size(70, 22)
        Me.gpDF_Variable.Controls.Add(Me.numDF_Min_6)
        Me.Label67.Location = New System.Drawing.Point(266, 216)
        Me.Label67.Size = New System.Drawing.Size(50, 20)
        Me.gpDF_Variable.Controls.Add(Me.Label67)
        Me.numDF_Max_6.Location = New System.Drawing.Point(322, 216)
        Me.numDF_Max_6.Size = New System.Drawing.Size(70, 22)
        Me.gpDF_Variable.Controls.Add(Me.numDF_Max_6)
        Me.cboDF_BeforeAfterClean_6.Location = New System.Drawing.Point(398, 216)
        Me.cboDF_BeforeAfterClean_6.Size = New System.Drawing.Size(90, 22)
        Me.gpDF_Variable.Controls.Add(Me.cboDF_BeforeAfterClean_6)
        Me.btnDF_clear_6.Location = New System.Drawing.Point(494, 216)
        Me.btnDF_clear_6.Size = New System.Drawing.Size(50, 24)
        Me.gpDF_Variable.Controls.Add(Me.btnDF_clear_6)
        Me.Label65.Location = New System.Drawing.Point(550, 216)
        Me.Label65.Size = New System.Drawing.Size(50, 20)
        Me.gpDF_Variable.Controls.Add(Me.Label65)
        Me.cboDF_var_7.Location = New System.Drawing.Point(606, 216)
        Me.cboDF_var_7.Size = New System.Drawing.Size(120, 22)
        Me.gpDF_Variable.Controls.Add(Me.cboDF_var_7)
        Me.Label62.Location = New System.Drawing.Point(8, 246)
        Me.Label62.Size = New System.Drawing.Size(50, 20)
        Me.gpDF_Variable.Controls.Add(Me.Label62)
        Me.cboDF_Action_7.Location = New System.Drawing.Point(64, 246)
        Me.cboDF_Action_7.Size = New System.Drawing.Size(120, 22)
        Me.gpDF_Variable.Controls.Add(Me.cboDF_Action_7)
        Me.Label64.Location = New System.Drawing.Point(190, 246)
        Me.Label64.Size = New System.Drawing.Size(50, 20)
        Me.gpDF_Variable.Controls.Add(Me.Label64)
        Me.numDF_Min_7.Location = New System.Drawing.Point(246, 246)
        Me.numDF_Min_7.Size = New System.Drawing.Size(70, 22)
        Me.gpDF_Variable.Controls.Add(Me.numDF_Min_7)
        Me.Label63.Location = New System.Drawing.Point(322, 246)
        Me.Label63.Size = New System.Drawing.Size(50, 20)
        Me.gpDF_Variable.Controls.Add(Me.Label63)
        Me.numDF_Max_7.Location = New System.Drawing.Point(378, 246)
        Me.numDF_Max_7.Size = New System.Drawing.Size(70, 22)
        Me.gpDF_Variable.Controls.Add(Me.numDF_Max_7)
        Me.cboDF_BeforeAfterClean_7.Location = New System.Drawing.Point(454, 246)
        Me.cboDF_BeforeAfterClean_7.Size = New System.Drawing.Size(90, 22)
        Me.gpDF_Variable.Controls.Add(Me.cboDF_BeforeAfterClean_7)
        Me.btnDF_clear_7.Location = New System.Drawing.Point(550, 246)
        Me.btnDF_clear_7.Size = New System.Drawing.Size(50, 24)
        Me.gpDF_Variable.Controls.Add(Me.btnDF_clear_7)
        Me.Label61.Location = New System.Drawing.Point(606, 246)
        Me.Label61.Size = New System.Drawing.Size(50, 20)
        Me.gpDF_Variable.Controls.Add(Me.Label61)
        Me.cboDF_var_8.Location = New System.Drawing.Point(8, 276)
        Me.cboDF_var_8.Size = New System.Drawing.Size(120, 22)
        Me.gpDF_Variable.Controls.Add(Me.cboDF_var_8)
        Me.Label58.Location = New System.Drawing.Point(134, 276)
        Me.Label58.Size = New System.Drawing.Size(50, 20)
        Me.gpDF_Variable.Controls.Add(Me.Label58)
        Me.cboDF_Action_8.Location = New System.Drawing.Point(190, 276)
        Me.cboDF_Action_8.Size = New System.Drawing.Size(120, 22)
        Me.gpDF_Variable.Controls.Add(Me.cboDF_Action_8)
        Me.Label60.Location = New System.Drawing.Point(316, 276)
        Me.Label60.Size = New System.Drawing.Size(50, 20)
        Me.gpDF_Variable.Controls.Add(Me.Label60)
        Me.numDF_Min_8.Location = New System.Drawing.Point(372, 276)
        Me.numDF_Min_8.Size = New System.Drawing.Size(70, 22)
        Me.gpDF_Variable.Controls.Add(Me.numDF_Min_8)
        Me.Label59.Location = New System.Drawing.Point(448, 276)
        Me.Label59.Size = New System.Drawing.Size(50, 20)
        Me.gpDF_Variable.Controls.Add(Me.Label59)
        Me.numDF_Max_8.Location = New System.Drawing.Point(504, 276)
        Me.numDF_Max_8.Size = New System.Drawing.Size(70, 22)
        Me.gpDF_Variable.Controls.Add(Me.numDF_Max_8)
        Me.cboDF_BeforeAfterClean_8.Location = New System.Drawing.Point(580, 276)
        Me.cboDF_BeforeAfterClean_8.Size = New System.Drawing.Size(90, 22)
        Me.gpDF_Variable.Controls.Add(Me.cboDF_BeforeAfterClean_8)
        Me.btnDF_clear_8.Location = New System.Drawing.Point(676, 276)
        Me.btnDF_clear_8.Size = New System.Drawing.Size(50, 24)
        Me.gpDF_Variable.Controls.Add(Me.btnDF_clear_8)
        Me.Label73.Location = New System.Drawing.Point(8, 306)
        Me.Label73.Size = New System.Drawing.Size(50, 20)
        Me.gpDF_Variable.Controls.Add(Me.Label73)
        Me.cboDF_var_9.Location = New System.Drawing.Point(64, 306)
        Me.cboDF_var_9.Size = New System.Drawing.Size(120, 22)
        Me.gpDF_Variable.Controls.Add(Me.cboDF_var_9)
        Me.Label70.Location = New System.Drawing.Point(190, 306)
        Me.Label70.Size = New System.Drawing.Size(50, 20)
        Me.gpDF_Variable.Controls.Add(Me.Label70)
        Me.cboDF_Action_9.Location = New System.Drawing.Point(246, 306)
        Me.cboDF_Action_9.Size = New System.Drawing.Size(120, 22)
        Me.gpDF_Variable.Controls.Add(Me.cboDF_Action_9)
        Me.Label72.Location = New System.Drawing.Point(372, 306)
        Me.Label72.Size = New System.Drawing.Size(50, 20)
        Me.gpDF_Variable.Controls.Add(Me.Label72)
        Me.numDF_Min_9.Location = New System.Drawing.Point(428, 306)
        Me.numDF_Min_9.Size = New System.Drawing.Size(70, 22)
        Me.gpDF_Variable.Controls.Add(Me.numDF_Min_9)
        Me.Label71.Location = New System.Drawing.Point(504, 306)
        Me.Label71.Size = New System.Drawing.Size(50, 20)
        Me.gpDF_Variable.Controls.Add(Me.Label71)
        Me.numDF_Max_9.Location = New System.Drawing.Point(560, 306)
        Me.numDF_Max_9.Size = New System.Drawing.Size(70, 22)
        Me.gpDF_Variable.Controls.Add(Me.numDF_Max_9)
        Me.cboDF_BeforeAfterClean_9.Location = New System.Drawing.Point(636, 306)
        Me.cboDF_BeforeAfterClean_9.Size = New System.Drawing.Size(90, 22)
        Me.gpDF_Variable.Controls.Add(Me.cboDF_BeforeAfterClean_9)
        Me.btnDF_clear_9.Location = New System.Drawing.Point(8, 334)
        Me.btnDF_clear_9.Size = New System.Drawing.Size(50, 24)
        Me.gpDF_Variable.Controls.Add(Me.btnDF_clear_9)
        Me.gpDF_Variable.Location = New System.Drawing.Point(8, 8)
        Me.gpDF_Variable.Size = New System.Drawing.Size(732, 368)
        Me.tabFilters.Controls.Add(Me.gpDF_Variable)
        Me.chkDF_StartEndSpeed.Location = New System.Drawing.Point(8, 8)
        Me.chkDF_StartEndSpeed.Size = New System.Drawing.Size(180, 22)
        Me.gpDF_BoatMoving.Controls.Add(Me.chkDF_StartEndSpeed)
        Me.cboDF_StartEndSpeedVar.Location = New System.Drawing.Point(194, 8)
        Me.cboDF_StartEndSpeedVar.Size = New System.Drawing.Size(160, 22)
        Me.gpDF_BoatMoving.Controls.Add(Me.cboDF_StartEndSpeedVar)
        Me.Label85.Location = New System.Drawing.Point(360, 8)
        Me.Label85.Size = New System.Drawing.Size(110, 20)
        Me.gpDF_BoatMoving.Controls.Add(Me.Label85)
        Me.numDF_StartEndSpeedVal.Location = New System.Drawing.Point(476, 8)
        Me.numDF_StartEndSpeedVal.Size = New System.Drawing.Size(80, 22)
        Me.gpDF_BoatMoving.Controls.Add(Me.numDF_StartEndSpeedVal)
        Me.txtDF_StartEndSpeed.Location = New System.Drawing.Point(8, 36)
        Me.txtDF_StartEndSpeed.Size = New System.Drawing.Size(200, 22)
        Me.gpDF_BoatMoving.Controls.Add(Me.txtDF_StartEndSpeed)
        Me.gpDF_BoatMoving.Location = New System.Drawing.Point(8, 382)
        Me.gpDF_BoatMoving.Size = New System.Drawing.Size(562, 68)
        Me.tabFilters.Controls.Add(Me.gpDF_BoatMoving)
        Me.btnDF_ClearAll.Location = New System.Drawing.Point(576, 382)
        Me.btnDF_ClearAll.Size = New System.Drawing.Size(110, 26)
        Me.tabFilters.Controls.Add(Me.btnDF_ClearAll)
        Me.btnDF_Save.Location = New System.Drawing.Point(8, 456)
        Me.btnDF_Save.Size = New System.Drawing.Size(110, 26)
        Me.tabFilters.Controls.Add(Me.btnDF_Save)
        Me.btnDF_Load.Location = New System.Drawing.Point(124, 456)
        Me.btnDF_Load.Size = New System.Drawing.Size(110, 26)
        Me.tabFilters.Controls.Add(Me.btnDF_Load)
        Me.cboDF_Nothing.Location = New System.Drawing.Point(240, 456)
        Me.cboDF_Nothing.Size = New System.Drawing.Size(160, 22)
        Me.tabFilters.Controls.Add(Me.cboDF_Nothing)
        Me.numDF_Nothing.Location = New System.Drawing.Point(406, 456)
        Me.numDF_Nothing.Size = New System.Drawing.Size(80, 22)
        Me.tabFilters.Controls.Add(Me.numDF_Nothing)
        Me.btnDF_Nothing.Location = New System.Drawing.Point(492, 456)
        Me.btnDF_Nothing.Size = New System.Drawing.Size(110, 26)
        Me.tabFilters.Controls.Add(Me.btnDF_Nothing)
        Me.tbcMain.TabPages.Add(Me.tabFilters)
        Me.lblCalculations.Location = New System.Drawing.Point(8, 8)
        Me.lblCalculations.Size = New System.Drawing.Size(110, 20)
        Me.pnlCalc_Title.Controls.Add(Me.lblCalculations)
        Me.pnlCalc_Title.Location = New System.Drawing.Point(8, 8)
        Me.pnlCalc_Title.Size = New System.Drawing.Size(124, 38)
        Me.tabCalculations.Controls.Add(Me.pnlCalc_Title)
        Me.btnC_AddCalcVar.Location = New System.Drawing.Point(8, 8)
        Me.btnC_AddCalcVar.Size = New System.Drawing.Size(110, 26)
        Me.tabCalc_CalcVars.Controls.Add(Me.btnC_AddCalcVar)
        Me.btnC_ClearAllCalcVar.Location = New System.Drawing.Point(124, 8)
        Me.btnC_ClearAllCalcVar.Size = New System.Drawing.Size(110, 26)
        Me.tabCalc_CalcVars.Controls.Add(Me.btnC_ClearAllCalcVar)
        Me.btnCalcVar_Save.Location = New System.Drawing.Point(240, 8)
        Me.btnCalcVar_Save.Size = New System.Drawing.Size(110, 26)
        Me.tabCalc_CalcVars.Controls.Add(Me.btnCalcVar_Save)
        Me.btnCalcVar_Load.Location = New System.Drawing.Point(356, 8)
        Me.btnCalcVar_Load.Size = New System.Drawing.Size(110, 26)
        Me.tabCalc_CalcVars.Controls.Add(Me.btnCalcVar_Load)
        Me.igCalcVars.Location = New System.Drawing.Point(8, 40)
        Me.igCalcVars.Size = New System.Drawing.Size(740, 160)
        Me.tabCalc_CalcVars.Controls.Add(Me.igCalcVars)
        Me.btnC_AddCalcVar_TextToNum.Location = New System.Drawing.Point(8, 206)
        Me.btnC_AddCalcVar_TextToNum.Size = New System.Drawing.Size(110, 26)
        Me.tabCalc_CalcVars.Controls.Add(Me.btnC_AddCalcVar_TextToNum)
        Me.btnC_ClearAllCalcVar_TextToNum.Location = New System.Drawing.Point(124, 206)
        Me.btnC_ClearAllCalcVar_TextToNum.Size = New System.Drawing.Size(110, 26)
        Me.tabCalc_CalcVars.Controls.Add(Me.btnC_ClearAllCalcVar_TextToNum)
        Me.btnCalcVar_TextToNum_Save.Location = New System.Drawing.Point(240, 206)
        Me.btnCalcVar_TextToNum_Save.Size = New System.Drawing.Size(110, 26)
        Me.tabCalc_CalcVars.Controls.Add(Me.btnCalcVar_TextToNum_Save)
        Me.btnCalcVar_TextToNum_Load.Location = New System.Drawing.Point(356, 206)
        Me.btnCalcVar_TextToNum_Load.Size = New System.Drawing.Size(110, 26)
        Me.tabCalc_CalcVars.Controls.Add(Me.btnCalcVar_TextToNum_Load)
        Me.igCalcVars_TextToNum.Location = New System.Drawing.Point(8, 238)
        Me.igCalcVars_TextToNum.Size = New System.Drawing.Size(740, 160)
        Me.tabCalc_CalcVars.Controls.Add(Me.igCalcVars_TextToNum)
        Me.tbcCalc.TabPages.Add(Me.tabCalc_CalcVars)
        Me.ucWindLog.Location = New System.Drawing.Point(8, 8)
        Me.ucWindLog.Size = New System.Drawing.Size(776, 420)
        Me.pnlCalc_Wind_Settings.Controls.Add(Me.ucWindLog)
        Me.pnlCalc_Wind_Settings.Location = New System.Drawing.Point(8, 8)
        Me.pnlCalc_Wind_Settings.Size = New System.Drawing.Size(774, 578)
        Me.tabCalc_Wind.Controls.Add(Me.pnlCalc_Wind_Settings)
        Me.tbcCalc.TabPages.Add(Me.tabCalc_Wind)
        Me.tbcCalc.Location = New System.Drawing.Point(8, 8)
        Me.tbcCalc.Size = New System.Drawing.Size(798, 626)
        Me.pnlCalc_Main.Controls.Add(Me.tbcCalc)
        Me.pnlCalc_Main.Location = New System.Drawing.Point(8, 52)
        Me.pnlCalc_Main.Size = New System.Drawing.Size(814, 650)
        Me.tabCalculations.Controls.Add(Me.pnlCalc_Main)
        Me.tbcMain.TabPages.Add(Me.tabCalculations)
        Me.Label24.Location = New System.Drawing.Point(8, 8)
        Me.Label24.Size = New System.Drawing.Size(20, 20)
        Me.gpSampling.Controls.Add(Me.Label24)
        Me.numOutputFreq_h.Location = New System.Drawing.Point(34, 8)
        Me.numOutputFreq_h.Size = New System.Drawing.Size(50, 22)
        Me.gpSampling.Controls.Add(Me.numOutputFreq_h)
        Me.Label27.Location = New System.Drawing.Point(90, 8)
        Me.Label27.Size = New System.Drawing.Size(20, 20)
        Me.gpSampling.Controls.Add(Me.Label27)
        Me.numOutputFreq_m.Location = New System.Drawing.Point(116, 8)
        Me.numOutputFreq_m.Size = New System.Drawing.Size(50, 22)
        Me.gpSampling.Controls.Add(Me.numOutputFreq_m)
        Me.Label28.Location = New System.Drawing.Point(172, 8)
        Me.Label28.Size = New System.Drawing.Size(20, 20)
        Me.gpSampling.Controls.Add(Me.Label28)
        Me.numOutputFreq_s.Location = New System.Drawing.Point(198, 8)
        Me.numOutputFreq_s.Size = New System.Drawing.Size(50, 22)
        Me.gpSampling.Controls.Add(Me.numOutputFreq_s)
        Me.Label29.Location = New System.Drawing.Point(254, 8)
        Me.Label29.Size = New System.Drawing.Size(30, 20)
        Me.gpSampling.Controls.Add(Me.Label29)
        Me.numOutputFreq_ms.Location = New System.Drawing.Point(290, 8)
        Me.numOutputFreq_ms.Size = New System.Drawing.Size(60, 22)
        Me.gpSampling.Controls.Add(Me.numOutputFreq_ms)
        Me.lblOutputFreqSec.Location = New System.Drawing.Point(356, 8)
        Me.lblOutputFreqSec.Size = New System.Drawing.Size(110, 20)
        Me.gpSampling.Controls.Add(Me.lblOutputFreqSec)
        Me.chkInterpolateData.Location = New System.Drawing.Point(472, 8)
        Me.chkInterpolateData.Size = New System.Drawing.Size(180, 22)
        Me.gpSampling.Controls.Add(Me.chkInterpolateData)
        Me.numInterpolateDataSeconds.Location = New System.Drawing.Point(658, 8)
        Me.numInterpolateDataSeconds.Size = New System.Drawing.Size(80, 22)
        Me.gpSampling.Controls.Add(Me.numInterpolateDataSeconds)
        Me.Label26.Location = New System.Drawing.Point(8, 36)
        Me.Label26.Size = New System.Drawing.Size(110, 20)
        Me.gpSampling.Controls.Add(Me.Label26)
        Me.gpSampling.Location = New System.Drawing.Point(8, 8)
        Me.gpSampling.Size = New System.Drawing.Size(744, 66)
        Me.tabOutputOptions.Controls.Add(Me.gpSampling)
        Me.rdbO_DateTimeSingleCol.Location = New System.Drawing.Point(8, 8)
        Me.rdbO_DateTimeSingleCol.Size = New System.Drawing.Size(180, 22)
        Me.GroupBox4.Controls.Add(Me.rdbO_DateTimeSingleCol)
        Me.rdbO_DateTimeSeparate.Location = New System.Drawing.Point(194, 8)
        Me.rdbO_DateTimeSeparate.Size = New System.Drawing.Size(180, 22)
        Me.GroupBox4.Controls.Add(Me.rdbO_DateTimeSeparate)
        Me.lblO_DateLabel.Location = New System.Drawing.Point(380, 8)
        Me.lblO_DateLabel.Size = New System.Drawing.Size(110, 20)
        Me.GroupBox4.Controls.Add(Me.lblO_DateLabel)
        Me.txtO_DateTimeLabel.Location = New System.Drawing.Point(496, 8)
        Me.txtO_DateTimeLabel.Size = New System.Drawing.Size(200, 22)
        Me.GroupBox4.Controls.Add(Me.txtO_DateTimeLabel)
        Me.Label49.Location = New System.Drawing.Point(8, 36)
        Me.Label49.Size = New System.Drawing.Size(110, 20)
        Me.GroupBox4.Controls.Add(Me.Label49)
        Me.txtO_TimeLabel.Location = New System.Drawing.Point(124, 36)
        Me.txtO_TimeLabel.Size = New System.Drawing.Size(200, 22)
        Me.GroupBox4.Controls.Add(Me.txtO_TimeLabel)
        Me.Label38.Location = New System.Drawing.Point(330, 36)
        Me.Label38.Size = New System.Drawing.Size(110, 20)
        Me.GroupBox4.Controls.Add(Me.Label38)
        Me.cboO_DateTimeFormat.Location = New System.Drawing.Point(446, 36)
        Me.cboO_DateTimeFormat.Size = New System.Drawing.Size(160, 22)
        Me.GroupBox4.Controls.Add(Me.cboO_DateTimeFormat)
        Me.btnO_DateTimeSameAsInput.Location = New System.Drawing.Point(612, 36)
        Me.btnO_DateTimeSameAsInput.Size = New System.Drawing.Size(110, 26)
        Me.GroupBox4.Controls.Add(Me.btnO_DateTimeSameAsInput)
        Me.Label99.Location = New System.Drawing.Point(8, 68)
        Me.Label99.Size = New System.Drawing.Size(110, 20)
        Me.GroupBox4.Controls.Add(Me.Label99)
        Me.txtShiftOutputTimeBy.Location = New System.Drawing.Point(124, 68)
        Me.txtShiftOutputTimeBy.Size = New System.Drawing.Size(200, 22)
        Me.GroupBox4.Controls.Add(Me.txtShiftOutputTimeBy)
        Me.btnShiftOutputTimeBy.Location = New System.Drawing.Point(330, 68)
        Me.btnShiftOutputTimeBy.Size = New System.Drawing.Size(30, 24)
        Me.GroupBox4.Controls.Add(Me.btnShiftOutputTimeBy)
        Me.Label98.Location = New System.Drawing.Point(366, 68)
        Me.Label98.Size = New System.Drawing.Size(110, 20)
        Me.GroupBox4.Controls.Add(Me.Label98)
        Me.GroupBox4.Location = New System.Drawing.Point(8, 80)
        Me.GroupBox4.Size = New System.Drawing.Size(728, 102)
        Me.tabOutputOptions.Controls.Add(Me.GroupBox4)
        Me.rdbO_LatLonSingleCol.Location = New System.Drawing.Point(8, 8)
        Me.rdbO_LatLonSingleCol.Size = New System.Drawing.Size(180, 22)
        Me.Panel3.Controls.Add(Me.rdbO_LatLonSingleCol)
        Me.rdbO_LatLonSeparate.Location = New System.Drawing.Point(194, 8)
        Me.rdbO_LatLonSeparate.Size = New System.Drawing.Size(180, 22)
        Me.Panel3.Controls.Add(Me.rdbO_LatLonSeparate)
        Me.Panel3.Location = New System.Drawing.Point(8, 8)
        Me.Panel3.Size = New System.Drawing.Size(380, 40)
        Me.gpO_LatLon.Controls.Add(Me.Panel3)
        Me.lblO_LatLonLabel.Location = New System.Drawing.Point(394, 8)
        Me.lblO_LatLonLabel.Size = New System.Drawing.Size(110, 20)
        Me.gpO_LatLon.Controls.Add(Me.lblO_LatLonLabel)
        Me.txtO_LatLonLabel.Location = New System.Drawing.Point(510, 8)
        Me.txtO_LatLonLabel.Size = New System.Drawing.Size(200, 22)
        Me.gpO_LatLon.Controls.Add(Me.txtO_LatLonLabel)
        Me.Label39.Location = New System.Drawing.Point(8, 54)
        Me.Label39.Size = New System.Drawing.Size(110, 20)
        Me.gpO_LatLon.Controls.Add(Me.Label39)
        Me.txtO_LonLabel.Location = New System.Drawing.Point(124, 54)
        Me.txtO_LonLabel.Size = New System.Drawing.Size(200, 22)
        Me.gpO_LatLon.Controls.Add(Me.txtO_LonLabel)
        Me.Label40.Location = New System.Drawing.Point(330, 54)
        Me.Label40.Size = New System.Drawing.Size(110, 20)
        Me.gpO_LatLon.Controls.Add(Me.Label40)
        Me.cboO_LatLonFormat.Location = New System.Drawing.Point(446, 54)
        Me.cboO_LatLonFormat.Size = New System.Drawing.Size(160, 22)
        Me.gpO_LatLon.Controls.Add(Me.cboO_LatLonFormat)
        Me.btnO_LatLonSameAsInput.Location = New System.Drawing.Point(612, 54)
        Me.btnO_LatLonSameAsInput.Size = New System.Drawing.Size(110, 26)
        Me.gpO_LatLon.Controls.Add(Me.btnO_LatLonSameAsInput)
        Me.gpO_LatLon.Location = New System.Drawing.Point(8, 188)
        Me.gpO_LatLon.Size = New System.Drawing.Size(728, 90)
        Me.tabOutputOptions.Controls.Add(Me.gpO_LatLon)
        Me.chkOffsetBow.Location = New System.Drawing.Point(8, 284)
        Me.chkOffsetBow.Size = New System.Drawing.Size(180, 22)
        Me.tabOutputOptions.Controls.Add(Me.chkOffsetBow)
        Me.numBowOffsetFt.Location = New System.Drawing.Point(194, 284)
        Me.numBowOffsetFt.Size = New System.Drawing.Size(80, 22)
        Me.tabOutputOptions.Controls.Add(Me.numBowOffsetFt)
        Me.Label33.Location = New System.Drawing.Point(280, 284)
        Me.Label33.Size = New System.Drawing.Size(110, 20)
        Me.tabOutputOptions.Controls.Add(Me.Label33)
        Me.cboBowOffsetAlong.Location = New System.Drawing.Point(396, 284)
        Me.cboBowOffsetAlong.Size = New System.Drawing.Size(160, 22)
        Me.tabOutputOptions.Controls.Add(Me.cboBowOffsetAlong)
        Me.txtBowOffsetAlong.Location = New System.Drawing.Point(562, 284)
        Me.txtBowOffsetAlong.Size = New System.Drawing.Size(200, 22)
        Me.tabOutputOptions.Controls.Add(Me.txtBowOffsetAlong)
        Me.tbcMain.TabPages.Add(Me.tabOutputOptions)
        Me.btnDoClean.Location = New System.Drawing.Point(8, 8)
        Me.btnDoClean.Size = New System.Drawing.Size(110, 26)
        Me.tabRunCleaner.Controls.Add(Me.btnDoClean)
        Me.btnStopThread.Location = New System.Drawing.Point(124, 8)
        Me.btnStopThread.Size = New System.Drawing.Size(110, 26)
        Me.tabRunCleaner.Controls.Add(Me.btnStopThread)
        Me.chkShowInFolderWhenDone.Location = New System.Drawing.Point(240, 8)
        Me.chkShowInFolderWhenDone.Size = New System.Drawing.Size(180, 22)
        Me.tabRunCleaner.Controls.Add(Me.chkShowInFolderWhenDone)
        Me.btnOpenOutputFolder.Location = New System.Drawing.Point(426, 8)
        Me.btnOpenOutputFolder.Size = New System.Drawing.Size(110, 26)
        Me.tabRunCleaner.Controls.Add(Me.btnOpenOutputFolder)
        Me.btnSkipToEnd.Location = New System.Drawing.Point(542, 8)
        Me.btnSkipToEnd.Size = New System.Drawing.Size(110, 26)
        Me.tabRunCleaner.Controls.Add(Me.btnSkipToEnd)
        Me.btnClose.Location = New System.Drawing.Point(8, 40)
        Me.btnClose.Size = New System.Drawing.Size(110, 26)
        Me.tabRunCleaner.Controls.Add(Me.btnClose)
        Me.btnBackToFirstTab.Location = New System.Drawing.Point(124, 40)
        Me.btnBackToFirstTab.Size = New System.Drawing.Size(110, 26)
        Me.tabRunCleaner.Controls.Add(Me.btnBackToFirstTab)
        Me.Label23.Location = New System.Drawing.Point(240, 40)
        Me.Label23.Size = New System.Drawing.Size(110, 20)
        Me.tabRunCleaner.Controls.Add(Me.Label23)
        Me.txtStats.Location = New System.Drawing.Point(8, 72)
        Me.txtStats.Size = New System.Drawing.Size(760, 120)
        Me.txtStats.Multiline = True
        Me.txtStats.ScrollBars = ScrollBars.Vertical
        Me.tabRunCleaner.Controls.Add(Me.txtStats)
        Me.Label37.Location = New System.Drawing.Point(8, 198)
        Me.Label37.Size = New System.Drawing.Size(110, 20)
        Me.tabRunCleaner.Controls.Add(Me.Label37)
        Me.txtVarErrors.Location = New System.Drawing.Point(8, 224)
        Me.txtVarErrors.Size = New System.Drawing.Size(760, 80)
        Me.txtVarErrors.Multiline = True
        Me.txtVarErrors.ScrollBars = ScrollBars.Vertical
        Me.tabRunCleaner.Controls.Add(Me.txtVarErrors)
        Me.Label25.Location = New System.Drawing.Point(8, 310)
        Me.Label25.Size = New System.Drawing.Size(110, 20)
        Me.tabRunCleaner.Controls.Add(Me.Label25)
        Me.txtMessage.Location = New System.Drawing.Point(8, 336)
        Me.txtMessage.Size = New System.Drawing.Size(760, 80)
        Me.txtMessage.Multiline = True
        Me.txtMessage.ScrollBars = ScrollBars.Vertical
        Me.tabRunCleaner.Controls.Add(Me.txtMessage)
        Me.tbcMain.TabPages.Add(Me.tabRunCleaner)
        Me.tbcMain.Location = New System.Drawing.Point(8, 58)
        Me.tbcMain.Size = New System.Drawing.Size(838, 742)
        Me.tscMainToolStripContainer.ContentPanel.Controls.Add(Me.tbcMain)
        Me.tlpNextPrev.ColumnCount = 2
        Me.tlpNextPrev.GrowStyle = TableLayoutPanelGrowStyle.AddRows
        Me.tlpNextPrev.AutoSize = True
        Me.btnPrevTab.Size = New System.Drawing.Size(110, 26)
        Me.tlpNextPrev.Controls.Add(Me.btnPrevTab)
        Me.btnNextTab.Size = New System.Drawing.Size(110, 26)
        Me.tlpNextPrev.Controls.Add(Me.btnNextTab)
        Me.tlpNextPrev.Location = New System.Drawing.Point(8, 806)
        Me.tlpNextPrev.Size = New System.Drawing.Size(260, 40)
        Me.tscMainToolStripContainer.ContentPanel.Controls.Add(Me.tlpNextPrev)
        Me.prbOutput.Location = New System.Drawing.Point(274, 806)
        Me.prbOutput.Size = New System.Drawing.Size(300, 20)
        Me.tscMainToolStripContainer.ContentPanel.Controls.Add(Me.prbOutput)
        Me.lblMessage.Location = New System.Drawing.Point(580, 806)
        Me.lblMessage.Size = New System.Drawing.Size(110, 20)
        Me.tscMainToolStripContainer.ContentPanel.Controls.Add(Me.lblMessage)
        Me.tscMainToolStripContainer.Dock = DockStyle.Fill
        Me.tscMainToolStripContainer.TopToolStripPanel.Controls.Add(Me.mnsMainMenuStrip)
        Me.Controls.Add(Me.tscMainToolStripContainer)
        Me.Label7.Location = New System.Drawing.Point(8, 8)
        Me.Label7.Size = New System.Drawing.Size(110, 20)
        Me.Controls.Add(Me.Label7)
        Me.Label43.Location = New System.Drawing.Point(124, 8)
        Me.Label43.Size = New System.Drawing.Size(110, 20)
        Me.Controls.Add(Me.Label43)
        Me.Label45.Location = New System.Drawing.Point(240, 8)
        Me.Label45.Size = New System.Drawing.Size(110, 20)
        Me.Controls.Add(Me.Label45)
        Me.Label106.Location = New System.Drawing.Point(356, 8)
        Me.Label106.Size = New System.Drawing.Size(110, 20)
        Me.Controls.Add(Me.Label106)
        Me.Label107.Location = New System.Drawing.Point(472, 8)
        Me.Label107.Size = New System.Drawing.Size(110, 20)
        Me.Controls.Add(Me.Label107)
        Me.Label6.Location = New System.Drawing.Point(588, 8)
        Me.Label6.Size = New System.Drawing.Size(110, 20)
        Me.Controls.Add(Me.Label6)
        Me.cboDF_Action_0.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cboDF_Action_0.Items.AddRange(New Object() {"", "Keep rows between", "Remove rows between"})
        Me.cboDF_BeforeAfterClean_0.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cboDF_BeforeAfterClean_0.Items.AddRange(New Object() {"Before clean", "After clean"})
        Me.cboDF_BeforeAfterClean_0.SelectedIndex = 0
        Me.numDF_Min_0.Minimum = -100000
        Me.numDF_Min_0.DecimalPlaces = 2
        Me.numDF_Max_0.Minimum = -100000
        Me.numDF_Max_0.DecimalPlaces = 2
        Me.cboDF_var_0.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cboDF_Action_1.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cboDF_Action_1.Items.AddRange(New Object() {"", "Keep rows between", "Remove rows between"})
        Me.cboDF_BeforeAfterClean_1.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cboDF_BeforeAfterClean_1.Items.AddRange(New Object() {"Before clean", "After clean"})
        Me.cboDF_BeforeAfterClean_1.SelectedIndex = 0
        Me.numDF_Min_1.Minimum = -100000
        Me.numDF_Min_1.DecimalPlaces = 2
        Me.numDF_Max_1.Minimum = -100000
        Me.numDF_Max_1.DecimalPlaces = 2
        Me.cboDF_var_1.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cboDF_Action_2.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cboDF_Action_2.Items.AddRange(New Object() {"", "Keep rows between", "Remove rows between"})
        Me.cboDF_BeforeAfterClean_2.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cboDF_BeforeAfterClean_2.Items.AddRange(New Object() {"Before clean", "After clean"})
        Me.cboDF_BeforeAfterClean_2.SelectedIndex = 0
        Me.numDF_Min_2.Minimum = -100000
        Me.numDF_Min_2.DecimalPlaces = 2
        Me.numDF_Max_2.Minimum = -100000
        Me.numDF_Max_2.DecimalPlaces = 2
        Me.cboDF_var_2.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cboDF_Action_3.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cboDF_Action_3.Items.AddRange(New Object() {"", "Keep rows between", "Remove rows between"})
        Me.cboDF_BeforeAfterClean_3.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cboDF_BeforeAfterClean_3.Items.AddRange(New Object() {"Before clean", "After clean"})
        Me.cboDF_BeforeAfterClean_3.SelectedIndex = 0
        Me.numDF_Min_3.Minimum = -100000
        Me.numDF_Min_3.DecimalPlaces = 2
        Me.numDF_Max_3.Minimum = -100000
        Me.numDF_Max_3.DecimalPlaces = 2
        Me.cboDF_var_3.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cboDF_Action_4.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cboDF_Action_4.Items.AddRange(New Object() {"", "Keep rows between", "Remove rows between"})
        Me.cboDF_BeforeAfterClean_4.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cboDF_BeforeAfterClean_4.Items.AddRange(New Object() {"Before clean", "After clean"})
        Me.cboDF_BeforeAfterClean_4.SelectedIndex = 0
        Me.numDF_Min_4.Minimum = -100000
        Me.numDF_Min_4.DecimalPlaces = 2
        Me.numDF_Max_4.Minimum = -100000
        Me.numDF_Max_4.DecimalPlaces = 2
        Me.cboDF_var_4.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cboDF_Action_5.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cboDF_Action_5.Items.AddRange(New Object() {"", "Keep rows between", "Remove rows between"})
        Me.cboDF_BeforeAfterClean_5.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cboDF_BeforeAfterClean_5.Items.AddRange(New Object() {"Before clean", "After clean"})
        Me.cboDF_BeforeAfterClean_5.SelectedIndex = 0
        Me.numDF_Min_5.Minimum = -100000
        Me.numDF_Min_5.DecimalPlaces = 2
        Me.numDF_Max_5.Minimum = -100000
        Me.numDF_Max_5.DecimalPlaces = 2
        Me.cboDF_var_5.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cboDF_Action_6.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cboDF_Action_6.Items.AddRange(New Object() {"", "Keep rows between", "Remove rows between"})
        Me.cboDF_BeforeAfterClean_6.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cboDF_BeforeAfterClean_6.Items.AddRange(New Object() {"Before clean", "After clean"})
        Me.cboDF_BeforeAfterClean_6.SelectedIndex = 0
        Me.numDF_Min_6.Minimum = -100000
        Me.numDF_Min_6.DecimalPlaces = 2
        Me.numDF_Max_6.Minimum = -100000
        Me.numDF_Max_6.DecimalPlaces = 2
        Me.cboDF_var_6.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cboDF_Action_7.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cboDF_Action_7.Items.AddRange(New Object() {"", "Keep rows between", "Remove rows between"})
        Me.cboDF_BeforeAfterClean_7.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cboDF_BeforeAfterClean_7.Items.AddRange(New Object() {"Before clean", "After clean"})
        Me.cboDF_BeforeAfterClean_7.SelectedIndex = 0
        Me.numDF_Min_7.Minimum = -100000
        Me.numDF_Min_7.DecimalPlaces = 2
        Me.numDF_Max_7.Minimum = -100000
        Me.numDF_Max_7.DecimalPlaces = 2
        Me.cboDF_var_7.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cboDF_Action_8.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cboDF_Action_8.Items.AddRange(New Object() {"", "Keep rows between", "Remove rows between"})
        Me.cboDF_BeforeAfterClean_8.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cboDF_BeforeAfterClean_8.Items.AddRange(New Object() {"Before clean", "After clean"})
        Me.cboDF_BeforeAfterClean_8.SelectedIndex = 0
        Me.numDF_Min_8.Minimum = -100000
        Me.numDF_Min_8.DecimalPlaces = 2
        Me.numDF_Max_8.Minimum = -100000
        Me.numDF_Max_8.DecimalPlaces = 2
        Me.cboDF_var_8.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cboDF_Action_9.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cboDF_Action_9.Items.AddRange(New Object() {"", "Keep rows between", "Remove rows between"})
        Me.cboDF_BeforeAfterClean_9.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cboDF_BeforeAfterClean_9.Items.AddRange(New Object() {"Before clean", "After clean"})
        Me.cboDF_BeforeAfterClean_9.SelectedIndex = 0
        Me.numDF_Min_9.Minimum = -100000
        Me.numDF_Min_9.DecimalPlaces = 2
        Me.numDF_Max_9.Minimum = -100000
        Me.numDF_Max_9.DecimalPlaces = 2
        Me.cboDF_var_9.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cboDF_Nothing.Visible = False
        Me.numDF_Nothing.Visible = False
        Me.btnDF_Nothing.Visible = False
        Me.pnlWarningDecimalAdminRights.Visible = False
        Me.cboDateFormat.Items.AddRange(New Object() {"Auto", "yyyy-MM-dd", "dd/MM/yyyy", "MM/dd/yyyy", "dd.MM.yyyy", "yyyyMMdd"})
        Me.cboDateFormat.SelectedIndex = 0
        Me.cboTimeFormat.Items.AddRange(New Object() {"Auto", "HH:mm:ss", "HH:mm:ss.f", "HH:mm:ss.fff", "HHmmss"})
        Me.cboTimeFormat.SelectedIndex = 0
        Me.cboTimestampFormat.Items.AddRange(New Object() {"Auto", "yyyy-MM-dd HH:mm:ss", "dd/MM/yyyy HH:mm:ss", "MM/dd/yyyy HH:mm:ss", "Seconds since reference"})
        Me.cboTimestampFormat.SelectedIndex = 0
        Me.cboGpsFormat.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cboGpsFormat.Items.AddRange(New Object() {"Decimal degrees", "DDMM.mmmm"})
        Me.cboGpsFormat.SelectedIndex = 0
        Me.cboO_LatLonFormat.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cboO_LatLonFormat.Items.AddRange(New Object() {"Decimal degrees", "DDMM.mmmm"})
        Me.cboO_LatLonFormat.SelectedIndex = 0
        Me.cboO_DateTimeFormat.Items.AddRange(New Object() {"Same as input", "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd HH:mm:ss.fff", "dd/MM/yyyy HH:mm:ss", "MM/dd/yyyy HH:mm:ss"})
        Me.cboO_DateTimeFormat.SelectedIndex = 0
        Me.rdbDateAndTime.Checked = True
        Me.rdbLatLon_SeparateCol.Checked = True
        Me.rdbO_DateTimeSeparate.Checked = True
        Me.rdbO_LatLonSeparate.Checked = True
        Me.chkHasGpsData.Checked = True
        Me.numLabels_Row.Minimum = 1
        Me.numLabels_Row.Value = 1
        Me.numLabels_Col.Minimum = 1
        Me.numLabels_Col.Value = 1
        Me.numValues_Row.Minimum = 1
        Me.numValues_Row.Value = 2
        Me.numOutputFreq_s.Value = 1
        Me.numInterpolateDataSeconds.Value = 5
        Me.numInterpolateDataSeconds.Enabled = False
        Me.numDF_StartEndSpeedVal.DecimalPlaces = 1
        Me.numDF_StartEndSpeedVal.Value = 1
        Me.numBowOffsetFt.DecimalPlaces = 1
        Me.txtMessage.ReadOnly = True
        Me.txtStats.ReadOnly = True
        Me.txtVarErrors.ReadOnly = True
        Me.txtDateTimeLabels.ReadOnly = True
        Me.txtLatLonLabels.ReadOnly = True
        Me.igVars.Cols.Add("Sel", "Keep", 50)
        Me.igVars.Cols.Item("Sel").CellStyle.Type = TenTec.Windows.iGridLib.iGCellType.Check
        Me.igVars.Cols.Add("Name", "Variable", 200)
        Me.igVars.Cols.Add("Output", "Output name", 200)
        Me.igVars.Cols.Add("Sample", "First value", 150)
        Me.igCalcVars.Cols.Add("Name", "Name", 150)
        Me.igCalcVars.Cols.Add("Type", "Type", 90)
        Me.igCalcVars.Cols.Add("Decimals", "Decimals", 70)
        Me.igCalcVars.Cols.Add("Formula", "Formula", 400)
        Me.igCalcVars_TextToNum.Cols.Add("Name", "Name", 150)
        Me.igCalcVars_TextToNum.Cols.Add("Variable", "Text variable", 150)
        Me.igCalcVars_TextToNum.Cols.Add("Default", "Default", 70)
        Me.igCalcVars_TextToNum.Cols.Add("Map", "Text → number", 350)
        Me.ofdOpenFile.Filter = "Log (*.csv;*.txt;*.a_log)|*.csv;*.txt;*.a_log|All (*.*)|*.*"
        Me.Text = "Log Cleaner"
        Me.ClientSize = New System.Drawing.Size(854, 900)
        Me.AutoScroll = True
        Me.Name = "CleanerForm"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
