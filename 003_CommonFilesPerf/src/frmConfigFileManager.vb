' Holds the field declarations of a designer-marked partial Windows Forms class: the controls it
' shows (menus, a tab control with its pages, two data grids, many combo boxes, labels, check
' boxes and numeric spinners) and the private state its code works on. No methods are declared
' here, so each field keeps its language default until assigned: Nothing for objects, strings and
' arrays, False for Booleans and 0 for integers. Several dictionaries reach controls through
' String or Integer keys rather than field names. A constant string lists the characters allowed
' in variable names: letters, digits, underscore, hyphen, period, space, percent and a set of
' accented Latin letters, so "TWS_2" uses only listed characters while "a/b" does not.
Imports System.Xml.Serialization
Imports CommonFilesPerf.LogFileThreadObjects
Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesUtil
Imports MathNet.Numerics


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmConfigFileManager
    Inherits Form

#Region "Variables Declaration"

    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods bind to these controls' events through Handles clauses, and
    ''' assigning a new control to one of these fields moves those bindings to the new instance.
    ''' </summary>
    Friend WithEvents ofdOpenFile As OpenFileDialog
    Friend WithEvents ttToolTip As ToolTip
    Friend WithEvents mnuMainMenu As MenuStrip
    Friend WithEvents mnuFile As ToolStripMenuItem
    Friend WithEvents mnuOpenConfigFile As ToolStripMenuItem
    Friend WithEvents mnuNew As ToolStripMenuItem
    Friend WithEvents mnuSaveAs As ToolStripMenuItem
    Friend WithEvents mnuQuit As ToolStripMenuItem
    Friend WithEvents txtMessage As TextBox
    Friend WithEvents lblKV_LabelInLogFilePerfVars As Label
    Friend WithEvents cboOptions_GPS As ComboBox
    Friend WithEvents cboNameInLogFile_DATE As ComboBox
    Friend WithEvents cboNameInLogFile_GPSPOS As ComboBox
    Friend WithEvents cboNameInLogFile_TIME As ComboBox
    Friend WithEvents tbcTabControl As TabControl
    Friend WithEvents tabKnownVariables As TabPage
    Friend WithEvents tabPerfVars As TabPage
    Friend WithEvents txtConfigFileDir As TextBox
    Friend WithEvents tabCalculatedVars As TabPage
    Friend WithEvents spltSplitContainer As SplitContainer
    Friend WithEvents mnuTools As ToolStripMenuItem
    Friend WithEvents dgManualEntryVars As DataGridView
    Friend WithEvents dgCalcVars As DataGridView
    Friend WithEvents txtConfigFileName As TextBox
    Friend WithEvents lblDate As Label
    Friend WithEvents lblTime As Label
    Friend WithEvents lblKV_TWA As Label
    Friend WithEvents lblKV_BSPpol___ As Label
    Friend WithEvents lblKV_BSPpol As Label
    Friend WithEvents lblKV_HEEL As Label
    Friend WithEvents lblKV_BSP As Label
    Friend WithEvents lblKV_TWD As Label
    Friend WithEvents tabFileFormat As TabPage
    Friend WithEvents lblKV_COG As Label
    Friend WithEvents lblKV_SOG As Label
    Friend WithEvents lblKV_AWS As Label
    Friend WithEvents lblKV_AWA As Label
    Friend WithEvents lblKV_TWA_trg As Label
    Friend WithEvents lblKV_BSP_trg___ As Label
    Friend WithEvents lblKV_BSP_trg As Label
    Friend WithEvents lblKV_VMG___ As Label
    Friend WithEvents lblKV_VMG_trg As Label
    Friend WithEvents lblKV_VMG As Label
    Friend WithEvents cboNameInLogFile_TWA As ComboBox
    Friend WithEvents cboNameInLogFile_TWD As ComboBox
    Friend WithEvents cboNameInLogFile_VMG As ComboBox
    Friend WithEvents cboNameInLogFile_BSP As ComboBox
    Friend WithEvents cboNameInLogFile_HEEL As ComboBox
    Friend WithEvents cboNameInLogFile_BSPpol As ComboBox
    Friend WithEvents cboOptions_COG As ComboBox
    Friend WithEvents cboOptions_SOG As ComboBox
    Friend WithEvents cboOptions_AWS As ComboBox
    Friend WithEvents cboOptions_AWA As ComboBox
    Friend WithEvents cboOptions_TWA_trg As ComboBox
    Friend WithEvents chkKV_DayNight As CheckBox
    Friend WithEvents lblKV_DayNight As Label
    Friend WithEvents pnlKV_DayNightUtcOffset As Panel
    Friend WithEvents numKV_DayNightUtcOffset As NumericUpDown
    Friend WithEvents Label17 As Label
    Friend WithEvents Label15 As Label
    Friend WithEvents iml16 As ImageList
    Friend WithEvents Label82 As Label
    Friend WithEvents cboTrueMag_TWD As ComboBox
    Friend WithEvents cboTrueMag_HDG As ComboBox
    Friend WithEvents cboTrueMag_CSE As ComboBox
    Friend WithEvents cboTrueMag_COG As ComboBox
    Friend WithEvents pnlOptions_CUR_DIR As Panel
    Friend WithEvents cboTrueMag_CUR_DIR As ComboBox
    Friend WithEvents chkKV_MagVar_InvertSign As CheckBox
    Friend WithEvents gpRawVariables As GroupBox
    Friend WithEvents chkO_CreateRawVariables As CheckBox
    Friend WithEvents btnO_RawVariables_Help As Button
    Friend WithEvents btnPV_SetAllDecimals As Button
    Friend WithEvents btnC_AddDerivVar As Button
    Friend WithEvents mnuVarType_Text As ToolStripMenuItem
    Friend WithEvents btnC_AddDiscretizedVar As Button

