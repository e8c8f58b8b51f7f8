' The layout of frmConfigFileManager in its plainest working form. The designer code that placed
' the form's controls is not in the repository, only their declarations (frmConfigFileManager.vb
' and its .Designer pieces): every declared control is created here and placed simply, tab by tab.
' Texts are the controls' own names. Controls that no piece places (the old "XX" combos, the
' generic labels whose captions are lost, the *Nothing placeholders) are created but not shown.
Partial Public Class frmConfigFileManager

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ofdOpenFile = New OpenFileDialog()
        Me.ttToolTip = New ToolTip(Me.components)
        Me.mnuMainMenu = New MenuStrip()
        Me.mnuFile = New ToolStripMenuItem()
        Me.mnuOpenConfigFile = New ToolStripMenuItem()
        Me.mnuNew = New ToolStripMenuItem()
        Me.mnuSaveAs = New ToolStripMenuItem()
        Me.mnuQuit = New ToolStripMenuItem()
        Me.txtMessage = New TextBox()
        Me.lblKV_LabelInLogFilePerfVars = New Label()
        Me.cboOptions_GPS = New ComboBox()
        Me.cboNameInLogFile_DATE = New ComboBox()
        Me.cboNameInLogFile_GPSPOS = New ComboBox()
        Me.cboNameInLogFile_TIME = New ComboBox()
        Me.tbcTabControl = New TabControl()
        Me.tabKnownVariables = New TabPage()
        Me.tabPerfVars = New TabPage()
        Me.txtConfigFileDir = New TextBox()
        Me.tabCalculatedVars = New TabPage()
        Me.spltSplitContainer = New SplitContainer()
        Me.mnuTools = New ToolStripMenuItem()
        Me.dgManualEntryVars = New DataGridView()
        Me.dgCalcVars = New DataGridView()
        Me.txtConfigFileName = New TextBox()
        Me.lblDate = New Label()
        Me.lblTime = New Label()
        Me.lblKV_TWA = New Label()
        Me.lblKV_BSPpol___ = New Label()
        Me.lblKV_BSPpol = New Label()
        Me.lblKV_HEEL = New Label()
        Me.lblKV_BSP = New Label()
        Me.lblKV_TWD = New Label()
        Me.tabFileFormat = New TabPage()
        Me.lblKV_COG = New Label()
        Me.lblKV_SOG = New Label()
        Me.lblKV_AWS = New Label()
        Me.lblKV_AWA = New Label()
        Me.lblKV_TWA_trg = New Label()
        Me.lblKV_BSP_trg___ = New Label()
        Me.lblKV_BSP_trg = New Label()
        Me.lblKV_VMG___ = New Label()
        Me.lblKV_VMG_trg = New Label()
        Me.lblKV_VMG = New Label()
        Me.cboNameInLogFile_TWA = New ComboBox()
        Me.cboNameInLogFile_TWD = New ComboBox()
        Me.cboNameInLogFile_VMG = New ComboBox()
        Me.cboNameInLogFile_BSP = New ComboBox()
        Me.cboNameInLogFile_HEEL = New ComboBox()
        Me.cboNameInLogFile_BSPpol = New ComboBox()
        Me.cboOptions_COG = New ComboBox()
        Me.cboOptions_SOG = New ComboBox()
        Me.cboOptions_AWS = New ComboBox()
        Me.cboOptions_AWA = New ComboBox()
        Me.cboOptions_TWA_trg = New ComboBox()
        Me.chkKV_DayNight = New CheckBox()
        Me.lblKV_DayNight = New Label()
        Me.pnlKV_DayNightUtcOffset = New Panel()
        Me.numKV_DayNightUtcOffset = New NumericUpDown()
        Me.Label17 = New Label()
        Me.Label15 = New Label()
        Me.iml16 = New ImageList(Me.components)
        Me.Label82 = New Label()
        Me.cboTrueMag_TWD = New ComboBox()
        Me.cboTrueMag_HDG = New ComboBox()
        Me.cboTrueMag_CSE = New ComboBox()
        Me.cboTrueMag_COG = New ComboBox()
        Me.pnlOptions_CUR_DIR = New Panel()
        Me.cboTrueMag_CUR_DIR = New ComboBox()
        Me.chkKV_MagVar_InvertSign = New CheckBox()
        Me.gpRawVariables = New GroupBox()
        Me.chkO_CreateRawVariables = New CheckBox()
        Me.btnO_RawVariables_Help = New Button()
        Me.btnPV_SetAllDecimals = New Button()
        Me.btnC_AddDerivVar = New Button()
        Me.mnuVarType_Text = New ToolStripMenuItem()
        Me.btnC_AddDiscretizedVar = New Button()
        Me.cboOptions_Orig_TWA = New ComboBox()
        Me.cboNameInLogFile_Orig_TWA = New ComboBox()
        Me.cboOptions_Orig_TWS = New ComboBox()
        Me.cboNameInLogFile_Orig_TWS = New ComboBox()
        Me.lblKV_Orig_TWS = New Label()
        Me.cboOptions_RUDDER = New ComboBox()
        Me.cboNameInLogFile_RUDDER = New ComboBox()
        Me.lblKV_RUDDER = New Label()
        Me.gpFieldDelimiter = New GroupBox()
        Me.rdbFieldSeparatorSemiColumn = New RadioButton()
        Me.rdbFieldSeparatorComma = New RadioButton()
        Me.rdbFieldSeparatorTab = New RadioButton()
        Me.btnPV_UnselectAll = New Button()
        Me.btnPV_SelectAll = New Button()
        Me.tlpKnownVariables = New TableLayoutPanel()
        Me.Label29 = New Label()
        Me.Label30 = New Label()
        Me.Label31 = New Label()
        Me.Label32 = New Label()
        Me.Label34 = New Label()
        Me.lblCalibsOptions = New Label()
        Me.lblLabelInLogFile0 = New Label()
        Me.lblLabelInLogFile2 = New Label()
        Me.lblCalibsLabelsInLog = New Label()
        Me.mnuSave = New ToolStripMenuItem()
        Me.epPerfVars = New ErrorProvider(Me.components)
        Me.epKnownVars = New ErrorProvider(Me.components)
        Me.lblNothing = New Label()
        Me.dlgSailCodeColour = New ColorDialog()
        Me.tabOptions = New TabPage()
        Me.btnF_AutodetectFieldDelimiter = New Button()
        Me.btnGetLogFileExctract = New Button()
        Me.chkAmericanDate = New CheckBox()
        Me.btnF_HelpDateTime = New Button()
        Me.btnTestOnLog = New Button()
        Me.btnOk = New Button()
        Me.btnCancel = New Button()
        Me.GroupBox1 = New GroupBox()
        Me.btnO_UpDnToleranceHelp = New Button()
        Me.Label11 = New Label()
        Me.Label1 = New Label()
        Me.numO_DownwindTWATolerance = New NumericUpDown()
        Me.Label3 = New Label()
        Me.Label5 = New Label()
        Me.numO_UpwindTWATolerance = New NumericUpDown()
        Me.btnC_AddCalcVar = New Button()
        Me.txtTWABin_Default = New TextBox()
        Me.btnAutoGenerateBins = New Button()
        Me.mnuBoatDayConfig = New ToolStripMenuItem()
        Me.mnuBoatDayConfig_Import = New ToolStripMenuItem()
        Me.epBoatConfig = New ErrorProvider(Me.components)
        Me.cboNameInLogFile_BSPpolXX = New ComboBox()
        Me.cboNameInLogFile_BSP_trgXX = New ComboBox()
        Me.cboNameInLogFile_VMGXX = New ComboBox()
        Me.chkDateTimeBravo = New CheckBox()
        Me.tabVSparsConfig = New TabPage()
        Me.gpVSpars = New GroupBox()
        Me.Label6 = New Label()
        Me.Label9 = New Label()
        Me.Label7 = New Label()
        Me.chkVS_MnStripe1 = New CheckBox()
        Me.chkVS_MnStripe6 = New CheckBox()
        Me.chkVS_MnStripe5 = New CheckBox()
        Me.chkVS_MnStripe4 = New CheckBox()
        Me.chkVS_MnStripe3 = New CheckBox()
        Me.chkVS_MnStripe2 = New CheckBox()
        Me.chkVS_JbStripe6 = New CheckBox()
        Me.chkVS_JbStripe5 = New CheckBox()
        Me.chkVS_JbStripe4 = New CheckBox()
        Me.chkVS_JbStripe3 = New CheckBox()
        Me.chkVS_JbStripe2 = New CheckBox()
        Me.chkVS_JbStripe1 = New CheckBox()
        Me.chkVS_SpStripe6 = New CheckBox()
        Me.chkVS_SpStripe5 = New CheckBox()
        Me.chkVS_SpStripe4 = New CheckBox()
        Me.chkVS_SpStripe3 = New CheckBox()
        Me.chkVS_SpStripe2 = New CheckBox()
        Me.chkVS_SpStripe1 = New CheckBox()
        Me.Label13 = New Label()
        Me.Label12 = New Label()
        Me.numVsparsAvgFreq = New NumericUpDown()
        Me.btnME_AddNew = New Button()
        Me.mnuManualEntryVariables = New ToolStripMenuItem()
        Me.mnuManualEntryVars_LoadFromAnotherConfigFile = New ToolStripMenuItem()
        Me.btnVSpars_FilteringScheme = New Button()
        Me.tabMisc = New TabPage()
        Me.lblPhaseSubject = New Label()
        Me.txtPhaseSubject = New TextBox()
        Me.mnuImportSails = New ToolStripMenuItem()
        Me.Label18 = New Label()
        Me.numBoatLength = New NumericUpDown()
        Me.cboOptions_HEEL = New ComboBox()
        Me.sfdSaveFile = New SaveFileDialog()
        Me.lblKV_FORESTAY = New Label()
        Me.lblKV_TRIM = New Label()
        Me.cboOptions_FORESTAY = New ComboBox()
        Me.cboOptions_TRIM = New ComboBox()
        Me.cboNameInLogFile_FORESTAY = New ComboBox()
        Me.cboNameInLogFile_TRIM = New ComboBox()
        Me.Label26 = New Label()
        Me.Label27 = New Label()
        Me.cboOptions_CUR_DIR = New ComboBox()
        Me.cboNameInLogFile_CUR_DIR = New ComboBox()
        Me.cboOptions_CUR_RATE = New ComboBox()
        Me.cboNameInLogFile_CUR_RATE = New ComboBox()
        Me.Label28 = New Label()
        Me.Label33 = New Label()
        Me.lblBoatDayConfigProp6 = New Label()
        Me.lblBoatDayConfigProp5 = New Label()
        Me.lblBoatDayConfigProp4 = New Label()
        Me.lblBoatDayConfigProp3 = New Label()
        Me.lblBoatDayConfigProp2 = New Label()
        Me.lblBoatDayConfigProp1 = New Label()
        Me.lblBoatDayConfigProp0 = New Label()
        Me.lsbBoatDayConfigProp6 = New ListBox()
        Me.lsbBoatDayConfigProp5 = New ListBox()
        Me.lsbBoatDayConfigProp4 = New ListBox()
        Me.lsbBoatDayConfigProp3 = New ListBox()
        Me.lsbBoatDayConfigProp2 = New ListBox()
        Me.lsbBoatDayConfigProp1 = New ListBox()
        Me.lsbBoatDayConfigProp0 = New ListBox()
        Me.lblBoatDayConfigProp7 = New Label()
        Me.lsbBoatDayConfigProp7 = New ListBox()
        Me.btnBoatDayConfig_AddProp = New Button()
        Me.btnBoatDayConfig_DelProp = New Button()
        Me.lsbNothing = New ListBox()
        Me.Label8 = New Label()
        Me.btnBoatDayConfig_EditField7 = New Button()
        Me.btnBoatDayConfig_EditField6 = New Button()
        Me.btnBoatDayConfig_EditField5 = New Button()
        Me.btnBoatDayConfig_EditField4 = New Button()
        Me.btnBoatDayConfig_EditField3 = New Button()
        Me.btnBoatDayConfig_EditField2 = New Button()
        Me.btnBoatDayConfig_EditField1 = New Button()
        Me.btnBoatDayConfig_EditField0 = New Button()
        Me.btnNothing = New Button()
        Me.tabDataFilter = New TabPage()
        Me.btnDF_Refresh = New Button()
        Me.cboDF_Action_9 = New ComboBox()
        Me.Label70 = New Label()
        Me.numDF_Max_9 = New NumericUpDown()
        Me.Label71 = New Label()
        Me.numDF_Min_9 = New NumericUpDown()
        Me.Label72 = New Label()
        Me.cboDF_var_9 = New ComboBox()
        Me.Label73 = New Label()
        Me.cboDF_Action_8 = New ComboBox()
        Me.Label58 = New Label()
        Me.numDF_Max_8 = New NumericUpDown()
        Me.Label59 = New Label()
        Me.numDF_Min_8 = New NumericUpDown()
        Me.Label60 = New Label()
        Me.cboDF_var_8 = New ComboBox()
        Me.Label61 = New Label()
        Me.cboDF_Action_7 = New ComboBox()
        Me.Label62 = New Label()
        Me.numDF_Max_7 = New NumericUpDown()
        Me.Label63 = New Label()
        Me.numDF_Min_7 = New NumericUpDown()
        Me.Label64 = New Label()
        Me.cboDF_var_7 = New ComboBox()
        Me.Label65 = New Label()
        Me.cboDF_Action_6 = New ComboBox()
        Me.Label66 = New Label()
        Me.numDF_Max_6 = New NumericUpDown()
        Me.Label67 = New Label()
        Me.numDF_Min_6 = New NumericUpDown()
        Me.Label68 = New Label()
        Me.cboDF_var_6 = New ComboBox()
        Me.Label69 = New Label()
        Me.cboDF_Action_5 = New ComboBox()
        Me.Label46 = New Label()
        Me.numDF_Max_5 = New NumericUpDown()
        Me.Label47 = New Label()
        Me.numDF_Min_5 = New NumericUpDown()
        Me.Label48 = New Label()
        Me.cboDF_var_5 = New ComboBox()
        Me.Label49 = New Label()
        Me.cboDF_Action_4 = New ComboBox()
        Me.Label50 = New Label()
        Me.numDF_Max_4 = New NumericUpDown()
        Me.Label51 = New Label()
        Me.numDF_Min_4 = New NumericUpDown()
        Me.Label52 = New Label()
        Me.cboDF_var_4 = New ComboBox()
        Me.Label53 = New Label()
        Me.cboDF_Action_3 = New ComboBox()
        Me.Label54 = New Label()
        Me.numDF_Max_3 = New NumericUpDown()
        Me.Label55 = New Label()
        Me.numDF_Min_3 = New NumericUpDown()
        Me.Label56 = New Label()
        Me.cboDF_var_3 = New ComboBox()
        Me.Label57 = New Label()
        Me.cboDF_Action_2 = New ComboBox()
        Me.Label42 = New Label()
        Me.numDF_Max_2 = New NumericUpDown()
        Me.Label43 = New Label()
        Me.numDF_Min_2 = New NumericUpDown()
        Me.Label44 = New Label()
        Me.cboDF_var_2 = New ComboBox()
        Me.Label45 = New Label()
        Me.cboDF_Action_1 = New ComboBox()
        Me.Label38 = New Label()
        Me.numDF_Max_1 = New NumericUpDown()
        Me.Label39 = New Label()
        Me.numDF_Min_1 = New NumericUpDown()
        Me.Label40 = New Label()
        Me.cboDF_var_1 = New ComboBox()
        Me.Label41 = New Label()
        Me.cboDF_Action_0 = New ComboBox()
        Me.Label37 = New Label()
        Me.numDF_Max_0 = New NumericUpDown()
        Me.Label36 = New Label()
        Me.numDF_Min_0 = New NumericUpDown()
        Me.Label35 = New Label()
        Me.cboDF_var_0 = New ComboBox()
        Me.Label24 = New Label()
        Me.numDF_Nothing = New NumericUpDown()
        Me.cboDF_Nothing = New ComboBox()
        Me.epDataFilter = New ErrorProvider(Me.components)
        Me.Label74 = New Label()
        Me.btnC_AddAvgVar = New Button()
        Me.ExportToTextFileToolStripMenuItem = New ToolStripMenuItem()
        Me.mnuExportAllVarsToTextFile = New ToolStripMenuItem()
        Me.lblProgressBar = New Label()
        Me.prbProgressBar = New ProgressBar()
        Me.btnBreak = New Button()
        Me.btnC_AddCrossoverVar = New Button()
        Me.mnuLoadCrossoverChartFile = New ToolStripMenuItem()
        Me.btnLoadBinsFromConfigFile = New Button()
        Me.pnlOptions_RUDDER = New Panel()
        Me.chkKV_RUDDER_SignTack = New CheckBox()
        Me.chkKV_RUDDER_InvertSign = New CheckBox()
        Me.pnlOptions_HEEL = New Panel()
        Me.chkKV_HEEL_InvertSign = New CheckBox()
        Me.chkKV_TRIM_InvertSign = New CheckBox()
        Me.Label75 = New Label()
        Me.numVS_MnStripe6 = New NumericUpDown()
        Me.numVS_MnStripe4 = New NumericUpDown()
        Me.numVS_MnStripe2 = New NumericUpDown()
        Me.numVS_MnStripe5 = New NumericUpDown()
        Me.numVS_MnStripe3 = New NumericUpDown()
        Me.numVS_MnStripe1 = New NumericUpDown()
        Me.numVS_SpStripe6 = New NumericUpDown()
        Me.numVS_JbStripe6 = New NumericUpDown()
        Me.numVS_SpStripe4 = New NumericUpDown()
        Me.numVS_JbStripe4 = New NumericUpDown()
        Me.numVS_SpStripe2 = New NumericUpDown()
        Me.numVS_JbStripe2 = New NumericUpDown()
        Me.numVS_SpStripe5 = New NumericUpDown()
        Me.numVS_JbStripe5 = New NumericUpDown()
        Me.numVS_SpStripe3 = New NumericUpDown()
        Me.numVS_JbStripe3 = New NumericUpDown()
        Me.numVS_SpStripe1 = New NumericUpDown()
        Me.Label77 = New Label()
        Me.numVS_JbStripe1 = New NumericUpDown()
        Me.Label76 = New Label()
        Me.Label78 = New Label()
        Me.Label79 = New Label()
        Me.Label80 = New Label()
        Me.Label81 = New Label()
        Me.chkKV_Countdown = New CheckBox()
        Me.cboKV_CountdownLabel1 = New ComboBox()
        Me.cboKV_CountdownLabel2 = New ComboBox()
        Me.chkKV_AWA_InvertSign = New CheckBox()
        Me.chkKV_AWA_SignTack = New CheckBox()
        Me.chkKV_HEEL_SignTack = New CheckBox()
        Me.pnlOptions_AWA = New Panel()
        Me.chkKV_CountdownExpeditionFormat = New CheckBox()
        Me.ctxOtherVariables_Decimals = New ContextMenuStrip(Me.components)
        Me.mnuVarDecimals_0 = New ToolStripMenuItem()
        Me.mnuVarDecimals_1 = New ToolStripMenuItem()
        Me.mnuVarDecimals_2 = New ToolStripMenuItem()
        Me.mnuVarDecimals_3 = New ToolStripMenuItem()
        Me.mnuVarDecimals_4 = New ToolStripMenuItem()
        Me.mnuVarDecimals_5 = New ToolStripMenuItem()
        Me.mnuVarDecimals_6 = New ToolStripMenuItem()
        Me.mnuVarDecimals_7 = New ToolStripMenuItem()
        Me.mnuVarDecimals_8 = New ToolStripMenuItem()
        Me.ctxOtherVariables_Type = New ContextMenuStrip(Me.components)
        Me.mnuVarType_Scalar = New ToolStripMenuItem()
        Me.mnuVarType_Angle360 = New ToolStripMenuItem()
        Me.mnuVarType_Angle180 = New ToolStripMenuItem()
        Me.dgOtherVars = New DataGridView()
        Me.ctxOtherVariables_Units = New ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem1 = New ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New ToolStripMenuItem()
        Me.ctxOtherVariables_ViewDataDistrib = New ContextMenuStrip(Me.components)
        Me.mnuViewDataDistribution = New ToolStripMenuItem()
        Me.mnuLogVariables = New ToolStripMenuItem()
        Me.mnuViewDataHistogram = New ToolStripMenuItem()
        Me.mnuVarDecimals_m3 = New ToolStripMenuItem()
        Me.mnuVarDecimals_m2 = New ToolStripMenuItem()
        Me.mnuVarDecimals_m1 = New ToolStripMenuItem()
        Me.cboOptions_CSE = New ComboBox()
        Me.cboNameInLogFile_CSE = New ComboBox()
        Me.lblKV_CSE = New Label()
        Me.btnC_AddTableVar = New Button()
        Me.txtTableVarDir = New TextBox()
        Me.txtTechnicalProblemType = New TextBox()
        Me.lblTechnicalProblemType = New Label()
        Me.lblKV_Other = New Label()
        Me.chkKV_VMC = New CheckBox()
        Me.cboOptions_BSP_trgXX = New ComboBox()
        Me.cboOptions_BSP_trg = New ComboBox()
        Me.cboOptions_VMGXX = New ComboBox()
        Me.cboOptions_VMG_trg = New ComboBox()
        Me.cboOptions_VMG = New ComboBox()
        Me.cboOptions_BSPpolXX = New ComboBox()
        Me.cboOptions_BSPpol = New ComboBox()
        Me.cboNameInLogFile_COG = New ComboBox()
        Me.cboNameInLogFile_SOG = New ComboBox()
        Me.cboNameInLogFile_AWS = New ComboBox()
        Me.cboNameInLogFile_AWA = New ComboBox()
        Me.cboNameInLogFile_BSP_trg = New ComboBox()
        Me.cboNameInLogFile_TWA_trg = New ComboBox()
        Me.cboNameInLogFile_VMG_trg = New ComboBox()
        Me.cboNameInLogFile_TWS = New ComboBox()
        Me.lblKV_TWS = New Label()
        Me.cboOptions_HDG = New ComboBox()
        Me.cboNameInLogFile_HDG = New ComboBox()
        Me.lblKV_HDG = New Label()
        Me.cboOptions_MagVar = New ComboBox()
        Me.cboNameInLogFile_MagVar = New ComboBox()
        Me.lblKV_MagVar = New Label()
        Me.cboNothing = New ComboBox()
        Me.Label4 = New Label()
        Me.cboOptions_MHU_OFF = New ComboBox()
        Me.cboNameInLogFile_MHU_OFF = New ComboBox()
        Me.lblKV_MHU_OFF = New Label()
        Me.gpWindBins = New GroupBox()
        Me.Label19 = New Label()
        Me.btnO_DefaultBins = New Button()
        Me.txtTWABin = New TextBox()
        Me.tabSails = New TabPage()
        Me.dgSailInventory = New DataGridView()
        Me.Label2 = New Label()
        Me.btnAddSail = New Button()
        Me.btnClearSails = New Button()
        Me.tabBoatDayConfig = New TabPage()
        Me.mnuImportExpeditionAllSails = New ToolStripMenuItem()
        Me.gpDateTime = New GroupBox()
        Me.rdbDateTime = New RadioButton()
        Me.cboNameInLogFile_DATETIME = New ComboBox()
        Me.rdbDateAndTime = New RadioButton()
        Me.gpGPS = New GroupBox()
        Me.rdbLatLon = New RadioButton()
        Me.rdbGPS = New RadioButton()
        Me.Label14 = New Label()
        Me.Label16 = New Label()
        Me.cboNameInLogFile_GPSLON = New ComboBox()
        Me.cboNameInLogFile_GPSLAT = New ComboBox()
        Me.Label10 = New Label()
        Me.mnuImportSailsFromXMLFile = New ToolStripMenuItem()
        Me.mnuSails = New ToolStripMenuItem()
        Me.chkDateTimeExpedition = New CheckBox()
        Me.tabManualEntryVars = New TabPage()
        Me.lblKV_Orig_TWA = New Label()
        Me.lblCalibVars = New Label()
        Me.SuspendLayout()
        Me.mnuMainMenu.Name = "mnuMainMenu"
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Text = "File"
        Me.mnuOpenConfigFile.Name = "mnuOpenConfigFile"
        Me.mnuOpenConfigFile.Text = "OpenConfigFile"
        Me.mnuNew.Name = "mnuNew"
        Me.mnuNew.Text = "New"
        Me.mnuSaveAs.Name = "mnuSaveAs"
        Me.mnuSaveAs.Text = "SaveAs"
        Me.mnuQuit.Name = "mnuQuit"
        Me.mnuQuit.Text = "Quit"
        Me.txtMessage.Name = "txtMessage"
        Me.lblKV_LabelInLogFilePerfVars.Name = "lblKV_LabelInLogFilePerfVars"
        Me.lblKV_LabelInLogFilePerfVars.Text = "KV LabelInLogFilePerfVars"
        Me.cboOptions_GPS.Name = "cboOptions_GPS"
        Me.cboNameInLogFile_DATE.Name = "cboNameInLogFile_DATE"
        Me.cboNameInLogFile_GPSPOS.Name = "cboNameInLogFile_GPSPOS"
        Me.cboNameInLogFile_TIME.Name = "cboNameInLogFile_TIME"
        Me.tbcTabControl.Name = "tbcTabControl"
        Me.tabKnownVariables.Name = "tabKnownVariables"
        Me.tabKnownVariables.Text = "KnownVariables"
        Me.tabPerfVars.Name = "tabPerfVars"
        Me.tabPerfVars.Text = "PerfVars"
        Me.txtConfigFileDir.Name = "txtConfigFileDir"
        Me.tabCalculatedVars.Name = "tabCalculatedVars"
        Me.tabCalculatedVars.Text = "CalculatedVars"
        Me.spltSplitContainer.Name = "spltSplitContainer"
        Me.mnuTools.Name = "mnuTools"
        Me.mnuTools.Text = "Tools"
        Me.dgManualEntryVars.Name = "dgManualEntryVars"
        Me.dgCalcVars.Name = "dgCalcVars"
        Me.txtConfigFileName.Name = "txtConfigFileName"
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Text = "Date"
        Me.lblTime.Name = "lblTime"
        Me.lblTime.Text = "Time"
        Me.lblKV_TWA.Name = "lblKV_TWA"
        Me.lblKV_TWA.Text = "KV TWA"
        Me.lblKV_BSPpol___.Name = "lblKV_BSPpol___"
        Me.lblKV_BSPpol___.Text = "KV BSPpol"
        Me.lblKV_BSPpol.Name = "lblKV_BSPpol"
        Me.lblKV_BSPpol.Text = "KV BSPpol"
        Me.lblKV_HEEL.Name = "lblKV_HEEL"
        Me.lblKV_HEEL.Text = "KV HEEL"
        Me.lblKV_BSP.Name = "lblKV_BSP"
        Me.lblKV_BSP.Text = "KV BSP"
        Me.lblKV_TWD.Name = "lblKV_TWD"
        Me.lblKV_TWD.Text = "KV TWD"
        Me.tabFileFormat.Name = "tabFileFormat"
        Me.tabFileFormat.Text = "FileFormat"
        Me.lblKV_COG.Name = "lblKV_COG"
        Me.lblKV_COG.Text = "KV COG"
        Me.lblKV_SOG.Name = "lblKV_SOG"
        Me.lblKV_SOG.Text = "KV SOG"
        Me.lblKV_AWS.Name = "lblKV_AWS"
        Me.lblKV_AWS.Text = "KV AWS"
        Me.lblKV_AWA.Name = "lblKV_AWA"
        Me.lblKV_AWA.Text = "KV AWA"
        Me.lblKV_TWA_trg.Name = "lblKV_TWA_trg"
        Me.lblKV_TWA_trg.Text = "KV TWA trg"
        Me.lblKV_BSP_trg___.Name = "lblKV_BSP_trg___"
        Me.lblKV_BSP_trg___.Text = "KV BSP trg"
        Me.lblKV_BSP_trg.Name = "lblKV_BSP_trg"
        Me.lblKV_BSP_trg.Text = "KV BSP trg"
        Me.lblKV_VMG___.Name = "lblKV_VMG___"
        Me.lblKV_VMG___.Text = "KV VMG"
        Me.lblKV_VMG_trg.Name = "lblKV_VMG_trg"
        Me.lblKV_VMG_trg.Text = "KV VMG trg"
        Me.lblKV_VMG.Name = "lblKV_VMG"
        Me.lblKV_VMG.Text = "KV VMG"
        Me.cboNameInLogFile_TWA.Name = "cboNameInLogFile_TWA"
        Me.cboNameInLogFile_TWD.Name = "cboNameInLogFile_TWD"
        Me.cboNameInLogFile_VMG.Name = "cboNameInLogFile_VMG"
        Me.cboNameInLogFile_BSP.Name = "cboNameInLogFile_BSP"
        Me.cboNameInLogFile_HEEL.Name = "cboNameInLogFile_HEEL"
        Me.cboNameInLogFile_BSPpol.Name = "cboNameInLogFile_BSPpol"
        Me.cboOptions_COG.Name = "cboOptions_COG"
        Me.cboOptions_SOG.Name = "cboOptions_SOG"
        Me.cboOptions_AWS.Name = "cboOptions_AWS"
        Me.cboOptions_AWA.Name = "cboOptions_AWA"
        Me.cboOptions_TWA_trg.Name = "cboOptions_TWA_trg"
        Me.chkKV_DayNight.Name = "chkKV_DayNight"
        Me.chkKV_DayNight.Text = "KV DayNight"
        Me.lblKV_DayNight.Name = "lblKV_DayNight"
        Me.lblKV_DayNight.Text = "KV DayNight"
        Me.pnlKV_DayNightUtcOffset.Name = "pnlKV_DayNightUtcOffset"
        Me.numKV_DayNightUtcOffset.Name = "numKV_DayNightUtcOffset"
        Me.numKV_DayNightUtcOffset.Minimum = -100000
        Me.numKV_DayNightUtcOffset.Maximum = 100000
        Me.Label17.Name = "Label17"
        Me.Label17.Text = "Label17"
        Me.Label15.Name = "Label15"
        Me.Label15.Text = "Label15"
        Me.Label82.Name = "Label82"
        Me.Label82.Text = "Label82"
        Me.cboTrueMag_TWD.Name = "cboTrueMag_TWD"
        Me.cboTrueMag_TWD.Items.AddRange(New Object() {"True", "Magnetic"})
        Me.cboTrueMag_HDG.Name = "cboTrueMag_HDG"
        Me.cboTrueMag_HDG.Items.AddRange(New Object() {"True", "Magnetic"})
        Me.cboTrueMag_CSE.Name = "cboTrueMag_CSE"
        Me.cboTrueMag_CSE.Items.AddRange(New Object() {"True", "Magnetic"})
        Me.cboTrueMag_COG.Name = "cboTrueMag_COG"
        Me.cboTrueMag_COG.Items.AddRange(New Object() {"True", "Magnetic"})
        Me.pnlOptions_CUR_DIR.Name = "pnlOptions_CUR_DIR"
        Me.cboTrueMag_CUR_DIR.Name = "cboTrueMag_CUR_DIR"
        Me.cboTrueMag_CUR_DIR.Items.AddRange(New Object() {"True", "Magnetic"})
        Me.chkKV_MagVar_InvertSign.Name = "chkKV_MagVar_InvertSign"
        Me.chkKV_MagVar_InvertSign.Text = "KV MagVar InvertSign"
        Me.gpRawVariables.Name = "gpRawVariables"
        Me.gpRawVariables.Text = "RawVariables"
        Me.chkO_CreateRawVariables.Name = "chkO_CreateRawVariables"
        Me.chkO_CreateRawVariables.Text = "O CreateRawVariables"
        Me.btnO_RawVariables_Help.Name = "btnO_RawVariables_Help"
        Me.btnO_RawVariables_Help.Text = "O RawVariables Help"
        Me.btnPV_SetAllDecimals.Name = "btnPV_SetAllDecimals"
        Me.btnPV_SetAllDecimals.Text = "PV SetAllDecimals"
        Me.btnC_AddDerivVar.Name = "btnC_AddDerivVar"
        Me.btnC_AddDerivVar.Text = "C AddDerivVar"
        Me.mnuVarType_Text.Name = "mnuVarType_Text"
        Me.mnuVarType_Text.Text = "VarType Text"
        Me.btnC_AddDiscretizedVar.Name = "btnC_AddDiscretizedVar"
        Me.btnC_AddDiscretizedVar.Text = "C AddDiscretizedVar"
        Me.cboOptions_Orig_TWA.Name = "cboOptions_Orig_TWA"
        Me.cboNameInLogFile_Orig_TWA.Name = "cboNameInLogFile_Orig_TWA"
        Me.cboOptions_Orig_TWS.Name = "cboOptions_Orig_TWS"
        Me.cboNameInLogFile_Orig_TWS.Name = "cboNameInLogFile_Orig_TWS"
        Me.lblKV_Orig_TWS.Name = "lblKV_Orig_TWS"
        Me.lblKV_Orig_TWS.Text = "KV Orig TWS"
        Me.cboOptions_RUDDER.Name = "cboOptions_RUDDER"
        Me.cboNameInLogFile_RUDDER.Name = "cboNameInLogFile_RUDDER"
        Me.lblKV_RUDDER.Name = "lblKV_RUDDER"
        Me.lblKV_RUDDER.Text = "KV RUDDER"
        Me.gpFieldDelimiter.Name = "gpFieldDelimiter"
        Me.gpFieldDelimiter.Text = "FieldDelimiter"
        Me.rdbFieldSeparatorSemiColumn.Name = "rdbFieldSeparatorSemiColumn"
        Me.rdbFieldSeparatorSemiColumn.Text = "FieldSeparatorSemiColumn"
        Me.rdbFieldSeparatorComma.Name = "rdbFieldSeparatorComma"
        Me.rdbFieldSeparatorComma.Text = "FieldSeparatorComma"
        Me.rdbFieldSeparatorTab.Name = "rdbFieldSeparatorTab"
        Me.rdbFieldSeparatorTab.Text = "FieldSeparatorTab"
        Me.btnPV_UnselectAll.Name = "btnPV_UnselectAll"
        Me.btnPV_UnselectAll.Text = "PV UnselectAll"
        Me.btnPV_SelectAll.Name = "btnPV_SelectAll"
        Me.btnPV_SelectAll.Text = "PV SelectAll"
        Me.tlpKnownVariables.Name = "tlpKnownVariables"
        Me.Label29.Name = "Label29"
        Me.Label29.Text = "Label29"
        Me.Label30.Name = "Label30"
        Me.Label30.Text = "Label30"
        Me.Label31.Name = "Label31"
        Me.Label31.Text = "Label31"
        Me.Label32.Name = "Label32"
        Me.Label32.Text = "Label32"
        Me.Label34.Name = "Label34"
        Me.Label34.Text = "Label34"
        Me.lblCalibsOptions.Name = "lblCalibsOptions"
        Me.lblCalibsOptions.Text = "CalibsOptions"
        Me.lblLabelInLogFile0.Name = "lblLabelInLogFile0"
        Me.lblLabelInLogFile0.Text = "LabelInLogFile0"
        Me.lblLabelInLogFile2.Name = "lblLabelInLogFile2"
        Me.lblLabelInLogFile2.Text = "LabelInLogFile2"
        Me.lblCalibsLabelsInLog.Name = "lblCalibsLabelsInLog"
        Me.lblCalibsLabelsInLog.Text = "CalibsLabelsInLog"
        Me.mnuSave.Name = "mnuSave"
        Me.mnuSave.Text = "Save"
        Me.lblNothing.Name = "lblNothing"
        Me.lblNothing.Text = "Nothing"
        Me.tabOptions.Name = "tabOptions"
        Me.tabOptions.Text = "Options"
        Me.btnF_AutodetectFieldDelimiter.Name = "btnF_AutodetectFieldDelimiter"
        Me.btnF_AutodetectFieldDelimiter.Text = "F AutodetectFieldDelimiter"
        Me.btnGetLogFileExctract.Name = "btnGetLogFileExctract"
        Me.btnGetLogFileExctract.Text = "GetLogFileExctract"
        Me.chkAmericanDate.Name = "chkAmericanDate"
        Me.chkAmericanDate.Text = "AmericanDate"
        Me.btnF_HelpDateTime.Name = "btnF_HelpDateTime"
        Me.btnF_HelpDateTime.Text = "F HelpDateTime"
        Me.btnTestOnLog.Name = "btnTestOnLog"
        Me.btnTestOnLog.Text = "TestOnLog"
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Text = "Ok"
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Text = "Cancel"
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Text = "GroupBox1"
        Me.btnO_UpDnToleranceHelp.Name = "btnO_UpDnToleranceHelp"
        Me.btnO_UpDnToleranceHelp.Text = "O UpDnToleranceHelp"
        Me.Label11.Name = "Label11"
        Me.Label11.Text = "Label11"
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Label1"
        Me.numO_DownwindTWATolerance.Name = "numO_DownwindTWATolerance"
        Me.numO_DownwindTWATolerance.Minimum = -100000
        Me.numO_DownwindTWATolerance.Maximum = 100000
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "Label3"
        Me.Label5.Name = "Label5"
        Me.Label5.Text = "Label5"
        Me.numO_UpwindTWATolerance.Name = "numO_UpwindTWATolerance"
        Me.numO_UpwindTWATolerance.Minimum = -100000
        Me.numO_UpwindTWATolerance.Maximum = 100000
        Me.btnC_AddCalcVar.Name = "btnC_AddCalcVar"
        Me.btnC_AddCalcVar.Text = "C AddCalcVar"
        Me.txtTWABin_Default.Name = "txtTWABin_Default"
        Me.btnAutoGenerateBins.Name = "btnAutoGenerateBins"
        Me.btnAutoGenerateBins.Text = "AutoGenerateBins"
        Me.mnuBoatDayConfig.Name = "mnuBoatDayConfig"
        Me.mnuBoatDayConfig.Text = "BoatDayConfig"
        Me.mnuBoatDayConfig_Import.Name = "mnuBoatDayConfig_Import"
        Me.mnuBoatDayConfig_Import.Text = "BoatDayConfig Import"
        Me.cboNameInLogFile_BSPpolXX.Name = "cboNameInLogFile_BSPpolXX"
        Me.cboNameInLogFile_BSP_trgXX.Name = "cboNameInLogFile_BSP_trgXX"
        Me.cboNameInLogFile_VMGXX.Name = "cboNameInLogFile_VMGXX"
        Me.chkDateTimeBravo.Name = "chkDateTimeBravo"
        Me.chkDateTimeBravo.Text = "DateTimeBravo"
        Me.tabVSparsConfig.Name = "tabVSparsConfig"
        Me.tabVSparsConfig.Text = "VSparsConfig"
        Me.gpVSpars.Name = "gpVSpars"
        Me.gpVSpars.Text = "VSpars"
        Me.Label6.Name = "Label6"
        Me.Label6.Text = "Label6"
        Me.Label9.Name = "Label9"
        Me.Label9.Text = "Label9"
        Me.Label7.Name = "Label7"
        Me.Label7.Text = "Label7"
        Me.chkVS_MnStripe1.Name = "chkVS_MnStripe1"
        Me.chkVS_MnStripe1.Text = "VS MnStripe1"
        Me.chkVS_MnStripe6.Name = "chkVS_MnStripe6"
        Me.chkVS_MnStripe6.Text = "VS MnStripe6"
        Me.chkVS_MnStripe5.Name = "chkVS_MnStripe5"
        Me.chkVS_MnStripe5.Text = "VS MnStripe5"
        Me.chkVS_MnStripe4.Name = "chkVS_MnStripe4"
        Me.chkVS_MnStripe4.Text = "VS MnStripe4"
        Me.chkVS_MnStripe3.Name = "chkVS_MnStripe3"
        Me.chkVS_MnStripe3.Text = "VS MnStripe3"
        Me.chkVS_MnStripe2.Name = "chkVS_MnStripe2"
        Me.chkVS_MnStripe2.Text = "VS MnStripe2"
        Me.chkVS_JbStripe6.Name = "chkVS_JbStripe6"
        Me.chkVS_JbStripe6.Text = "VS JbStripe6"
        Me.chkVS_JbStripe5.Name = "chkVS_JbStripe5"
        Me.chkVS_JbStripe5.Text = "VS JbStripe5"
        Me.chkVS_JbStripe4.Name = "chkVS_JbStripe4"
        Me.chkVS_JbStripe4.Text = "VS JbStripe4"
        Me.chkVS_JbStripe3.Name = "chkVS_JbStripe3"
        Me.chkVS_JbStripe3.Text = "VS JbStripe3"
        Me.chkVS_JbStripe2.Name = "chkVS_JbStripe2"
        Me.chkVS_JbStripe2.Text = "VS JbStripe2"
        Me.chkVS_JbStripe1.Name = "chkVS_JbStripe1"
        Me.chkVS_JbStripe1.Text = "VS JbStripe1"
        Me.chkVS_SpStripe6.Name = "chkVS_SpStripe6"
        Me.chkVS_SpStripe6.Text = "VS SpStripe6"
        Me.chkVS_SpStripe5.Name = "chkVS_SpStripe5"
        Me.chkVS_SpStripe5.Text = "VS SpStripe5"
        Me.chkVS_SpStripe4.Name = "chkVS_SpStripe4"
        Me.chkVS_SpStripe4.Text = "VS SpStripe4"
        Me.chkVS_SpStripe3.Name = "chkVS_SpStripe3"
        Me.chkVS_SpStripe3.Text = "VS SpStripe3"
        Me.chkVS_SpStripe2.Name = "chkVS_SpStripe2"
        Me.chkVS_SpStripe2.Text = "VS SpStripe2"
        Me.chkVS_SpStripe1.Name = "chkVS_SpStripe1"
        Me.chkVS_SpStripe1.Text = "VS SpStripe1"
        Me.Label13.Name = "Label13"
        Me.Label13.Text = "Label13"
        Me.Label12.Name = "Label12"
        Me.Label12.Text = "Label12"
        Me.numVsparsAvgFreq.Name = "numVsparsAvgFreq"
        Me.numVsparsAvgFreq.Minimum = -100000
        Me.numVsparsAvgFreq.Maximum = 100000
        Me.btnME_AddNew.Name = "btnME_AddNew"
        Me.btnME_AddNew.Text = "ME AddNew"
        Me.mnuManualEntryVariables.Name = "mnuManualEntryVariables"
        Me.mnuManualEntryVariables.Text = "ManualEntryVariables"
        Me.mnuManualEntryVars_LoadFromAnotherConfigFile.Name = "mnuManualEntryVars_LoadFromAnotherConfigFile"
        Me.mnuManualEntryVars_LoadFromAnotherConfigFile.Text = "ManualEntryVars LoadFromAnotherConfigFile"
        Me.btnVSpars_FilteringScheme.Name = "btnVSpars_FilteringScheme"
        Me.btnVSpars_FilteringScheme.Text = "VSpars FilteringScheme"
        Me.tabMisc.Name = "tabMisc"
        Me.tabMisc.Text = "Misc"
        Me.lblPhaseSubject.Name = "lblPhaseSubject"
        Me.lblPhaseSubject.Text = "PhaseSubject"
        Me.txtPhaseSubject.Name = "txtPhaseSubject"
        Me.mnuImportSails.Name = "mnuImportSails"
        Me.mnuImportSails.Text = "ImportSails"
        Me.Label18.Name = "Label18"
        Me.Label18.Text = "Label18"
        Me.numBoatLength.Name = "numBoatLength"
        Me.numBoatLength.Minimum = -100000
        Me.numBoatLength.Maximum = 100000
        Me.cboOptions_HEEL.Name = "cboOptions_HEEL"
        Me.lblKV_FORESTAY.Name = "lblKV_FORESTAY"
        Me.lblKV_FORESTAY.Text = "KV FORESTAY"
        Me.lblKV_TRIM.Name = "lblKV_TRIM"
        Me.lblKV_TRIM.Text = "KV TRIM"
        Me.cboOptions_FORESTAY.Name = "cboOptions_FORESTAY"
        Me.cboOptions_TRIM.Name = "cboOptions_TRIM"
        Me.cboNameInLogFile_FORESTAY.Name = "cboNameInLogFile_FORESTAY"
        Me.cboNameInLogFile_TRIM.Name = "cboNameInLogFile_TRIM"
        Me.Label26.Name = "Label26"
        Me.Label26.Text = "Label26"
        Me.Label27.Name = "Label27"
        Me.Label27.Text = "Label27"
        Me.cboOptions_CUR_DIR.Name = "cboOptions_CUR_DIR"
        Me.cboNameInLogFile_CUR_DIR.Name = "cboNameInLogFile_CUR_DIR"
        Me.cboOptions_CUR_RATE.Name = "cboOptions_CUR_RATE"
        Me.cboNameInLogFile_CUR_RATE.Name = "cboNameInLogFile_CUR_RATE"
        Me.Label28.Name = "Label28"
        Me.Label28.Text = "Label28"
        Me.Label33.Name = "Label33"
        Me.Label33.Text = "Label33"
        Me.lblBoatDayConfigProp6.Name = "lblBoatDayConfigProp6"
        Me.lblBoatDayConfigProp6.Text = "BoatDayConfigProp6"
        Me.lblBoatDayConfigProp5.Name = "lblBoatDayConfigProp5"
        Me.lblBoatDayConfigProp5.Text = "BoatDayConfigProp5"
        Me.lblBoatDayConfigProp4.Name = "lblBoatDayConfigProp4"
        Me.lblBoatDayConfigProp4.Text = "BoatDayConfigProp4"
        Me.lblBoatDayConfigProp3.Name = "lblBoatDayConfigProp3"
        Me.lblBoatDayConfigProp3.Text = "BoatDayConfigProp3"
        Me.lblBoatDayConfigProp2.Name = "lblBoatDayConfigProp2"
        Me.lblBoatDayConfigProp2.Text = "BoatDayConfigProp2"
        Me.lblBoatDayConfigProp1.Name = "lblBoatDayConfigProp1"
        Me.lblBoatDayConfigProp1.Text = "BoatDayConfigProp1"
        Me.lblBoatDayConfigProp0.Name = "lblBoatDayConfigProp0"
        Me.lblBoatDayConfigProp0.Text = "BoatDayConfigProp0"
        Me.lsbBoatDayConfigProp6.Name = "lsbBoatDayConfigProp6"
        Me.lsbBoatDayConfigProp5.Name = "lsbBoatDayConfigProp5"
        Me.lsbBoatDayConfigProp4.Name = "lsbBoatDayConfigProp4"
        Me.lsbBoatDayConfigProp3.Name = "lsbBoatDayConfigProp3"
        Me.lsbBoatDayConfigProp2.Name = "lsbBoatDayConfigProp2"
        Me.lsbBoatDayConfigProp1.Name = "lsbBoatDayConfigProp1"
        Me.lsbBoatDayConfigProp0.Name = "lsbBoatDayConfigProp0"
        Me.lblBoatDayConfigProp7.Name = "lblBoatDayConfigProp7"
        Me.lblBoatDayConfigProp7.Text = "BoatDayConfigProp7"
        Me.lsbBoatDayConfigProp7.Name = "lsbBoatDayConfigProp7"
        Me.btnBoatDayConfig_AddProp.Name = "btnBoatDayConfig_AddProp"
        Me.btnBoatDayConfig_AddProp.Text = "BoatDayConfig AddProp"
        Me.btnBoatDayConfig_DelProp.Name = "btnBoatDayConfig_DelProp"
        Me.btnBoatDayConfig_DelProp.Text = "BoatDayConfig DelProp"
        Me.lsbNothing.Name = "lsbNothing"
        Me.Label8.Name = "Label8"
        Me.Label8.Text = "Label8"
        Me.btnBoatDayConfig_EditField7.Name = "btnBoatDayConfig_EditField7"
        Me.btnBoatDayConfig_EditField7.Text = "BoatDayConfig EditField7"
        Me.btnBoatDayConfig_EditField6.Name = "btnBoatDayConfig_EditField6"
        Me.btnBoatDayConfig_EditField6.Text = "BoatDayConfig EditField6"
        Me.btnBoatDayConfig_EditField5.Name = "btnBoatDayConfig_EditField5"
        Me.btnBoatDayConfig_EditField5.Text = "BoatDayConfig EditField5"
        Me.btnBoatDayConfig_EditField4.Name = "btnBoatDayConfig_EditField4"
        Me.btnBoatDayConfig_EditField4.Text = "BoatDayConfig EditField4"
        Me.btnBoatDayConfig_EditField3.Name = "btnBoatDayConfig_EditField3"
        Me.btnBoatDayConfig_EditField3.Text = "BoatDayConfig EditField3"
        Me.btnBoatDayConfig_EditField2.Name = "btnBoatDayConfig_EditField2"
        Me.btnBoatDayConfig_EditField2.Text = "BoatDayConfig EditField2"
        Me.btnBoatDayConfig_EditField1.Name = "btnBoatDayConfig_EditField1"
        Me.btnBoatDayConfig_EditField1.Text = "BoatDayConfig EditField1"
        Me.btnBoatDayConfig_EditField0.Name = "btnBoatDayConfig_EditField0"
        Me.btnBoatDayConfig_EditField0.Text = "BoatDayConfig EditField0"
        Me.btnNothing.Name = "btnNothing"
        Me.btnNothing.Text = "Nothing"
        Me.tabDataFilter.Name = "tabDataFilter"
        Me.tabDataFilter.Text = "DataFilter"
        Me.btnDF_Refresh.Name = "btnDF_Refresh"
        Me.btnDF_Refresh.Text = "DF Refresh"
        Me.cboDF_Action_9.Name = "cboDF_Action_9"
        Me.Label70.Name = "Label70"
        Me.Label70.Text = "Label70"
        Me.numDF_Max_9.Name = "numDF_Max_9"
        Me.numDF_Max_9.Minimum = -100000
        Me.numDF_Max_9.Maximum = 100000
        Me.Label71.Name = "Label71"
        Me.Label71.Text = "Label71"
        Me.numDF_Min_9.Name = "numDF_Min_9"
        Me.numDF_Min_9.Minimum = -100000
        Me.numDF_Min_9.Maximum = 100000
        Me.Label72.Name = "Label72"
        Me.Label72.Text = "Label72"
        Me.cboDF_var_9.Name = "cboDF_var_9"
        Me.Label73.Name = "Label73"
        Me.Label73.Text = "Label73"
        Me.cboDF_Action_8.Name = "cboDF_Action_8"
        Me.Label58.Name = "Label58"
        Me.Label58.Text = "Label58"
        Me.numDF_Max_8.Name = "numDF_Max_8"
        Me.numDF_Max_8.Minimum = -100000
        Me.numDF_Max_8.Maximum = 100000
        Me.Label59.Name = "Label59"
        Me.Label59.Text = "Label59"
        Me.numDF_Min_8.Name = "numDF_Min_8"
        Me.numDF_Min_8.Minimum = -100000
        Me.numDF_Min_8.Maximum = 100000
        Me.Label60.Name = "Label60"
        Me.Label60.Text = "Label60"
        Me.cboDF_var_8.Name = "cboDF_var_8"
        Me.Label61.Name = "Label61"
        Me.Label61.Text = "Label61"
        Me.cboDF_Action_7.Name = "cboDF_Action_7"
        Me.Label62.Name = "Label62"
        Me.Label62.Text = "Label62"
        Me.numDF_Max_7.Name = "numDF_Max_7"
        Me.numDF_Max_7.Minimum = -100000
        Me.numDF_Max_7.Maximum = 100000
        Me.Label63.Name = "Label63"
        Me.Label63.Text = "Label63"
        Me.numDF_Min_7.Name = "numDF_Min_7"
        Me.numDF_Min_7.Minimum = -100000
        Me.numDF_Min_7.Maximum = 100000
        Me.Label64.Name = "Label64"
        Me.Label64.Text = "Label64"
        Me.cboDF_var_7.Name = "cboDF_var_7"
        Me.Label65.Name = "Label65"
        Me.Label65.Text = "Label65"
        Me.cboDF_Action_6.Name = "cboDF_Action_6"
        Me.Label66.Name = "Label66"
        Me.Label66.Text = "Label66"
        Me.numDF_Max_6.Name = "numDF_Max_6"
        Me.numDF_Max_6.Minimum = -100000
        Me.numDF_Max_6.Maximum = 100000
        Me.Label67.Name = "Label67"
        Me.Label67.Text = "Label67"
        Me.numDF_Min_6.Name = "numDF_Min_6"
        Me.numDF_Min_6.Minimum = -100000
        Me.numDF_Min_6.Maximum = 100000
        Me.Label68.Name = "Label68"
        Me.Label68.Text = "Label68"
        Me.cboDF_var_6.Name = "cboDF_var_6"
        Me.Label69.Name = "Label69"
        Me.Label69.Text = "Label69"
        Me.cboDF_Action_5.Name = "cboDF_Action_5"
        Me.Label46.Name = "Label46"
        Me.Label46.Text = "Label46"
        Me.numDF_Max_5.Name = "numDF_Max_5"
        Me.numDF_Max_5.Minimum = -100000
        Me.numDF_Max_5.Maximum = 100000
        Me.Label47.Name = "Label47"
        Me.Label47.Text = "Label47"
        Me.numDF_Min_5.Name = "numDF_Min_5"
        Me.numDF_Min_5.Minimum = -100000
        Me.numDF_Min_5.Maximum = 100000
        Me.Label48.Name = "Label48"
        Me.Label48.Text = "Label48"
        Me.cboDF_var_5.Name = "cboDF_var_5"
        Me.Label49.Name = "Label49"
        Me.Label49.Text = "Label49"
        Me.cboDF_Action_4.Name = "cboDF_Action_4"
        Me.Label50.Name = "Label50"
        Me.Label50.Text = "Label50"
        Me.numDF_Max_4.Name = "numDF_Max_4"
        Me.numDF_Max_4.Minimum = -100000
        Me.numDF_Max_4.Maximum = 100000
        Me.Label51.Name = "Label51"
        Me.Label51.Text = "Label51"
        Me.numDF_Min_4.Name = "numDF_Min_4"
        Me.numDF_Min_4.Minimum = -100000
        Me.numDF_Min_4.Maximum = 100000
        Me.Label52.Name = "Label52"
        Me.Label52.Text = "Label52"
        Me.cboDF_var_4.Name = "cboDF_var_4"
        Me.Label53.Name = "Label53"
        Me.Label53.Text = "Label53"
        Me.cboDF_Action_3.Name = "cboDF_Action_3"
        Me.Label54.Name = "Label54"
        Me.Label54.Text = "Label54"
        Me.numDF_Max_3.Name = "numDF_Max_3"
        Me.numDF_Max_3.Minimum = -100000
        Me.numDF_Max_3.Maximum = 100000
        Me.Label55.Name = "Label55"
        Me.Label55.Text = "Label55"
        Me.numDF_Min_3.Name = "numDF_Min_3"
        Me.numDF_Min_3.Minimum = -100000
        Me.numDF_Min_3.Maximum = 100000
        Me.Label56.Name = "Label56"
        Me.Label56.Text = "Label56"
        Me.cboDF_var_3.Name = "cboDF_var_3"
        Me.Label57.Name = "Label57"
        Me.Label57.Text = "Label57"
        Me.cboDF_Action_2.Name = "cboDF_Action_2"
        Me.Label42.Name = "Label42"
        Me.Label42.Text = "Label42"
        Me.numDF_Max_2.Name = "numDF_Max_2"
        Me.numDF_Max_2.Minimum = -100000
        Me.numDF_Max_2.Maximum = 100000
        Me.Label43.Name = "Label43"
        Me.Label43.Text = "Label43"
        Me.numDF_Min_2.Name = "numDF_Min_2"
        Me.numDF_Min_2.Minimum = -100000
        Me.numDF_Min_2.Maximum = 100000
        Me.Label44.Name = "Label44"
        Me.Label44.Text = "Label44"
        Me.cboDF_var_2.Name = "cboDF_var_2"
        Me.Label45.Name = "Label45"
        Me.Label45.Text = "Label45"
        Me.cboDF_Action_1.Name = "cboDF_Action_1"
        Me.Label38.Name = "Label38"
        Me.Label38.Text = "Label38"
        Me.numDF_Max_1.Name = "numDF_Max_1"
        Me.numDF_Max_1.Minimum = -100000
        Me.numDF_Max_1.Maximum = 100000
        Me.Label39.Name = "Label39"
        Me.Label39.Text = "Label39"
        Me.numDF_Min_1.Name = "numDF_Min_1"
        Me.numDF_Min_1.Minimum = -100000
        Me.numDF_Min_1.Maximum = 100000
        Me.Label40.Name = "Label40"
        Me.Label40.Text = "Label40"
        Me.cboDF_var_1.Name = "cboDF_var_1"
        Me.Label41.Name = "Label41"
        Me.Label41.Text = "Label41"
        Me.cboDF_Action_0.Name = "cboDF_Action_0"
        Me.Label37.Name = "Label37"
        Me.Label37.Text = "Label37"
        Me.numDF_Max_0.Name = "numDF_Max_0"
        Me.numDF_Max_0.Minimum = -100000
        Me.numDF_Max_0.Maximum = 100000
        Me.Label36.Name = "Label36"
        Me.Label36.Text = "Label36"
        Me.numDF_Min_0.Name = "numDF_Min_0"
        Me.numDF_Min_0.Minimum = -100000
        Me.numDF_Min_0.Maximum = 100000
        Me.Label35.Name = "Label35"
        Me.Label35.Text = "Label35"
        Me.cboDF_var_0.Name = "cboDF_var_0"
        Me.Label24.Name = "Label24"
        Me.Label24.Text = "Label24"
        Me.numDF_Nothing.Name = "numDF_Nothing"
        Me.numDF_Nothing.Minimum = -100000
        Me.numDF_Nothing.Maximum = 100000
        Me.cboDF_Nothing.Name = "cboDF_Nothing"
        Me.Label74.Name = "Label74"
        Me.Label74.Text = "Label74"
        Me.btnC_AddAvgVar.Name = "btnC_AddAvgVar"
        Me.btnC_AddAvgVar.Text = "C AddAvgVar"
        Me.ExportToTextFileToolStripMenuItem.Name = "ExportToTextFileToolStripMenuItem"
        Me.ExportToTextFileToolStripMenuItem.Text = "ExportToTextFileToolStripMenuItem"
        Me.mnuExportAllVarsToTextFile.Name = "mnuExportAllVarsToTextFile"
        Me.mnuExportAllVarsToTextFile.Text = "ExportAllVarsToTextFile"
        Me.lblProgressBar.Name = "lblProgressBar"
        Me.lblProgressBar.Text = "ProgressBar"
        Me.prbProgressBar.Name = "prbProgressBar"
        Me.btnBreak.Name = "btnBreak"
        Me.btnBreak.Text = "Break"
        Me.btnC_AddCrossoverVar.Name = "btnC_AddCrossoverVar"
        Me.btnC_AddCrossoverVar.Text = "C AddCrossoverVar"
        Me.mnuLoadCrossoverChartFile.Name = "mnuLoadCrossoverChartFile"
        Me.mnuLoadCrossoverChartFile.Text = "LoadCrossoverChartFile"
        Me.btnLoadBinsFromConfigFile.Name = "btnLoadBinsFromConfigFile"
        Me.btnLoadBinsFromConfigFile.Text = "LoadBinsFromConfigFile"
        Me.pnlOptions_RUDDER.Name = "pnlOptions_RUDDER"
        Me.chkKV_RUDDER_SignTack.Name = "chkKV_RUDDER_SignTack"
        Me.chkKV_RUDDER_SignTack.Text = "KV RUDDER SignTack"
        Me.chkKV_RUDDER_InvertSign.Name = "chkKV_RUDDER_InvertSign"
        Me.chkKV_RUDDER_InvertSign.Text = "KV RUDDER InvertSign"
        Me.pnlOptions_HEEL.Name = "pnlOptions_HEEL"
        Me.chkKV_HEEL_InvertSign.Name = "chkKV_HEEL_InvertSign"
        Me.chkKV_HEEL_InvertSign.Text = "KV HEEL InvertSign"
        Me.chkKV_TRIM_InvertSign.Name = "chkKV_TRIM_InvertSign"
        Me.chkKV_TRIM_InvertSign.Text = "KV TRIM InvertSign"
        Me.Label75.Name = "Label75"
        Me.Label75.Text = "Label75"
        Me.numVS_MnStripe6.Name = "numVS_MnStripe6"
        Me.numVS_MnStripe6.Minimum = -100000
        Me.numVS_MnStripe6.Maximum = 100000
        Me.numVS_MnStripe4.Name = "numVS_MnStripe4"
        Me.numVS_MnStripe4.Minimum = -100000
        Me.numVS_MnStripe4.Maximum = 100000
        Me.numVS_MnStripe2.Name = "numVS_MnStripe2"
        Me.numVS_MnStripe2.Minimum = -100000
        Me.numVS_MnStripe2.Maximum = 100000
        Me.numVS_MnStripe5.Name = "numVS_MnStripe5"
        Me.numVS_MnStripe5.Minimum = -100000
        Me.numVS_MnStripe5.Maximum = 100000
        Me.numVS_MnStripe3.Name = "numVS_MnStripe3"
        Me.numVS_MnStripe3.Minimum = -100000
        Me.numVS_MnStripe3.Maximum = 100000
        Me.numVS_MnStripe1.Name = "numVS_MnStripe1"
        Me.numVS_MnStripe1.Minimum = -100000
        Me.numVS_MnStripe1.Maximum = 100000
        Me.numVS_SpStripe6.Name = "numVS_SpStripe6"
        Me.numVS_SpStripe6.Minimum = -100000
        Me.numVS_SpStripe6.Maximum = 100000
        Me.numVS_JbStripe6.Name = "numVS_JbStripe6"
        Me.numVS_JbStripe6.Minimum = -100000
        Me.numVS_JbStripe6.Maximum = 100000
        Me.numVS_SpStripe4.Name = "numVS_SpStripe4"
        Me.numVS_SpStripe4.Minimum = -100000
        Me.numVS_SpStripe4.Maximum = 100000
        Me.numVS_JbStripe4.Name = "numVS_JbStripe4"
        Me.numVS_JbStripe4.Minimum = -100000
        Me.numVS_JbStripe4.Maximum = 100000
        Me.numVS_SpStripe2.Name = "numVS_SpStripe2"
        Me.numVS_SpStripe2.Minimum = -100000
        Me.numVS_SpStripe2.Maximum = 100000
        Me.numVS_JbStripe2.Name = "numVS_JbStripe2"
        Me.numVS_JbStripe2.Minimum = -100000
        Me.numVS_JbStripe2.Maximum = 100000
        Me.numVS_SpStripe5.Name = "numVS_SpStripe5"
        Me.numVS_SpStripe5.Minimum = -100000
        Me.numVS_SpStripe5.Maximum = 100000
        Me.numVS_JbStripe5.Name = "numVS_JbStripe5"
        Me.numVS_JbStripe5.Minimum = -100000
        Me.numVS_JbStripe5.Maximum = 100000
        Me.numVS_SpStripe3.Name = "numVS_SpStripe3"
        Me.numVS_SpStripe3.Minimum = -100000
        Me.numVS_SpStripe3.Maximum = 100000
        Me.numVS_JbStripe3.Name = "numVS_JbStripe3"
        Me.numVS_JbStripe3.Minimum = -100000
        Me.numVS_JbStripe3.Maximum = 100000
        Me.numVS_SpStripe1.Name = "numVS_SpStripe1"
        Me.numVS_SpStripe1.Minimum = -100000
        Me.numVS_SpStripe1.Maximum = 100000
        Me.Label77.Name = "Label77"
        Me.Label77.Text = "Label77"
        Me.numVS_JbStripe1.Name = "numVS_JbStripe1"
        Me.numVS_JbStripe1.Minimum = -100000
        Me.numVS_JbStripe1.Maximum = 100000
        Me.Label76.Name = "Label76"
        Me.Label76.Text = "Label76"
        Me.Label78.Name = "Label78"
        Me.Label78.Text = "Label78"
        Me.Label79.Name = "Label79"
        Me.Label79.Text = "Label79"
        Me.Label80.Name = "Label80"
        Me.Label80.Text = "Label80"
        Me.Label81.Name = "Label81"
        Me.Label81.Text = "Label81"
        Me.chkKV_Countdown.Name = "chkKV_Countdown"
        Me.chkKV_Countdown.Text = "KV Countdown"
        Me.cboKV_CountdownLabel1.Name = "cboKV_CountdownLabel1"
        Me.cboKV_CountdownLabel2.Name = "cboKV_CountdownLabel2"
        Me.chkKV_AWA_InvertSign.Name = "chkKV_AWA_InvertSign"
        Me.chkKV_AWA_InvertSign.Text = "KV AWA InvertSign"
        Me.chkKV_AWA_SignTack.Name = "chkKV_AWA_SignTack"
        Me.chkKV_AWA_SignTack.Text = "KV AWA SignTack"
        Me.chkKV_HEEL_SignTack.Name = "chkKV_HEEL_SignTack"
        Me.chkKV_HEEL_SignTack.Text = "KV HEEL SignTack"
        Me.pnlOptions_AWA.Name = "pnlOptions_AWA"
        Me.chkKV_CountdownExpeditionFormat.Name = "chkKV_CountdownExpeditionFormat"
        Me.chkKV_CountdownExpeditionFormat.Text = "KV CountdownExpeditionFormat"
        Me.ctxOtherVariables_Decimals.Name = "ctxOtherVariables_Decimals"
        Me.mnuVarDecimals_0.Name = "mnuVarDecimals_0"
        Me.mnuVarDecimals_0.Text = "VarDecimals 0"
        Me.mnuVarDecimals_1.Name = "mnuVarDecimals_1"
        Me.mnuVarDecimals_1.Text = "VarDecimals 1"
        Me.mnuVarDecimals_2.Name = "mnuVarDecimals_2"
        Me.mnuVarDecimals_2.Text = "VarDecimals 2"
        Me.mnuVarDecimals_3.Name = "mnuVarDecimals_3"
        Me.mnuVarDecimals_3.Text = "VarDecimals 3"
        Me.mnuVarDecimals_4.Name = "mnuVarDecimals_4"
        Me.mnuVarDecimals_4.Text = "VarDecimals 4"
        Me.mnuVarDecimals_5.Name = "mnuVarDecimals_5"
        Me.mnuVarDecimals_5.Text = "VarDecimals 5"
        Me.mnuVarDecimals_6.Name = "mnuVarDecimals_6"
        Me.mnuVarDecimals_6.Text = "VarDecimals 6"
        Me.mnuVarDecimals_7.Name = "mnuVarDecimals_7"
        Me.mnuVarDecimals_7.Text = "VarDecimals 7"
        Me.mnuVarDecimals_8.Name = "mnuVarDecimals_8"
        Me.mnuVarDecimals_8.Text = "VarDecimals 8"
        Me.ctxOtherVariables_Type.Name = "ctxOtherVariables_Type"
        Me.mnuVarType_Scalar.Name = "mnuVarType_Scalar"
        Me.mnuVarType_Scalar.Text = "VarType Scalar"
        Me.mnuVarType_Angle360.Name = "mnuVarType_Angle360"
        Me.mnuVarType_Angle360.Text = "VarType Angle360"
        Me.mnuVarType_Angle180.Name = "mnuVarType_Angle180"
        Me.mnuVarType_Angle180.Text = "VarType Angle180"
        Me.dgOtherVars.Name = "dgOtherVars"
        Me.ctxOtherVariables_Units.Name = "ctxOtherVariables_Units"
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Text = "ToolStripMenuItem1"
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Text = "ToolStripMenuItem2"
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Text = "ToolStripMenuItem3"
        Me.ctxOtherVariables_ViewDataDistrib.Name = "ctxOtherVariables_ViewDataDistrib"
        Me.mnuViewDataDistribution.Name = "mnuViewDataDistribution"
        Me.mnuViewDataDistribution.Text = "ViewDataDistribution"
        Me.mnuLogVariables.Name = "mnuLogVariables"
        Me.mnuLogVariables.Text = "LogVariables"
        Me.mnuViewDataHistogram.Name = "mnuViewDataHistogram"
        Me.mnuViewDataHistogram.Text = "ViewDataHistogram"
        Me.mnuVarDecimals_m3.Name = "mnuVarDecimals_m3"
        Me.mnuVarDecimals_m3.Text = "VarDecimals m3"
        Me.mnuVarDecimals_m2.Name = "mnuVarDecimals_m2"
        Me.mnuVarDecimals_m2.Text = "VarDecimals m2"
        Me.mnuVarDecimals_m1.Name = "mnuVarDecimals_m1"
        Me.mnuVarDecimals_m1.Text = "VarDecimals m1"
        Me.cboOptions_CSE.Name = "cboOptions_CSE"
        Me.cboNameInLogFile_CSE.Name = "cboNameInLogFile_CSE"
        Me.lblKV_CSE.Name = "lblKV_CSE"
        Me.lblKV_CSE.Text = "KV CSE"
        Me.btnC_AddTableVar.Name = "btnC_AddTableVar"
        Me.btnC_AddTableVar.Text = "C AddTableVar"
        Me.txtTableVarDir.Name = "txtTableVarDir"
        Me.txtTechnicalProblemType.Name = "txtTechnicalProblemType"
        Me.lblTechnicalProblemType.Name = "lblTechnicalProblemType"
        Me.lblTechnicalProblemType.Text = "TechnicalProblemType"
        Me.lblKV_Other.Name = "lblKV_Other"
        Me.lblKV_Other.Text = "KV Other"
        Me.chkKV_VMC.Name = "chkKV_VMC"
        Me.chkKV_VMC.Text = "KV VMC"
        Me.cboOptions_BSP_trgXX.Name = "cboOptions_BSP_trgXX"
        Me.cboOptions_BSP_trg.Name = "cboOptions_BSP_trg"
        Me.cboOptions_VMGXX.Name = "cboOptions_VMGXX"
        Me.cboOptions_VMG_trg.Name = "cboOptions_VMG_trg"
        Me.cboOptions_VMG.Name = "cboOptions_VMG"
        Me.cboOptions_BSPpolXX.Name = "cboOptions_BSPpolXX"
        Me.cboOptions_BSPpol.Name = "cboOptions_BSPpol"
        Me.cboNameInLogFile_COG.Name = "cboNameInLogFile_COG"
        Me.cboNameInLogFile_SOG.Name = "cboNameInLogFile_SOG"
        Me.cboNameInLogFile_AWS.Name = "cboNameInLogFile_AWS"
        Me.cboNameInLogFile_AWA.Name = "cboNameInLogFile_AWA"
        Me.cboNameInLogFile_BSP_trg.Name = "cboNameInLogFile_BSP_trg"
        Me.cboNameInLogFile_TWA_trg.Name = "cboNameInLogFile_TWA_trg"
        Me.cboNameInLogFile_VMG_trg.Name = "cboNameInLogFile_VMG_trg"
        Me.cboNameInLogFile_TWS.Name = "cboNameInLogFile_TWS"
        Me.lblKV_TWS.Name = "lblKV_TWS"
        Me.lblKV_TWS.Text = "KV TWS"
        Me.cboOptions_HDG.Name = "cboOptions_HDG"
        Me.cboNameInLogFile_HDG.Name = "cboNameInLogFile_HDG"
        Me.lblKV_HDG.Name = "lblKV_HDG"
        Me.lblKV_HDG.Text = "KV HDG"
        Me.cboOptions_MagVar.Name = "cboOptions_MagVar"
        Me.cboNameInLogFile_MagVar.Name = "cboNameInLogFile_MagVar"
        Me.lblKV_MagVar.Name = "lblKV_MagVar"
        Me.lblKV_MagVar.Text = "KV MagVar"
        Me.cboNothing.Name = "cboNothing"
        Me.Label4.Name = "Label4"
        Me.Label4.Text = "Label4"
        Me.cboOptions_MHU_OFF.Name = "cboOptions_MHU_OFF"
        Me.cboNameInLogFile_MHU_OFF.Name = "cboNameInLogFile_MHU_OFF"
        Me.lblKV_MHU_OFF.Name = "lblKV_MHU_OFF"
        Me.lblKV_MHU_OFF.Text = "KV MHU OFF"
        Me.gpWindBins.Name = "gpWindBins"
        Me.gpWindBins.Text = "WindBins"
        Me.Label19.Name = "Label19"
        Me.Label19.Text = "Label19"
        Me.btnO_DefaultBins.Name = "btnO_DefaultBins"
        Me.btnO_DefaultBins.Text = "O DefaultBins"
        Me.txtTWABin.Name = "txtTWABin"
        Me.tabSails.Name = "tabSails"
        Me.tabSails.Text = "Sails"
        Me.dgSailInventory.Name = "dgSailInventory"
        Me.dgSailInventory.AllowUserToAddRows = False
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Label2"
        Me.btnAddSail.Name = "btnAddSail"
        Me.btnAddSail.Text = "AddSail"
        Me.btnClearSails.Name = "btnClearSails"
        Me.btnClearSails.Text = "ClearSails"
        Me.tabBoatDayConfig.Name = "tabBoatDayConfig"
        Me.tabBoatDayConfig.Text = "BoatDayConfig"
        Me.mnuImportExpeditionAllSails.Name = "mnuImportExpeditionAllSails"
        Me.mnuImportExpeditionAllSails.Text = "ImportExpeditionAllSails"
        Me.gpDateTime.Name = "gpDateTime"
        Me.gpDateTime.Text = "DateTime"
        Me.rdbDateTime.Name = "rdbDateTime"
        Me.rdbDateTime.Text = "DateTime"
        Me.cboNameInLogFile_DATETIME.Name = "cboNameInLogFile_DATETIME"
        Me.rdbDateAndTime.Name = "rdbDateAndTime"
        Me.rdbDateAndTime.Text = "DateAndTime"
        Me.gpGPS.Name = "gpGPS"
        Me.gpGPS.Text = "GPS"
        Me.rdbLatLon.Name = "rdbLatLon"
        Me.rdbLatLon.Text = "LatLon"
        Me.rdbGPS.Name = "rdbGPS"
        Me.rdbGPS.Text = "GPS"
        Me.Label14.Name = "Label14"
        Me.Label14.Text = "Label14"
        Me.Label16.Name = "Label16"
        Me.Label16.Text = "Label16"
        Me.cboNameInLogFile_GPSLON.Name = "cboNameInLogFile_GPSLON"
        Me.cboNameInLogFile_GPSLAT.Name = "cboNameInLogFile_GPSLAT"
        Me.Label10.Name = "Label10"
        Me.Label10.Text = "Label10"
        Me.mnuImportSailsFromXMLFile.Name = "mnuImportSailsFromXMLFile"
        Me.mnuImportSailsFromXMLFile.Text = "ImportSailsFromXMLFile"
        Me.mnuSails.Name = "mnuSails"
        Me.mnuSails.Text = "Sails"
        Me.chkDateTimeExpedition.Name = "chkDateTimeExpedition"
        Me.chkDateTimeExpedition.Text = "DateTimeExpedition"
        Me.tabManualEntryVars.Name = "tabManualEntryVars"
        Me.tabManualEntryVars.Text = "ManualEntryVars"
        Me.lblKV_Orig_TWA.Name = "lblKV_Orig_TWA"
        Me.lblKV_Orig_TWA.Text = "KV Orig TWA"
        Me.lblCalibVars.Name = "lblCalibVars"
        Me.lblCalibVars.Text = "CalibVars"
        Me.mnuVarDecimals_0.Text = "0"
        Me.mnuVarDecimals_1.Text = "1"
        Me.mnuVarDecimals_2.Text = "2"
        Me.mnuVarDecimals_3.Text = "3"
        Me.mnuVarDecimals_4.Text = "4"
        Me.mnuVarDecimals_5.Text = "5"
        Me.mnuVarDecimals_6.Text = "6"
        Me.mnuVarDecimals_7.Text = "7"
        Me.mnuVarDecimals_8.Text = "8"
        Me.mnuVarDecimals_m1.Text = "-1"
        Me.mnuVarDecimals_m2.Text = "-2"
        Me.mnuVarDecimals_m3.Text = "-3"
        Me.tabFileFormat.AutoScroll = True
        Me.tabKnownVariables.AutoScroll = True
        Me.tabPerfVars.AutoScroll = True
        Me.tabCalculatedVars.AutoScroll = True
        Me.tabManualEntryVars.AutoScroll = True
        Me.tabSails.AutoScroll = True
        Me.tabBoatDayConfig.AutoScroll = True
        Me.tabVSparsConfig.AutoScroll = True
        Me.tabOptions.AutoScroll = True
        Me.tabMisc.AutoScroll = True
        Me.tabDataFilter.AutoScroll = True
        Me.rdbFieldSeparatorComma.Location = New Point(8, 20)
        Me.rdbFieldSeparatorComma.Size = New Size(170, 22)
        Me.rdbFieldSeparatorSemiColumn.Location = New Point(184, 20)
        Me.rdbFieldSeparatorSemiColumn.Size = New Size(170, 22)
        Me.rdbFieldSeparatorTab.Location = New Point(360, 20)
        Me.rdbFieldSeparatorTab.Size = New Size(170, 22)
        Me.btnF_AutodetectFieldDelimiter.Location = New Point(536, 20)
        Me.btnF_AutodetectFieldDelimiter.Size = New Size(130, 25)
        Me.gpFieldDelimiter.Location = New Point(8, 8)
        Me.gpFieldDelimiter.Size = New Size(680, 57)
        Me.rdbDateTime.Location = New Point(8, 20)
        Me.rdbDateTime.Size = New Size(170, 22)
        Me.cboNameInLogFile_DATETIME.Location = New Point(184, 20)
        Me.cboNameInLogFile_DATETIME.Size = New Size(160, 21)
        Me.rdbDateAndTime.Location = New Point(8, 48)
        Me.rdbDateAndTime.Size = New Size(170, 22)
        Me.lblDate.Location = New Point(8, 76)
        Me.lblDate.Size = New Size(140, 20)
        Me.cboNameInLogFile_DATE.Location = New Point(154, 76)
        Me.cboNameInLogFile_DATE.Size = New Size(160, 21)
        Me.lblTime.Location = New Point(8, 103)
        Me.lblTime.Size = New Size(140, 20)
        Me.cboNameInLogFile_TIME.Location = New Point(154, 103)
        Me.cboNameInLogFile_TIME.Size = New Size(160, 21)
        Me.chkDateTimeExpedition.Location = New Point(8, 130)
        Me.chkDateTimeExpedition.Size = New Size(170, 22)
        Me.chkDateTimeBravo.Location = New Point(184, 130)
        Me.chkDateTimeBravo.Size = New Size(170, 22)
        Me.chkAmericanDate.Location = New Point(360, 130)
        Me.chkAmericanDate.Size = New Size(170, 22)
        Me.btnF_HelpDateTime.Location = New Point(536, 130)
        Me.btnF_HelpDateTime.Size = New Size(130, 25)
        Me.gpDateTime.Location = New Point(8, 71)
        Me.gpDateTime.Size = New Size(680, 167)
        Me.rdbGPS.Location = New Point(8, 20)
        Me.rdbGPS.Size = New Size(170, 22)
        Me.cboNameInLogFile_GPSPOS.Location = New Point(184, 20)
        Me.cboNameInLogFile_GPSPOS.Size = New Size(160, 21)
        Me.cboOptions_GPS.Location = New Point(350, 20)
        Me.cboOptions_GPS.Size = New Size(160, 21)
        Me.rdbLatLon.Location = New Point(8, 48)
        Me.rdbLatLon.Size = New Size(170, 22)
        Me.Label14.Location = New Point(8, 76)
        Me.Label14.Size = New Size(140, 20)
        Me.cboNameInLogFile_GPSLAT.Location = New Point(154, 76)
        Me.cboNameInLogFile_GPSLAT.Size = New Size(160, 21)
        Me.Label16.Location = New Point(8, 103)
        Me.Label16.Size = New Size(140, 20)
        Me.cboNameInLogFile_GPSLON.Location = New Point(154, 103)
        Me.cboNameInLogFile_GPSLON.Size = New Size(160, 21)
        Me.gpGPS.Location = New Point(8, 244)
        Me.gpGPS.Size = New Size(524, 136)
        Me.Label14.Text = "GPS LAT"
        Me.Label16.Text = "GPS LON"
        Me.tlpKnownVariables.Dock = DockStyle.Fill
        Me.tlpKnownVariables.AutoScroll = True
        Me.tlpKnownVariables.ColumnCount = 4
        Me.lblKV_LabelInLogFilePerfVars.Size = New Size(140, 20)
        Me.lblKV_TWA.Size = New Size(140, 20)
        Me.cboNameInLogFile_TWA.Size = New Size(160, 21)
        Me.lblKV_TWD.Size = New Size(140, 20)
        Me.cboNameInLogFile_TWD.Size = New Size(160, 21)
        Me.cboTrueMag_TWD.Size = New Size(160, 21)
        Me.lblKV_VMG.Size = New Size(140, 20)
        Me.cboNameInLogFile_VMG.Size = New Size(160, 21)
        Me.cboOptions_VMG.Size = New Size(160, 21)
        Me.lblKV_BSP.Size = New Size(140, 20)
        Me.cboNameInLogFile_BSP.Size = New Size(160, 21)
        Me.lblKV_HEEL.Size = New Size(140, 20)
        Me.cboNameInLogFile_HEEL.Size = New Size(160, 21)
        Me.cboOptions_HEEL.Size = New Size(160, 21)
        Me.chkKV_HEEL_InvertSign.Location = New Point(0, 0)
        Me.chkKV_HEEL_InvertSign.Size = New Size(170, 22)
        Me.chkKV_HEEL_SignTack.Location = New Point(176, 0)
        Me.chkKV_HEEL_SignTack.Size = New Size(170, 22)
        Me.pnlOptions_HEEL.Size = New Size(360, 24)
        Me.lblKV_BSPpol.Size = New Size(140, 20)
        Me.cboNameInLogFile_BSPpol.Size = New Size(160, 21)
        Me.cboOptions_BSPpol.Size = New Size(160, 21)
        Me.lblKV_Orig_TWA.Size = New Size(140, 20)
        Me.cboNameInLogFile_Orig_TWA.Size = New Size(160, 21)
        Me.cboOptions_Orig_TWA.Size = New Size(160, 21)
        Me.lblKV_Orig_TWS.Size = New Size(140, 20)
        Me.cboNameInLogFile_Orig_TWS.Size = New Size(160, 21)
        Me.cboOptions_Orig_TWS.Size = New Size(160, 21)
        Me.lblKV_RUDDER.Size = New Size(140, 20)
        Me.cboNameInLogFile_RUDDER.Size = New Size(160, 21)
        Me.cboOptions_RUDDER.Size = New Size(160, 21)
        Me.chkKV_RUDDER_SignTack.Location = New Point(0, 0)
        Me.chkKV_RUDDER_SignTack.Size = New Size(170, 22)
        Me.chkKV_RUDDER_InvertSign.Location = New Point(176, 0)
        Me.chkKV_RUDDER_InvertSign.Size = New Size(170, 22)
        Me.pnlOptions_RUDDER.Size = New Size(360, 24)
        Me.lblKV_FORESTAY.Size = New Size(140, 20)
        Me.cboNameInLogFile_FORESTAY.Size = New Size(160, 21)
        Me.cboOptions_FORESTAY.Size = New Size(160, 21)
        Me.lblKV_TRIM.Size = New Size(140, 20)
        Me.cboNameInLogFile_TRIM.Size = New Size(160, 21)
        Me.cboOptions_TRIM.Size = New Size(160, 21)
        Me.chkKV_TRIM_InvertSign.Size = New Size(170, 22)
        Me.Label26.Size = New Size(140, 20)
        Me.Label26.Text = "CUR DIR"
        Me.cboNameInLogFile_CUR_DIR.Size = New Size(160, 21)
        Me.cboOptions_CUR_DIR.Size = New Size(160, 21)
        Me.cboTrueMag_CUR_DIR.Location = New Point(0, 0)
        Me.cboTrueMag_CUR_DIR.Size = New Size(160, 21)
        Me.pnlOptions_CUR_DIR.Size = New Size(360, 24)
        Me.Label27.Size = New Size(140, 20)
        Me.Label27.Text = "CUR RATE"
        Me.cboNameInLogFile_CUR_RATE.Size = New Size(160, 21)
        Me.cboOptions_CUR_RATE.Size = New Size(160, 21)
        Me.lblKV_CSE.Size = New Size(140, 20)
        Me.cboNameInLogFile_CSE.Size = New Size(160, 21)
        Me.cboOptions_CSE.Size = New Size(160, 21)
        Me.cboTrueMag_CSE.Size = New Size(160, 21)
        Me.lblKV_COG.Size = New Size(140, 20)
        Me.cboNameInLogFile_COG.Size = New Size(160, 21)
        Me.cboOptions_COG.Size = New Size(160, 21)
        Me.cboTrueMag_COG.Size = New Size(160, 21)
        Me.lblKV_SOG.Size = New Size(140, 20)
        Me.cboNameInLogFile_SOG.Size = New Size(160, 21)
        Me.cboOptions_SOG.Size = New Size(160, 21)
        Me.lblKV_AWS.Size = New Size(140, 20)
        Me.cboNameInLogFile_AWS.Size = New Size(160, 21)
        Me.cboOptions_AWS.Size = New Size(160, 21)
        Me.lblKV_AWA.Size = New Size(140, 20)
        Me.cboNameInLogFile_AWA.Size = New Size(160, 21)
        Me.cboOptions_AWA.Size = New Size(160, 21)
        Me.chkKV_AWA_InvertSign.Location = New Point(0, 0)
        Me.chkKV_AWA_InvertSign.Size = New Size(170, 22)
        Me.chkKV_AWA_SignTack.Location = New Point(176, 0)
        Me.chkKV_AWA_SignTack.Size = New Size(170, 22)
        Me.pnlOptions_AWA.Size = New Size(360, 24)
        Me.lblKV_BSP_trg.Size = New Size(140, 20)
        Me.cboNameInLogFile_BSP_trg.Size = New Size(160, 21)
        Me.cboOptions_BSP_trg.Size = New Size(160, 21)
        Me.lblKV_TWA_trg.Size = New Size(140, 20)
        Me.cboNameInLogFile_TWA_trg.Size = New Size(160, 21)
        Me.cboOptions_TWA_trg.Size = New Size(160, 21)
        Me.lblKV_VMG_trg.Size = New Size(140, 20)
        Me.cboNameInLogFile_VMG_trg.Size = New Size(160, 21)
        Me.cboOptions_VMG_trg.Size = New Size(160, 21)
        Me.lblKV_TWS.Size = New Size(140, 20)
        Me.cboNameInLogFile_TWS.Size = New Size(160, 21)
        Me.lblKV_HDG.Size = New Size(140, 20)
        Me.cboNameInLogFile_HDG.Size = New Size(160, 21)
        Me.cboOptions_HDG.Size = New Size(160, 21)
        Me.cboTrueMag_HDG.Size = New Size(160, 21)
        Me.lblKV_MagVar.Size = New Size(140, 20)
        Me.cboNameInLogFile_MagVar.Size = New Size(160, 21)
        Me.cboOptions_MagVar.Size = New Size(160, 21)
        Me.chkKV_MagVar_InvertSign.Size = New Size(170, 22)
        Me.lblKV_MHU_OFF.Size = New Size(140, 20)
        Me.cboNameInLogFile_MHU_OFF.Size = New Size(160, 21)
        Me.cboOptions_MHU_OFF.Size = New Size(160, 21)
        Me.chkKV_VMC.Size = New Size(170, 22)
        Me.chkKV_DayNight.Size = New Size(170, 22)
        Me.numKV_DayNightUtcOffset.Location = New Point(0, 0)
        Me.numKV_DayNightUtcOffset.Size = New Size(80, 20)
        Me.pnlKV_DayNightUtcOffset.Size = New Size(100, 24)
        Me.chkKV_Countdown.Size = New Size(170, 22)
        Me.cboKV_CountdownLabel1.Size = New Size(160, 21)
        Me.cboKV_CountdownLabel2.Size = New Size(160, 21)
        Me.chkKV_CountdownExpeditionFormat.Size = New Size(170, 22)
        Me.tlpKnownVariables.RowCount = 29
        Me.btnPV_SelectAll.Location = New Point(8, 8)
        Me.btnPV_SelectAll.Size = New Size(130, 25)
        Me.btnPV_UnselectAll.Location = New Point(144, 8)
        Me.btnPV_UnselectAll.Size = New Size(130, 25)
        Me.btnPV_SetAllDecimals.Location = New Point(280, 8)
        Me.btnPV_SetAllDecimals.Size = New Size(130, 25)
        Me.dgOtherVars.Location = New Point(8, 39)
        Me.dgOtherVars.Size = New Size(1000, 480)
        Me.dgOtherVars.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        Me.btnC_AddCalcVar.Location = New Point(8, 8)
        Me.btnC_AddCalcVar.Size = New Size(130, 25)
        Me.btnC_AddAvgVar.Location = New Point(144, 8)
        Me.btnC_AddAvgVar.Size = New Size(130, 25)
        Me.btnC_AddDerivVar.Location = New Point(280, 8)
        Me.btnC_AddDerivVar.Size = New Size(130, 25)
        Me.btnC_AddDiscretizedVar.Location = New Point(416, 8)
        Me.btnC_AddDiscretizedVar.Size = New Size(130, 25)
        Me.btnC_AddTableVar.Location = New Point(552, 8)
        Me.btnC_AddTableVar.Size = New Size(130, 25)
        Me.btnC_AddCrossoverVar.Location = New Point(688, 8)
        Me.btnC_AddCrossoverVar.Size = New Size(130, 25)
        Me.txtTableVarDir.Location = New Point(824, 8)
        Me.txtTableVarDir.Size = New Size(300, 20)
        Me.dgCalcVars.Location = New Point(8, 39)
        Me.dgCalcVars.Size = New Size(1000, 480)
        Me.dgCalcVars.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        Me.btnME_AddNew.Location = New Point(8, 8)
        Me.btnME_AddNew.Size = New Size(130, 25)
        Me.dgManualEntryVars.Location = New Point(8, 39)
        Me.dgManualEntryVars.Size = New Size(1000, 480)
        Me.dgManualEntryVars.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        Me.btnAddSail.Location = New Point(8, 8)
        Me.btnAddSail.Size = New Size(130, 25)
        Me.btnClearSails.Location = New Point(144, 8)
        Me.btnClearSails.Size = New Size(130, 25)
        Me.dgSailInventory.Location = New Point(8, 39)
        Me.dgSailInventory.Size = New Size(1000, 480)
        Me.dgSailInventory.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        Me.btnBoatDayConfig_AddProp.Location = New Point(8, 8)
        Me.btnBoatDayConfig_AddProp.Size = New Size(130, 25)
        Me.btnBoatDayConfig_DelProp.Location = New Point(144, 8)
        Me.btnBoatDayConfig_DelProp.Size = New Size(130, 25)
        Me.Label18.Location = New Point(280, 8)
        Me.Label18.Size = New Size(140, 20)
        Me.numBoatLength.Location = New Point(426, 8)
        Me.numBoatLength.Size = New Size(80, 20)
        Me.lblBoatDayConfigProp0.Location = New Point(8, 39)
        Me.lblBoatDayConfigProp0.Size = New Size(140, 20)
        Me.lsbBoatDayConfigProp0.Location = New Point(154, 39)
        Me.lsbBoatDayConfigProp0.Size = New Size(220, 56)
        Me.btnBoatDayConfig_EditField0.Location = New Point(380, 39)
        Me.btnBoatDayConfig_EditField0.Size = New Size(130, 25)
        Me.lblBoatDayConfigProp1.Location = New Point(8, 101)
        Me.lblBoatDayConfigProp1.Size = New Size(140, 20)
        Me.lsbBoatDayConfigProp1.Location = New Point(154, 101)
        Me.lsbBoatDayConfigProp1.Size = New Size(220, 56)
        Me.btnBoatDayConfig_EditField1.Location = New Point(380, 101)
        Me.btnBoatDayConfig_EditField1.Size = New Size(130, 25)
        Me.lblBoatDayConfigProp2.Location = New Point(8, 163)
        Me.lblBoatDayConfigProp2.Size = New Size(140, 20)
        Me.lsbBoatDayConfigProp2.Location = New Point(154, 163)
        Me.lsbBoatDayConfigProp2.Size = New Size(220, 56)
        Me.btnBoatDayConfig_EditField2.Location = New Point(380, 163)
        Me.btnBoatDayConfig_EditField2.Size = New Size(130, 25)
        Me.lblBoatDayConfigProp3.Location = New Point(8, 225)
        Me.lblBoatDayConfigProp3.Size = New Size(140, 20)
        Me.lsbBoatDayConfigProp3.Location = New Point(154, 225)
        Me.lsbBoatDayConfigProp3.Size = New Size(220, 56)
        Me.btnBoatDayConfig_EditField3.Location = New Point(380, 225)
        Me.btnBoatDayConfig_EditField3.Size = New Size(130, 25)
        Me.lblBoatDayConfigProp4.Location = New Point(8, 287)
        Me.lblBoatDayConfigProp4.Size = New Size(140, 20)
        Me.lsbBoatDayConfigProp4.Location = New Point(154, 287)
        Me.lsbBoatDayConfigProp4.Size = New Size(220, 56)
        Me.btnBoatDayConfig_EditField4.Location = New Point(380, 287)
        Me.btnBoatDayConfig_EditField4.Size = New Size(130, 25)
        Me.lblBoatDayConfigProp5.Location = New Point(8, 349)
        Me.lblBoatDayConfigProp5.Size = New Size(140, 20)
        Me.lsbBoatDayConfigProp5.Location = New Point(154, 349)
        Me.lsbBoatDayConfigProp5.Size = New Size(220, 56)
        Me.btnBoatDayConfig_EditField5.Location = New Point(380, 349)
        Me.btnBoatDayConfig_EditField5.Size = New Size(130, 25)
        Me.lblBoatDayConfigProp6.Location = New Point(8, 411)
        Me.lblBoatDayConfigProp6.Size = New Size(140, 20)
        Me.lsbBoatDayConfigProp6.Location = New Point(154, 411)
        Me.lsbBoatDayConfigProp6.Size = New Size(220, 56)
        Me.btnBoatDayConfig_EditField6.Location = New Point(380, 411)
        Me.btnBoatDayConfig_EditField6.Size = New Size(130, 25)
        Me.lblBoatDayConfigProp7.Location = New Point(8, 473)
        Me.lblBoatDayConfigProp7.Size = New Size(140, 20)
        Me.lsbBoatDayConfigProp7.Location = New Point(154, 473)
        Me.lsbBoatDayConfigProp7.Size = New Size(220, 56)
        Me.btnBoatDayConfig_EditField7.Location = New Point(380, 473)
        Me.btnBoatDayConfig_EditField7.Size = New Size(130, 25)
        Me.Label18.Text = "Boat length (m)"
        Me.lblBoatDayConfigProp0.Text = ""
        Me.lblBoatDayConfigProp1.Text = ""
        Me.lblBoatDayConfigProp2.Text = ""
        Me.lblBoatDayConfigProp3.Text = ""
        Me.lblBoatDayConfigProp4.Text = ""
        Me.lblBoatDayConfigProp5.Text = ""
        Me.lblBoatDayConfigProp6.Text = ""
        Me.lblBoatDayConfigProp7.Text = ""
        Me.Label6.Location = New Point(8, 20)
        Me.Label6.Size = New Size(140, 20)
        Me.Label9.Location = New Point(154, 20)
        Me.Label9.Size = New Size(140, 20)
        Me.Label7.Location = New Point(300, 20)
        Me.Label7.Size = New Size(140, 20)
        Me.chkVS_MnStripe1.Location = New Point(8, 46)
        Me.chkVS_MnStripe1.Size = New Size(90, 22)
        Me.numVS_MnStripe1.Location = New Point(104, 46)
        Me.numVS_MnStripe1.Size = New Size(80, 20)
        Me.chkVS_JbStripe1.Location = New Point(190, 46)
        Me.chkVS_JbStripe1.Size = New Size(90, 22)
        Me.numVS_JbStripe1.Location = New Point(286, 46)
        Me.numVS_JbStripe1.Size = New Size(80, 20)
        Me.chkVS_SpStripe1.Location = New Point(372, 46)
        Me.chkVS_SpStripe1.Size = New Size(90, 22)
        Me.numVS_SpStripe1.Location = New Point(468, 46)
        Me.numVS_SpStripe1.Size = New Size(80, 20)
        Me.chkVS_MnStripe2.Location = New Point(8, 74)
        Me.chkVS_MnStripe2.Size = New Size(90, 22)
        Me.numVS_MnStripe2.Location = New Point(104, 74)
        Me.numVS_MnStripe2.Size = New Size(80, 20)
        Me.chkVS_JbStripe2.Location = New Point(190, 74)
        Me.chkVS_JbStripe2.Size = New Size(90, 22)
        Me.numVS_JbStripe2.Location = New Point(286, 74)
        Me.numVS_JbStripe2.Size = New Size(80, 20)
        Me.chkVS_SpStripe2.Location = New Point(372, 74)
        Me.chkVS_SpStripe2.Size = New Size(90, 22)
        Me.numVS_SpStripe2.Location = New Point(468, 74)
        Me.numVS_SpStripe2.Size = New Size(80, 20)
        Me.chkVS_MnStripe3.Location = New Point(8, 102)
        Me.chkVS_MnStripe3.Size = New Size(90, 22)
        Me.numVS_MnStripe3.Location = New Point(104, 102)
        Me.numVS_MnStripe3.Size = New Size(80, 20)
        Me.chkVS_JbStripe3.Location = New Point(190, 102)
        Me.chkVS_JbStripe3.Size = New Size(90, 22)
        Me.numVS_JbStripe3.Location = New Point(286, 102)
        Me.numVS_JbStripe3.Size = New Size(80, 20)
        Me.chkVS_SpStripe3.Location = New Point(372, 102)
        Me.chkVS_SpStripe3.Size = New Size(90, 22)
        Me.numVS_SpStripe3.Location = New Point(468, 102)
        Me.numVS_SpStripe3.Size = New Size(80, 20)
        Me.chkVS_MnStripe4.Location = New Point(8, 130)
        Me.chkVS_MnStripe4.Size = New Size(90, 22)
        Me.numVS_MnStripe4.Location = New Point(104, 130)
        Me.numVS_MnStripe4.Size = New Size(80, 20)
        Me.chkVS_JbStripe4.Location = New Point(190, 130)
        Me.chkVS_JbStripe4.Size = New Size(90, 22)
        Me.numVS_JbStripe4.Location = New Point(286, 130)
        Me.numVS_JbStripe4.Size = New Size(80, 20)
        Me.chkVS_SpStripe4.Location = New Point(372, 130)
        Me.chkVS_SpStripe4.Size = New Size(90, 22)
        Me.numVS_SpStripe4.Location = New Point(468, 130)
        Me.numVS_SpStripe4.Size = New Size(80, 20)
        Me.chkVS_MnStripe5.Location = New Point(8, 158)
        Me.chkVS_MnStripe5.Size = New Size(90, 22)
        Me.numVS_MnStripe5.Location = New Point(104, 158)
        Me.numVS_MnStripe5.Size = New Size(80, 20)
        Me.chkVS_JbStripe5.Location = New Point(190, 158)
        Me.chkVS_JbStripe5.Size = New Size(90, 22)
        Me.numVS_JbStripe5.Location = New Point(286, 158)
        Me.numVS_JbStripe5.Size = New Size(80, 20)
        Me.chkVS_SpStripe5.Location = New Point(372, 158)
        Me.chkVS_SpStripe5.Size = New Size(90, 22)
        Me.numVS_SpStripe5.Location = New Point(468, 158)
        Me.numVS_SpStripe5.Size = New Size(80, 20)
        Me.chkVS_MnStripe6.Location = New Point(8, 186)
        Me.chkVS_MnStripe6.Size = New Size(90, 22)
        Me.numVS_MnStripe6.Location = New Point(104, 186)
        Me.numVS_MnStripe6.Size = New Size(80, 20)
        Me.chkVS_JbStripe6.Location = New Point(190, 186)
        Me.chkVS_JbStripe6.Size = New Size(90, 22)
        Me.numVS_JbStripe6.Location = New Point(286, 186)
        Me.numVS_JbStripe6.Size = New Size(80, 20)
        Me.chkVS_SpStripe6.Location = New Point(372, 186)
        Me.chkVS_SpStripe6.Size = New Size(90, 22)
        Me.numVS_SpStripe6.Location = New Point(468, 186)
        Me.numVS_SpStripe6.Size = New Size(80, 20)
        Me.Label12.Location = New Point(8, 214)
        Me.Label12.Size = New Size(140, 20)
        Me.numVsparsAvgFreq.Location = New Point(154, 214)
        Me.numVsparsAvgFreq.Size = New Size(80, 20)
        Me.btnVSpars_FilteringScheme.Location = New Point(240, 214)
        Me.btnVSpars_FilteringScheme.Size = New Size(130, 25)
        Me.gpVSpars.Location = New Point(8, 8)
        Me.gpVSpars.Size = New Size(562, 251)
        Me.Label6.Text = "Main"
        Me.Label9.Text = "Jib"
        Me.Label7.Text = "Spinnaker"
        Me.Label12.Text = "Averaging (s)"
        Me.Label19.Location = New Point(8, 20)
        Me.Label19.Size = New Size(140, 20)
        Me.txtTWABin.Location = New Point(154, 20)
        Me.txtTWABin.Size = New Size(500, 20)
        Me.txtTWABin_Default.Location = New Point(8, 46)
        Me.txtTWABin_Default.Size = New Size(500, 20)
        Me.btnO_DefaultBins.Location = New Point(8, 72)
        Me.btnO_DefaultBins.Size = New Size(130, 25)
        Me.btnAutoGenerateBins.Location = New Point(144, 72)
        Me.btnAutoGenerateBins.Size = New Size(130, 25)
        Me.btnLoadBinsFromConfigFile.Location = New Point(280, 72)
        Me.btnLoadBinsFromConfigFile.Size = New Size(130, 25)
        Me.gpWindBins.Location = New Point(8, 8)
        Me.gpWindBins.Size = New Size(668, 109)
        Me.Label19.Text = "TWA bins"
        Me.Label1.Location = New Point(8, 20)
        Me.Label1.Size = New Size(140, 20)
        Me.numO_UpwindTWATolerance.Location = New Point(154, 20)
        Me.numO_UpwindTWATolerance.Size = New Size(80, 20)
        Me.Label3.Location = New Point(8, 46)
        Me.Label3.Size = New Size(140, 20)
        Me.numO_DownwindTWATolerance.Location = New Point(154, 46)
        Me.numO_DownwindTWATolerance.Size = New Size(80, 20)
        Me.btnO_UpDnToleranceHelp.Location = New Point(240, 46)
        Me.btnO_UpDnToleranceHelp.Size = New Size(130, 25)
        Me.GroupBox1.Location = New Point(8, 123)
        Me.GroupBox1.Size = New Size(384, 83)
        Me.Label1.Text = "Upwind TWA tolerance"
        Me.Label3.Text = "Downwind TWA tolerance"
        Me.GroupBox1.Text = "Targets"
        Me.chkO_CreateRawVariables.Location = New Point(8, 20)
        Me.chkO_CreateRawVariables.Size = New Size(170, 22)
        Me.btnO_RawVariables_Help.Location = New Point(184, 20)
        Me.btnO_RawVariables_Help.Size = New Size(130, 25)
        Me.gpRawVariables.Location = New Point(8, 212)
        Me.gpRawVariables.Size = New Size(328, 57)
        Me.lblPhaseSubject.Location = New Point(8, 8)
        Me.lblPhaseSubject.Size = New Size(140, 20)
        Me.txtPhaseSubject.Location = New Point(154, 8)
        Me.txtPhaseSubject.Size = New Size(300, 200)
        Me.lblTechnicalProblemType.Location = New Point(8, 214)
        Me.lblTechnicalProblemType.Size = New Size(140, 20)
        Me.txtTechnicalProblemType.Location = New Point(154, 214)
        Me.txtTechnicalProblemType.Size = New Size(300, 200)
        Me.txtPhaseSubject.Multiline = True
        Me.txtTechnicalProblemType.Multiline = True
        Me.btnDF_Refresh.Location = New Point(8, 8)
        Me.btnDF_Refresh.Size = New Size(130, 25)
        Me.cboDF_var_0.Location = New Point(8, 39)
        Me.cboDF_var_0.Size = New Size(160, 21)
        Me.numDF_Min_0.Location = New Point(174, 39)
        Me.numDF_Min_0.Size = New Size(80, 20)
        Me.numDF_Max_0.Location = New Point(260, 39)
        Me.numDF_Max_0.Size = New Size(80, 20)
        Me.cboDF_Action_0.Location = New Point(346, 39)
        Me.cboDF_Action_0.Size = New Size(160, 21)
        Me.cboDF_var_1.Location = New Point(8, 66)
        Me.cboDF_var_1.Size = New Size(160, 21)
        Me.numDF_Min_1.Location = New Point(174, 66)
        Me.numDF_Min_1.Size = New Size(80, 20)
        Me.numDF_Max_1.Location = New Point(260, 66)
        Me.numDF_Max_1.Size = New Size(80, 20)
        Me.cboDF_Action_1.Location = New Point(346, 66)
        Me.cboDF_Action_1.Size = New Size(160, 21)
        Me.cboDF_var_2.Location = New Point(8, 93)
        Me.cboDF_var_2.Size = New Size(160, 21)
        Me.numDF_Min_2.Location = New Point(174, 93)
        Me.numDF_Min_2.Size = New Size(80, 20)
        Me.numDF_Max_2.Location = New Point(260, 93)
        Me.numDF_Max_2.Size = New Size(80, 20)
        Me.cboDF_Action_2.Location = New Point(346, 93)
        Me.cboDF_Action_2.Size = New Size(160, 21)
        Me.cboDF_var_3.Location = New Point(8, 120)
        Me.cboDF_var_3.Size = New Size(160, 21)
        Me.numDF_Min_3.Location = New Point(174, 120)
        Me.numDF_Min_3.Size = New Size(80, 20)
        Me.numDF_Max_3.Location = New Point(260, 120)
        Me.numDF_Max_3.Size = New Size(80, 20)
        Me.cboDF_Action_3.Location = New Point(346, 120)
        Me.cboDF_Action_3.Size = New Size(160, 21)
        Me.cboDF_var_4.Location = New Point(8, 147)
        Me.cboDF_var_4.Size = New Size(160, 21)
        Me.numDF_Min_4.Location = New Point(174, 147)
        Me.numDF_Min_4.Size = New Size(80, 20)
        Me.numDF_Max_4.Location = New Point(260, 147)
        Me.numDF_Max_4.Size = New Size(80, 20)
        Me.cboDF_Action_4.Location = New Point(346, 147)
        Me.cboDF_Action_4.Size = New Size(160, 21)
        Me.cboDF_var_5.Location = New Point(8, 174)
        Me.cboDF_var_5.Size = New Size(160, 21)
        Me.numDF_Min_5.Location = New Point(174, 174)
        Me.numDF_Min_5.Size = New Size(80, 20)
        Me.numDF_Max_5.Location = New Point(260, 174)
        Me.numDF_Max_5.Size = New Size(80, 20)
        Me.cboDF_Action_5.Location = New Point(346, 174)
        Me.cboDF_Action_5.Size = New Size(160, 21)
        Me.cboDF_var_6.Location = New Point(8, 201)
        Me.cboDF_var_6.Size = New Size(160, 21)
        Me.numDF_Min_6.Location = New Point(174, 201)
        Me.numDF_Min_6.Size = New Size(80, 20)
        Me.numDF_Max_6.Location = New Point(260, 201)
        Me.numDF_Max_6.Size = New Size(80, 20)
        Me.cboDF_Action_6.Location = New Point(346, 201)
        Me.cboDF_Action_6.Size = New Size(160, 21)
        Me.cboDF_var_7.Location = New Point(8, 228)
        Me.cboDF_var_7.Size = New Size(160, 21)
        Me.numDF_Min_7.Location = New Point(174, 228)
        Me.numDF_Min_7.Size = New Size(80, 20)
        Me.numDF_Max_7.Location = New Point(260, 228)
        Me.numDF_Max_7.Size = New Size(80, 20)
        Me.cboDF_Action_7.Location = New Point(346, 228)
        Me.cboDF_Action_7.Size = New Size(160, 21)
        Me.cboDF_var_8.Location = New Point(8, 255)
        Me.cboDF_var_8.Size = New Size(160, 21)
        Me.numDF_Min_8.Location = New Point(174, 255)
        Me.numDF_Min_8.Size = New Size(80, 20)
        Me.numDF_Max_8.Location = New Point(260, 255)
        Me.numDF_Max_8.Size = New Size(80, 20)
        Me.cboDF_Action_8.Location = New Point(346, 255)
        Me.cboDF_Action_8.Size = New Size(160, 21)
        Me.cboDF_var_9.Location = New Point(8, 282)
        Me.cboDF_var_9.Size = New Size(160, 21)
        Me.numDF_Min_9.Location = New Point(174, 282)
        Me.numDF_Min_9.Size = New Size(80, 20)
        Me.numDF_Max_9.Location = New Point(260, 282)
        Me.numDF_Max_9.Size = New Size(80, 20)
        Me.cboDF_Action_9.Location = New Point(346, 282)
        Me.cboDF_Action_9.Size = New Size(160, 21)
        Me.txtConfigFileDir.Location = New Point(8, 30)
        Me.txtConfigFileDir.Size = New Size(300, 20)
        Me.txtConfigFileName.Location = New Point(314, 30)
        Me.txtConfigFileName.Size = New Size(300, 20)
        Me.spltSplitContainer.Location = New Point(8, 60)
        Me.spltSplitContainer.Size = New Size(1100, 620)
        Me.spltSplitContainer.Orientation = Orientation.Horizontal
        Me.spltSplitContainer.SplitterDistance = 500
        Me.spltSplitContainer.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        Me.tbcTabControl.Dock = DockStyle.Fill
        Me.txtMessage.Dock = DockStyle.Fill
        Me.txtMessage.Multiline = True
        Me.txtMessage.ScrollBars = ScrollBars.Both
        Me.lblProgressBar.Location = New Point(8, 690)
        Me.lblProgressBar.Size = New Size(140, 20)
        Me.prbProgressBar.Location = New Point(154, 690)
        Me.prbProgressBar.Size = New Size(200, 20)
        Me.btnBreak.Location = New Point(360, 690)
        Me.btnBreak.Size = New Size(130, 25)
        Me.btnGetLogFileExctract.Location = New Point(496, 690)
        Me.btnGetLogFileExctract.Size = New Size(130, 25)
        Me.btnTestOnLog.Location = New Point(632, 690)
        Me.btnTestOnLog.Size = New Size(130, 25)
        Me.btnOk.Location = New Point(768, 690)
        Me.btnOk.Size = New Size(130, 25)
        Me.btnCancel.Location = New Point(904, 690)
        Me.btnCancel.Size = New Size(130, 25)
        Me.lblProgressBar.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        Me.prbProgressBar.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        Me.btnBreak.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        Me.btnGetLogFileExctract.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        Me.btnTestOnLog.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        Me.btnOk.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        Me.btnCancel.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        Me.btnBreak.Visible = False
        Me.mnuMainMenu.Items.AddRange(New ToolStripItem() {Me.mnuFile, Me.mnuTools, Me.mnuSails, Me.mnuBoatDayConfig, Me.mnuManualEntryVariables})
        Me.mnuFile.DropDownItems.AddRange(New ToolStripItem() {Me.mnuOpenConfigFile, Me.mnuNew, Me.mnuSave, Me.mnuSaveAs, Me.ExportToTextFileToolStripMenuItem, Me.mnuQuit})
        Me.ExportToTextFileToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {Me.mnuExportAllVarsToTextFile})
        Me.mnuTools.DropDownItems.AddRange(New ToolStripItem() {Me.mnuLoadCrossoverChartFile, Me.mnuLogVariables})
        Me.mnuSails.DropDownItems.AddRange(New ToolStripItem() {Me.mnuImportSails})
        Me.mnuImportSails.DropDownItems.AddRange(New ToolStripItem() {Me.mnuImportExpeditionAllSails, Me.mnuImportSailsFromXMLFile})
        Me.mnuBoatDayConfig.DropDownItems.AddRange(New ToolStripItem() {Me.mnuBoatDayConfig_Import})
        Me.mnuManualEntryVariables.DropDownItems.AddRange(New ToolStripItem() {Me.mnuManualEntryVars_LoadFromAnotherConfigFile})
        Me.ctxOtherVariables_Decimals.Items.AddRange(New ToolStripItem() {Me.mnuVarDecimals_m3, Me.mnuVarDecimals_m2, Me.mnuVarDecimals_m1, Me.mnuVarDecimals_0, Me.mnuVarDecimals_1, Me.mnuVarDecimals_2, Me.mnuVarDecimals_3, Me.mnuVarDecimals_4, Me.mnuVarDecimals_5, Me.mnuVarDecimals_6, Me.mnuVarDecimals_7, Me.mnuVarDecimals_8})
        Me.ctxOtherVariables_Type.Items.AddRange(New ToolStripItem() {Me.mnuVarType_Scalar, Me.mnuVarType_Angle360, Me.mnuVarType_Angle180, Me.mnuVarType_Text})
        Me.ctxOtherVariables_Units.Items.AddRange(New ToolStripItem() {Me.ToolStripMenuItem1, Me.ToolStripMenuItem2, Me.ToolStripMenuItem3})
        Me.ctxOtherVariables_ViewDataDistrib.Items.AddRange(New ToolStripItem() {Me.mnuViewDataDistribution, Me.mnuViewDataHistogram})
        Me.tbcTabControl.TabPages.AddRange(New TabPage() {Me.tabFileFormat, Me.tabKnownVariables, Me.tabPerfVars, Me.tabCalculatedVars, Me.tabManualEntryVars, Me.tabSails, Me.tabBoatDayConfig, Me.tabVSparsConfig, Me.tabOptions, Me.tabMisc, Me.tabDataFilter})
        Me.gpFieldDelimiter.Controls.Add(Me.rdbFieldSeparatorComma)
        Me.gpFieldDelimiter.Controls.Add(Me.rdbFieldSeparatorSemiColumn)
        Me.gpFieldDelimiter.Controls.Add(Me.rdbFieldSeparatorTab)
        Me.gpFieldDelimiter.Controls.Add(Me.btnF_AutodetectFieldDelimiter)
        Me.tabFileFormat.Controls.Add(Me.gpFieldDelimiter)
        Me.gpDateTime.Controls.Add(Me.rdbDateTime)
        Me.gpDateTime.Controls.Add(Me.cboNameInLogFile_DATETIME)
        Me.gpDateTime.Controls.Add(Me.rdbDateAndTime)
        Me.gpDateTime.Controls.Add(Me.lblDate)
        Me.gpDateTime.Controls.Add(Me.cboNameInLogFile_DATE)
        Me.gpDateTime.Controls.Add(Me.lblTime)
        Me.gpDateTime.Controls.Add(Me.cboNameInLogFile_TIME)
        Me.gpDateTime.Controls.Add(Me.chkDateTimeExpedition)
        Me.gpDateTime.Controls.Add(Me.chkDateTimeBravo)
        Me.gpDateTime.Controls.Add(Me.chkAmericanDate)
        Me.gpDateTime.Controls.Add(Me.btnF_HelpDateTime)
        Me.tabFileFormat.Controls.Add(Me.gpDateTime)
        Me.gpGPS.Controls.Add(Me.rdbGPS)
        Me.gpGPS.Controls.Add(Me.cboNameInLogFile_GPSPOS)
        Me.gpGPS.Controls.Add(Me.cboOptions_GPS)
        Me.gpGPS.Controls.Add(Me.rdbLatLon)
        Me.gpGPS.Controls.Add(Me.Label14)
        Me.gpGPS.Controls.Add(Me.cboNameInLogFile_GPSLAT)
        Me.gpGPS.Controls.Add(Me.Label16)
        Me.gpGPS.Controls.Add(Me.cboNameInLogFile_GPSLON)
        Me.tabFileFormat.Controls.Add(Me.gpGPS)
        Me.tabKnownVariables.Controls.Add(Me.tlpKnownVariables)
        Me.tlpKnownVariables.Controls.Add(Me.lblKV_LabelInLogFilePerfVars, 1, 0)
        Me.tlpKnownVariables.Controls.Add(Me.lblKV_TWA, 0, 1)
        Me.tlpKnownVariables.Controls.Add(Me.cboNameInLogFile_TWA, 1, 1)
        Me.tlpKnownVariables.Controls.Add(Me.lblKV_TWD, 0, 2)
        Me.tlpKnownVariables.Controls.Add(Me.cboNameInLogFile_TWD, 1, 2)
        Me.tlpKnownVariables.Controls.Add(Me.cboTrueMag_TWD, 3, 2)
        Me.tlpKnownVariables.Controls.Add(Me.lblKV_VMG, 0, 3)
        Me.tlpKnownVariables.Controls.Add(Me.cboNameInLogFile_VMG, 1, 3)
        Me.tlpKnownVariables.Controls.Add(Me.cboOptions_VMG, 2, 3)
        Me.tlpKnownVariables.Controls.Add(Me.lblKV_BSP, 0, 4)
        Me.tlpKnownVariables.Controls.Add(Me.cboNameInLogFile_BSP, 1, 4)
        Me.tlpKnownVariables.Controls.Add(Me.lblKV_HEEL, 0, 5)
        Me.tlpKnownVariables.Controls.Add(Me.cboNameInLogFile_HEEL, 1, 5)
        Me.tlpKnownVariables.Controls.Add(Me.cboOptions_HEEL, 2, 5)
        Me.pnlOptions_HEEL.Controls.Add(Me.chkKV_HEEL_InvertSign)
        Me.pnlOptions_HEEL.Controls.Add(Me.chkKV_HEEL_SignTack)
        Me.tlpKnownVariables.Controls.Add(Me.pnlOptions_HEEL, 3, 5)
        Me.tlpKnownVariables.Controls.Add(Me.lblKV_BSPpol, 0, 6)
        Me.tlpKnownVariables.Controls.Add(Me.cboNameInLogFile_BSPpol, 1, 6)
        Me.tlpKnownVariables.Controls.Add(Me.cboOptions_BSPpol, 2, 6)
        Me.tlpKnownVariables.Controls.Add(Me.lblKV_Orig_TWA, 0, 7)
        Me.tlpKnownVariables.Controls.Add(Me.cboNameInLogFile_Orig_TWA, 1, 7)
        Me.tlpKnownVariables.Controls.Add(Me.cboOptions_Orig_TWA, 2, 7)
        Me.tlpKnownVariables.Controls.Add(Me.lblKV_Orig_TWS, 0, 8)
        Me.tlpKnownVariables.Controls.Add(Me.cboNameInLogFile_Orig_TWS, 1, 8)
        Me.tlpKnownVariables.Controls.Add(Me.cboOptions_Orig_TWS, 2, 8)
        Me.tlpKnownVariables.Controls.Add(Me.lblKV_RUDDER, 0, 9)
        Me.tlpKnownVariables.Controls.Add(Me.cboNameInLogFile_RUDDER, 1, 9)
        Me.tlpKnownVariables.Controls.Add(Me.cboOptions_RUDDER, 2, 9)
        Me.pnlOptions_RUDDER.Controls.Add(Me.chkKV_RUDDER_SignTack)
        Me.pnlOptions_RUDDER.Controls.Add(Me.chkKV_RUDDER_InvertSign)
        Me.tlpKnownVariables.Controls.Add(Me.pnlOptions_RUDDER, 3, 9)
        Me.tlpKnownVariables.Controls.Add(Me.lblKV_FORESTAY, 0, 10)
        Me.tlpKnownVariables.Controls.Add(Me.cboNameInLogFile_FORESTAY, 1, 10)
        Me.tlpKnownVariables.Controls.Add(Me.cboOptions_FORESTAY, 2, 10)
        Me.tlpKnownVariables.Controls.Add(Me.lblKV_TRIM, 0, 11)
        Me.tlpKnownVariables.Controls.Add(Me.cboNameInLogFile_TRIM, 1, 11)
        Me.tlpKnownVariables.Controls.Add(Me.cboOptions_TRIM, 2, 11)
        Me.tlpKnownVariables.Controls.Add(Me.chkKV_TRIM_InvertSign, 3, 11)
        Me.tlpKnownVariables.Controls.Add(Me.Label26, 0, 12)
        Me.tlpKnownVariables.Controls.Add(Me.cboNameInLogFile_CUR_DIR, 1, 12)
        Me.tlpKnownVariables.Controls.Add(Me.cboOptions_CUR_DIR, 2, 12)
        Me.pnlOptions_CUR_DIR.Controls.Add(Me.cboTrueMag_CUR_DIR)
        Me.tlpKnownVariables.Controls.Add(Me.pnlOptions_CUR_DIR, 3, 12)
        Me.tlpKnownVariables.Controls.Add(Me.Label27, 0, 13)
        Me.tlpKnownVariables.Controls.Add(Me.cboNameInLogFile_CUR_RATE, 1, 13)
        Me.tlpKnownVariables.Controls.Add(Me.cboOptions_CUR_RATE, 2, 13)
        Me.tlpKnownVariables.Controls.Add(Me.lblKV_CSE, 0, 14)
        Me.tlpKnownVariables.Controls.Add(Me.cboNameInLogFile_CSE, 1, 14)
        Me.tlpKnownVariables.Controls.Add(Me.cboOptions_CSE, 2, 14)
        Me.tlpKnownVariables.Controls.Add(Me.cboTrueMag_CSE, 3, 14)
        Me.tlpKnownVariables.Controls.Add(Me.lblKV_COG, 0, 15)
        Me.tlpKnownVariables.Controls.Add(Me.cboNameInLogFile_COG, 1, 15)
        Me.tlpKnownVariables.Controls.Add(Me.cboOptions_COG, 2, 15)
        Me.tlpKnownVariables.Controls.Add(Me.cboTrueMag_COG, 3, 15)
        Me.tlpKnownVariables.Controls.Add(Me.lblKV_SOG, 0, 16)
        Me.tlpKnownVariables.Controls.Add(Me.cboNameInLogFile_SOG, 1, 16)
        Me.tlpKnownVariables.Controls.Add(Me.cboOptions_SOG, 2, 16)
        Me.tlpKnownVariables.Controls.Add(Me.lblKV_AWS, 0, 17)
        Me.tlpKnownVariables.Controls.Add(Me.cboNameInLogFile_AWS, 1, 17)
        Me.tlpKnownVariables.Controls.Add(Me.cboOptions_AWS, 2, 17)
        Me.tlpKnownVariables.Controls.Add(Me.lblKV_AWA, 0, 18)
        Me.tlpKnownVariables.Controls.Add(Me.cboNameInLogFile_AWA, 1, 18)
        Me.tlpKnownVariables.Controls.Add(Me.cboOptions_AWA, 2, 18)
        Me.pnlOptions_AWA.Controls.Add(Me.chkKV_AWA_InvertSign)
        Me.pnlOptions_AWA.Controls.Add(Me.chkKV_AWA_SignTack)
        Me.tlpKnownVariables.Controls.Add(Me.pnlOptions_AWA, 3, 18)
        Me.tlpKnownVariables.Controls.Add(Me.lblKV_BSP_trg, 0, 19)
        Me.tlpKnownVariables.Controls.Add(Me.cboNameInLogFile_BSP_trg, 1, 19)
        Me.tlpKnownVariables.Controls.Add(Me.cboOptions_BSP_trg, 2, 19)
        Me.tlpKnownVariables.Controls.Add(Me.lblKV_TWA_trg, 0, 20)
        Me.tlpKnownVariables.Controls.Add(Me.cboNameInLogFile_TWA_trg, 1, 20)
        Me.tlpKnownVariables.Controls.Add(Me.cboOptions_TWA_trg, 2, 20)
        Me.tlpKnownVariables.Controls.Add(Me.lblKV_VMG_trg, 0, 21)
        Me.tlpKnownVariables.Controls.Add(Me.cboNameInLogFile_VMG_trg, 1, 21)
        Me.tlpKnownVariables.Controls.Add(Me.cboOptions_VMG_trg, 2, 21)
        Me.tlpKnownVariables.Controls.Add(Me.lblKV_TWS, 0, 22)
        Me.tlpKnownVariables.Controls.Add(Me.cboNameInLogFile_TWS, 1, 22)
        Me.tlpKnownVariables.Controls.Add(Me.lblKV_HDG, 0, 23)
        Me.tlpKnownVariables.Controls.Add(Me.cboNameInLogFile_HDG, 1, 23)
        Me.tlpKnownVariables.Controls.Add(Me.cboOptions_HDG, 2, 23)
        Me.tlpKnownVariables.Controls.Add(Me.cboTrueMag_HDG, 3, 23)
        Me.tlpKnownVariables.Controls.Add(Me.lblKV_MagVar, 0, 24)
        Me.tlpKnownVariables.Controls.Add(Me.cboNameInLogFile_MagVar, 1, 24)
        Me.tlpKnownVariables.Controls.Add(Me.cboOptions_MagVar, 2, 24)
        Me.tlpKnownVariables.Controls.Add(Me.chkKV_MagVar_InvertSign, 3, 24)
        Me.tlpKnownVariables.Controls.Add(Me.lblKV_MHU_OFF, 0, 25)
        Me.tlpKnownVariables.Controls.Add(Me.cboNameInLogFile_MHU_OFF, 1, 25)
        Me.tlpKnownVariables.Controls.Add(Me.cboOptions_MHU_OFF, 2, 25)
        Me.tlpKnownVariables.Controls.Add(Me.chkKV_VMC, 0, 26)
        Me.tlpKnownVariables.Controls.Add(Me.chkKV_DayNight, 0, 27)
        Me.pnlKV_DayNightUtcOffset.Controls.Add(Me.numKV_DayNightUtcOffset)
        Me.tlpKnownVariables.Controls.Add(Me.pnlKV_DayNightUtcOffset, 2, 27)
        Me.tlpKnownVariables.Controls.Add(Me.chkKV_Countdown, 0, 28)
        Me.tlpKnownVariables.Controls.Add(Me.cboKV_CountdownLabel1, 1, 28)
        Me.tlpKnownVariables.Controls.Add(Me.cboKV_CountdownLabel2, 2, 28)
        Me.tlpKnownVariables.Controls.Add(Me.chkKV_CountdownExpeditionFormat, 3, 28)
        Me.tabPerfVars.Controls.Add(Me.btnPV_SelectAll)
        Me.tabPerfVars.Controls.Add(Me.btnPV_UnselectAll)
        Me.tabPerfVars.Controls.Add(Me.btnPV_SetAllDecimals)
        Me.tabPerfVars.Controls.Add(Me.dgOtherVars)
        Me.tabCalculatedVars.Controls.Add(Me.btnC_AddCalcVar)
        Me.tabCalculatedVars.Controls.Add(Me.btnC_AddAvgVar)
        Me.tabCalculatedVars.Controls.Add(Me.btnC_AddDerivVar)
        Me.tabCalculatedVars.Controls.Add(Me.btnC_AddDiscretizedVar)
        Me.tabCalculatedVars.Controls.Add(Me.btnC_AddTableVar)
        Me.tabCalculatedVars.Controls.Add(Me.btnC_AddCrossoverVar)
        Me.tabCalculatedVars.Controls.Add(Me.txtTableVarDir)
        Me.tabCalculatedVars.Controls.Add(Me.dgCalcVars)
        Me.tabManualEntryVars.Controls.Add(Me.btnME_AddNew)
        Me.tabManualEntryVars.Controls.Add(Me.dgManualEntryVars)
        Me.tabSails.Controls.Add(Me.btnAddSail)
        Me.tabSails.Controls.Add(Me.btnClearSails)
        Me.tabSails.Controls.Add(Me.dgSailInventory)
        Me.tabBoatDayConfig.Controls.Add(Me.btnBoatDayConfig_AddProp)
        Me.tabBoatDayConfig.Controls.Add(Me.btnBoatDayConfig_DelProp)
        Me.tabBoatDayConfig.Controls.Add(Me.Label18)
        Me.tabBoatDayConfig.Controls.Add(Me.numBoatLength)
        Me.tabBoatDayConfig.Controls.Add(Me.lblBoatDayConfigProp0)
        Me.tabBoatDayConfig.Controls.Add(Me.lsbBoatDayConfigProp0)
        Me.tabBoatDayConfig.Controls.Add(Me.btnBoatDayConfig_EditField0)
        Me.tabBoatDayConfig.Controls.Add(Me.lblBoatDayConfigProp1)
        Me.tabBoatDayConfig.Controls.Add(Me.lsbBoatDayConfigProp1)
        Me.tabBoatDayConfig.Controls.Add(Me.btnBoatDayConfig_EditField1)
        Me.tabBoatDayConfig.Controls.Add(Me.lblBoatDayConfigProp2)
        Me.tabBoatDayConfig.Controls.Add(Me.lsbBoatDayConfigProp2)
        Me.tabBoatDayConfig.Controls.Add(Me.btnBoatDayConfig_EditField2)
        Me.tabBoatDayConfig.Controls.Add(Me.lblBoatDayConfigProp3)
        Me.tabBoatDayConfig.Controls.Add(Me.lsbBoatDayConfigProp3)
        Me.tabBoatDayConfig.Controls.Add(Me.btnBoatDayConfig_EditField3)
        Me.tabBoatDayConfig.Controls.Add(Me.lblBoatDayConfigProp4)
        Me.tabBoatDayConfig.Controls.Add(Me.lsbBoatDayConfigProp4)
        Me.tabBoatDayConfig.Controls.Add(Me.btnBoatDayConfig_EditField4)
        Me.tabBoatDayConfig.Controls.Add(Me.lblBoatDayConfigProp5)
        Me.tabBoatDayConfig.Controls.Add(Me.lsbBoatDayConfigProp5)
        Me.tabBoatDayConfig.Controls.Add(Me.btnBoatDayConfig_EditField5)
        Me.tabBoatDayConfig.Controls.Add(Me.lblBoatDayConfigProp6)
        Me.tabBoatDayConfig.Controls.Add(Me.lsbBoatDayConfigProp6)
        Me.tabBoatDayConfig.Controls.Add(Me.btnBoatDayConfig_EditField6)
        Me.tabBoatDayConfig.Controls.Add(Me.lblBoatDayConfigProp7)
        Me.tabBoatDayConfig.Controls.Add(Me.lsbBoatDayConfigProp7)
        Me.tabBoatDayConfig.Controls.Add(Me.btnBoatDayConfig_EditField7)
        Me.gpVSpars.Controls.Add(Me.Label6)
        Me.gpVSpars.Controls.Add(Me.Label9)
        Me.gpVSpars.Controls.Add(Me.Label7)
        Me.gpVSpars.Controls.Add(Me.chkVS_MnStripe1)
        Me.gpVSpars.Controls.Add(Me.numVS_MnStripe1)
        Me.gpVSpars.Controls.Add(Me.chkVS_JbStripe1)
        Me.gpVSpars.Controls.Add(Me.numVS_JbStripe1)
        Me.gpVSpars.Controls.Add(Me.chkVS_SpStripe1)
        Me.gpVSpars.Controls.Add(Me.numVS_SpStripe1)
        Me.gpVSpars.Controls.Add(Me.chkVS_MnStripe2)
        Me.gpVSpars.Controls.Add(Me.numVS_MnStripe2)
        Me.gpVSpars.Controls.Add(Me.chkVS_JbStripe2)
        Me.gpVSpars.Controls.Add(Me.numVS_JbStripe2)
        Me.gpVSpars.Controls.Add(Me.chkVS_SpStripe2)
        Me.gpVSpars.Controls.Add(Me.numVS_SpStripe2)
        Me.gpVSpars.Controls.Add(Me.chkVS_MnStripe3)
        Me.gpVSpars.Controls.Add(Me.numVS_MnStripe3)
        Me.gpVSpars.Controls.Add(Me.chkVS_JbStripe3)
        Me.gpVSpars.Controls.Add(Me.numVS_JbStripe3)
        Me.gpVSpars.Controls.Add(Me.chkVS_SpStripe3)
        Me.gpVSpars.Controls.Add(Me.numVS_SpStripe3)
        Me.gpVSpars.Controls.Add(Me.chkVS_MnStripe4)
        Me.gpVSpars.Controls.Add(Me.numVS_MnStripe4)
        Me.gpVSpars.Controls.Add(Me.chkVS_JbStripe4)
        Me.gpVSpars.Controls.Add(Me.numVS_JbStripe4)
        Me.gpVSpars.Controls.Add(Me.chkVS_SpStripe4)
        Me.gpVSpars.Controls.Add(Me.numVS_SpStripe4)
        Me.gpVSpars.Controls.Add(Me.chkVS_MnStripe5)
        Me.gpVSpars.Controls.Add(Me.numVS_MnStripe5)
        Me.gpVSpars.Controls.Add(Me.chkVS_JbStripe5)
        Me.gpVSpars.Controls.Add(Me.numVS_JbStripe5)
        Me.gpVSpars.Controls.Add(Me.chkVS_SpStripe5)
        Me.gpVSpars.Controls.Add(Me.numVS_SpStripe5)
        Me.gpVSpars.Controls.Add(Me.chkVS_MnStripe6)
        Me.gpVSpars.Controls.Add(Me.numVS_MnStripe6)
        Me.gpVSpars.Controls.Add(Me.chkVS_JbStripe6)
        Me.gpVSpars.Controls.Add(Me.numVS_JbStripe6)
        Me.gpVSpars.Controls.Add(Me.chkVS_SpStripe6)
        Me.gpVSpars.Controls.Add(Me.numVS_SpStripe6)
        Me.gpVSpars.Controls.Add(Me.Label12)
        Me.gpVSpars.Controls.Add(Me.numVsparsAvgFreq)
        Me.gpVSpars.Controls.Add(Me.btnVSpars_FilteringScheme)
        Me.tabVSparsConfig.Controls.Add(Me.gpVSpars)
        Me.gpWindBins.Controls.Add(Me.Label19)
        Me.gpWindBins.Controls.Add(Me.txtTWABin)
        Me.gpWindBins.Controls.Add(Me.txtTWABin_Default)
        Me.gpWindBins.Controls.Add(Me.btnO_DefaultBins)
        Me.gpWindBins.Controls.Add(Me.btnAutoGenerateBins)
        Me.gpWindBins.Controls.Add(Me.btnLoadBinsFromConfigFile)
        Me.tabOptions.Controls.Add(Me.gpWindBins)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.numO_UpwindTWATolerance)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.numO_DownwindTWATolerance)
        Me.GroupBox1.Controls.Add(Me.btnO_UpDnToleranceHelp)
        Me.tabOptions.Controls.Add(Me.GroupBox1)
        Me.gpRawVariables.Controls.Add(Me.chkO_CreateRawVariables)
        Me.gpRawVariables.Controls.Add(Me.btnO_RawVariables_Help)
        Me.tabOptions.Controls.Add(Me.gpRawVariables)
        Me.tabMisc.Controls.Add(Me.lblPhaseSubject)
        Me.tabMisc.Controls.Add(Me.txtPhaseSubject)
        Me.tabMisc.Controls.Add(Me.lblTechnicalProblemType)
        Me.tabMisc.Controls.Add(Me.txtTechnicalProblemType)
        Me.tabDataFilter.Controls.Add(Me.btnDF_Refresh)
        Me.tabDataFilter.Controls.Add(Me.cboDF_var_0)
        Me.tabDataFilter.Controls.Add(Me.numDF_Min_0)
        Me.tabDataFilter.Controls.Add(Me.numDF_Max_0)
        Me.tabDataFilter.Controls.Add(Me.cboDF_Action_0)
        Me.tabDataFilter.Controls.Add(Me.cboDF_var_1)
        Me.tabDataFilter.Controls.Add(Me.numDF_Min_1)
        Me.tabDataFilter.Controls.Add(Me.numDF_Max_1)
        Me.tabDataFilter.Controls.Add(Me.cboDF_Action_1)
        Me.tabDataFilter.Controls.Add(Me.cboDF_var_2)
        Me.tabDataFilter.Controls.Add(Me.numDF_Min_2)
        Me.tabDataFilter.Controls.Add(Me.numDF_Max_2)
        Me.tabDataFilter.Controls.Add(Me.cboDF_Action_2)
        Me.tabDataFilter.Controls.Add(Me.cboDF_var_3)
        Me.tabDataFilter.Controls.Add(Me.numDF_Min_3)
        Me.tabDataFilter.Controls.Add(Me.numDF_Max_3)
        Me.tabDataFilter.Controls.Add(Me.cboDF_Action_3)
        Me.tabDataFilter.Controls.Add(Me.cboDF_var_4)
        Me.tabDataFilter.Controls.Add(Me.numDF_Min_4)
        Me.tabDataFilter.Controls.Add(Me.numDF_Max_4)
        Me.tabDataFilter.Controls.Add(Me.cboDF_Action_4)
        Me.tabDataFilter.Controls.Add(Me.cboDF_var_5)
        Me.tabDataFilter.Controls.Add(Me.numDF_Min_5)
        Me.tabDataFilter.Controls.Add(Me.numDF_Max_5)
        Me.tabDataFilter.Controls.Add(Me.cboDF_Action_5)
        Me.tabDataFilter.Controls.Add(Me.cboDF_var_6)
        Me.tabDataFilter.Controls.Add(Me.numDF_Min_6)
        Me.tabDataFilter.Controls.Add(Me.numDF_Max_6)
        Me.tabDataFilter.Controls.Add(Me.cboDF_Action_6)
        Me.tabDataFilter.Controls.Add(Me.cboDF_var_7)
        Me.tabDataFilter.Controls.Add(Me.numDF_Min_7)
        Me.tabDataFilter.Controls.Add(Me.numDF_Max_7)
        Me.tabDataFilter.Controls.Add(Me.cboDF_Action_7)
        Me.tabDataFilter.Controls.Add(Me.cboDF_var_8)
        Me.tabDataFilter.Controls.Add(Me.numDF_Min_8)
        Me.tabDataFilter.Controls.Add(Me.numDF_Max_8)
        Me.tabDataFilter.Controls.Add(Me.cboDF_Action_8)
        Me.tabDataFilter.Controls.Add(Me.cboDF_var_9)
        Me.tabDataFilter.Controls.Add(Me.numDF_Min_9)
        Me.tabDataFilter.Controls.Add(Me.numDF_Max_9)
        Me.tabDataFilter.Controls.Add(Me.cboDF_Action_9)
        Me.Controls.Add(Me.txtConfigFileDir)
        Me.Controls.Add(Me.txtConfigFileName)
        Me.Controls.Add(Me.spltSplitContainer)
        Me.spltSplitContainer.Panel1.Controls.Add(Me.tbcTabControl)
        Me.spltSplitContainer.Panel2.Controls.Add(Me.txtMessage)
        Me.Controls.Add(Me.lblProgressBar)
        Me.Controls.Add(Me.prbProgressBar)
        Me.Controls.Add(Me.btnBreak)
        Me.Controls.Add(Me.btnGetLogFileExctract)
        Me.Controls.Add(Me.btnTestOnLog)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.mnuMainMenu)
        Me.AcceptButton = Me.btnOk
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New Size(1120, 730)
        Me.MainMenuStrip = Me.mnuMainMenu
        Me.Name = "frmConfigFileManager"
        Me.Text = "Config File Manager"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