#End Region

#Region "Variables, Properties, Enums"

    ''' <summary>
    ''' Object to handle exceptions
    ''' </summary>
    Private myErrorHandler As clErrorHandling
    ''' <summary>
    ''' The form-opening flags all start False; FORM_OPENING_TIMEOUT is a fixed Integer constant of
    ''' 400.
    ''' </summary>
    Private bFormBeingInitialized As Boolean
    Private bFormOpeningFinished As Boolean
    Private bFormOpeningInProgress As Boolean
    Private bFormOpeningTimedOut As Boolean
    Private Const FORM_OPENING_TIMEOUT As Integer = 400
    ''' <summary>
    ''' Both flags start False and are kept separate, so each must be set and cleared on its own.
    ''' </summary>
    Private bAddingNewPerfVariable As Boolean
    Private bAddingNewPerfVariable_MainProcedure As Boolean
    Private bUserMadeChanges As Boolean

    ''' <summary>
    ''' Both file names are Nothing until assigned, not empty strings; bConfigFileNameHasChanged is
    ''' its own flag, not derived here from comparing the two names.
    ''' </summary>
    Private sConfigFileName As String
    Private sOriginalConfigFileName As String
    Private bConfigFileNameHasChanged As Boolean
    ''' <summary>
    ''' Sixteen independent flags, one per suffix, each starting False; they are not grouped in a
    ''' collection, so a new suffix needs its own field.
    ''' </summary>
    Private bIsSomethingSelectedInLogFile_DATE As Boolean
    Private bIsSomethingSelectedInLogFile_DATETIME As Boolean
    Private bIsSomethingSelectedInLogFile_TIME As Boolean
    Private bIsSomethingSelectedInLogFile_GPSPOS As Boolean
    Private bIsSomethingSelectedInLogFile_GPSLAT As Boolean
    Private bIsSomethingSelectedInLogFile_GPSLON As Boolean
    Private bIsSomethingSelectedInLogFile_HDG As Boolean
    Private bIsSomethingSelectedInLogFile_TWD As Boolean
    Private bIsSomethingSelectedInLogFile_TWS As Boolean
    Private bIsSomethingSelectedInLogFile_BSP As Boolean
    Private bIsSomethingSelectedInLogFile_BSPpol As Boolean
    Private bIsSomethingSelectedInLogFile_BSP_trg As Boolean
    Private bIsSomethingSelectedInLogFile_VMG As Boolean
    Private bIsSomethingSelectedInLogFile_VMG_trg As Boolean
    Private bIsSomethingSelectedInLogFile_TWA As Boolean
    Private bIsSomethingSelectedInLogFile_TWA_trg As Boolean

    ''' <summary>
    ''' Five DataTables, each Nothing until created, so reading Rows or Columns before then raises
    ''' NullReferenceException.
    ''' </summary>
    Private dtManualEntryVars As DataTable
    Private dtPerfForm_CalcVars As DataTable
    Private dtCalcVars As DataTable
    Private dtSailInventory As DataTable
    Private dtOtherVars As DataTable

    Private bSettingSailCode As Boolean
    Private bChangingSailCode As Boolean

    ''' <summary>
    ''' _allKnownVariablesLabels and both LogFile maps hold ComboBox values despite the Labels
    ''' wording, while _NonManualEntryVars holds Label values; indexing any of them with an absent
    ''' key raises KeyNotFoundException, so TryGetValue or ContainsKey fits keys that may be
    ''' missing.
    ''' </summary>
    Private _NonManualEntryVars As Dictionary(Of String, Label)
    Private _allKnownVariablesLabels As Dictionary(Of String, ComboBox)
    Private _allKnownVariablesLabelsInLogFile As Dictionary(Of String, ComboBox)
    Private _allKnownVariablesLabelsInLogFile_DT As Dictionary(Of String, ComboBox)

    ''' <summary>
    ''' Three arrays declared without bounds, so each is Nothing until sized or assigned.
    ''' </summary>
    Private _lsbOfAllBoatDayConfigPropLabels() As String
    Private _lsbOfAllBoatDayConfigPropValues() As String
    Private _lsbOfAllBoatDayConfigPropEditButtons() As ToolStripMenuItem
    ''' <summary>
    ''' The sail type array is Nothing until assigned, and the colour map pairs a String key with a
    ''' Color.
    ''' </summary>
    Private _allSailTypes() As clSailType
    Private _dictSailCodeColours As Dictionary(Of String, Color)
    Private bLogFileIsOpen As Boolean
    Private sLogFileName As String
    Private bFieldSeparatorHasBeenAutodetected As Boolean
    ''' <summary>
    ''' Stripe variables for vspars 
    ''' </summary>
    Private m_JbStripe1 As clVSparsStripe
    ''' <summary>
    ''' The stripe objects are each Nothing until assigned; mVSparsStripeCount is a constant of six,
    ''' independent of these fields.
    ''' </summary>
    Private m_SpStripe2 As clVSparsStripe
    Private m_MnStripe3 As clVSparsStripe
    Private Const mVSparsStripeCount As Integer = 6
    ''' <summary>
    ''' Font objects hold GDI resources and implement IDisposable; these three are Nothing until
    ''' assigned.
    ''' </summary>
    Private boldFont As Font
    Private regularFont As Font
    Private italicFont As Font

    ''' <summary>
    ''' Maps a String key to a Boolean, Nothing until created.
    ''' </summary>
    Private _lblKV_FromVar_Enabled As Dictionary(Of String, Boolean)

    ''' <summary>
    ''' Typed by a class from the imported LogFileThreadObjects namespace, and Nothing until an
    ''' instance is assigned.
    ''' </summary>
    Private _logFileThread As cTestLogFile_Thread

    ''' <summary>
    ''' Four dictionaries keyed by Integer, two holding ComboBox and two NumericUpDown controls;
    ''' nothing declared here guarantees that a key present in one is present in the others.
    ''' </summary>
    Private _dictAllSailPhaseSubjects As Dictionary(Of Integer, ComboBox)
    Private _dictAllSailPhaseDirection As Dictionary(Of Integer, NumericUpDown)
    Private _dictAllSailPhaseBound As Dictionary(Of Integer, NumericUpDown)
    Private _dictAllSailPhaseAction As Dictionary(Of Integer, ComboBox)

    ''' <summary>
    ''' iDF_nRows is a compile-time constant of ten, while iRdbRow is a mutable Integer that starts
    ''' at 0.
    ''' </summary>
    Private Const iDF_nRows As Integer = 10
    Private iRdbRow As Integer

    ''' <summary>
    ''' The histogram forms opened from this screen, closed with it. A List grows as needed, so it
    ''' places no limit on how many histogram forms it holds.
    ''' </summary>
    Private lstDataHistogramForm As New List(Of frmDataHistogram)

    ''' <summary>
    ''' List of all the characters that are allowed for variable names
    ''' </summary>
    ''' <remarks></remarks>
    Private Const _listOfAllowedCharsForCalcVar As String = _
        "ABCDEFGHIJKLMNOPQRSTUVWXYZ" & _
        "abcdefghijklmnopqrstuvwxyz" & _
        "0123456789_-. %" & _
        "ŒŽœ" & ChrW(157) & "žŸÀÁÂÃÄÅÆÇÈÉÊËÌÍÎÏÑÒÓÔÕÖØÙÚÛÜÝßàáâãäåæçèéêëìíîïðñòóôõöøùúûüýþÿ"
    ''' <summary>
    ''' Starts False, like every Boolean flag in this class.
    ''' </summary>
    Private bSkipUpdate As Boolean

#End Region

End Class
