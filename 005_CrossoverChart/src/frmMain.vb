' Declares the field and constant half of the main window of a crossover-chart program, alongside
' the native function imports it relies on. The WithEvents controls cover the legacy menu tree,
' the file dialogs, the tooltip, a timer, a print document and the tool strip panels. Private
' fields hold the open project's path, a license key, the last save time, the loaded project model
' and a wizard dialog. Three external entry points are declared: SetProcessDpiAwareness in
' shcore.dll, and KFUNC and GETLASTKEYERROR in KL2DLL32.DLL. The DPI awareness call has effect
' only if it is made before the process creates its first window.
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports CommonFilesUtil


''' <summary>
''' Main form object
''' </summary>
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated>
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private _components As System.ComponentModel.IContainer
    ''' <summary>
    ''' WithEvents lets event handlers bind to these fields through Handles clauses, and rebinds
    ''' them whenever a field is reassigned.
    ''' </summary>
    Friend WithEvents ttToolTip As ToolTip
    Friend WithEvents sfdSaveFile As SaveFileDialog
    Friend WithEvents ofdOpenFile As OpenFileDialog
    ''' <summary>
    ''' MainMenu and MenuItem are the older WinForms menu classes. Unlike a MenuStrip control, a
    ''' MainMenu appears only once it is assigned to the form's Menu property.
    ''' </summary>
    Friend WithEvents mnuMain As MainMenu
    Friend WithEvents mnuFile As MenuItem
    Friend WithEvents mnuExit As MenuItem
    Friend WithEvents mnuOpenXML As MenuItem
    Friend WithEvents mnuView As MenuItem
    Friend WithEvents MenuItem5 As MenuItem
    Friend WithEvents mnuShowAllControlPoints As MenuItem
    Friend WithEvents mnuHideAllControlPoints As MenuItem
    Friend WithEvents mnuTools As MenuItem
    Friend WithEvents mnuSaveXML As MenuItem
    Friend WithEvents mnuNew As MenuItem
    Friend WithEvents mnuHelp As MenuItem
    Friend WithEvents mnuAbout As MenuItem
    Friend WithEvents mnuViewElementsAndLines As MenuItem
    Friend WithEvents mnuViewInfoPanel As MenuItem
    Friend WithEvents tscToolStripContainer As ToolStripContainer
    Friend WithEvents mnuViewElementsPanel As MenuItem
    Friend WithEvents mnuAddNewLine As MenuItem
    Friend WithEvents mnuResetAllLabels As MenuItem
    Friend WithEvents mnuEdit As MenuItem
    Friend WithEvents mnuUndo As MenuItem
    Friend WithEvents mnuPrintPreview As MenuItem
    Friend WithEvents mnuPrinting As MenuItem
    Friend WithEvents mnuPrint As MenuItem
    Friend WithEvents mnuPageSetup As MenuItem
    Friend WithEvents mnuAddNewElementGroup As MenuItem
    Friend WithEvents mnuRedo As MenuItem
    ''' <summary>
    ''' Fully qualified to select the WinForms timer, which raises Tick on the UI thread, so its
    ''' handlers can touch controls without Invoke.
    ''' </summary>
    Friend WithEvents tmrLicenseCheck As System.Windows.Forms.Timer
    Friend WithEvents mnuLive As MenuItem
    Friend WithEvents mnuLiveViewCurrent As MenuItem
    Friend WithEvents mnuLiveViewNextMark As MenuItem
    Friend WithEvents mnuLiveViewWhatIf As MenuItem
    Friend WithEvents mnuSetWhatIf As MenuItem
    ''' <summary>
    ''' The PrintDocument type comes from the System.Drawing.Printing import at the top of the file.
    ''' </summary>
    Friend WithEvents pdPrintTrueWind As PrintDocument
    Friend WithEvents mnuLoadPolar As MenuItem
    Friend WithEvents mnuLiveSource As MenuItem
    Friend WithEvents mnuTools_New As MenuItem
    Friend WithEvents mnuTools_Options As MenuItem
    Friend WithEvents mnuExportTextFile As MenuItem
    Friend WithEvents mnuTools_Polar As MenuItem
    Friend WithEvents mnuViewNotesPanel As MenuItem
    Friend WithEvents mnuAddNewNote As MenuItem
    Friend WithEvents mnuViewNotes As MenuItem
    Friend WithEvents mnuShowAllNotes As MenuItem
    Friend WithEvents mnuHideAllNotes As MenuItem
    Friend WithEvents mnuClose As MenuItem
    Friend WithEvents mnuViewLinesPanel As MenuItem
    Friend WithEvents mnuAddNewLineGroup As MenuItem
    Friend WithEvents mnuPanels As MenuItem
    Friend WithEvents mnuAddNewGroup As MenuItem
    Friend WithEvents mnuLiveView As MenuItem
    Friend WithEvents mnuDataAnalysis As MenuItem
    Friend WithEvents mnuSaveAsXML As MenuItem
    Friend WithEvents BottomToolStripPanel As ToolStripPanel
    Friend WithEvents TopToolStripPanel As ToolStripPanel
    Friend WithEvents RightToolStripPanel As ToolStripPanel

    Private _splashScreen As clShowSplashScreen_Thread
    ''' <summary>
    ''' Starts as Nothing and stays so until a path is assigned; callers should test for it before
    ''' using the path.
    ''' </summary>
    Private _projectFilePath As String
    Private _licenseKey As String
    ''' <summary>
    ''' Holds Date.MinValue until first assigned, so any comparison made before a save sees the
    ''' earliest possible time.
    ''' </summary>
    Private _lastSaveTime As Date
    Private _renraNexProject As modRenraNexModels.clNSProject
    Private WizardDialog As dlgRenraNexWizard

    ''' <summary>
    ''' Fixed spacing and height values, kept as constants so layout code shares one set of numbers.
    ''' </summary>
    Private Const LayoutGapSmall As Integer = 5
    Private Const LayoutGapLarge As Integer = 23
    Private Const LayoutGapMedium As Integer = 10
    Private Const PanelHeightLarge As Integer = 58
    Private Const PanelHeightSmall As Integer = 18

    Private _currentIndex As Integer
    Private _highWord As Integer

    ''' <summary>
    ''' The -1 sentinel lies outside the positive range used by the other codes, so it cannot
    ''' collide with them.
    ''' </summary>
    Private Const ModeNone As Short = -1
    Private Const ModeFirst As Short = 1
    Private Const ModeSecond As Short = 2
    Private Const ModeThird As Short = 3
    Private Const ModeFourth As Short = 4
    Private Const ModeFifth As Short = 5
    Private Const ModeSixth As Short = 6
    Private Const ModeEighty As Short = 82
    Private Const ModeEightyNine As Short = 89

    Private Const FlagNone As Long = 0L
    Private Const FlagTwo As Long = 2L
    Private Const FlagLargeBit As Long = 536870913L

    ''' <summary>
    ''' UShort holds 0 to 65535. Several of these values, such as 36082, exceed 32767 and would not
    ''' fit in a signed Short.
    ''' </summary>
    Private Const OptionCodeOne As UShort = 36082
    Private Const OptionCodeTwo As UShort = 1362
    Private Const OptionCodeThree As UShort = 37291
    Private Const OptionCodeFour As UShort = 26745
    Private Const OptionCodeFive As UShort = 10181
    Private Const OptionCodeSix As UShort = 28342
    Private Const OptionCodeSeven As UShort = 29725
    Private Const OptionCodeEight As UShort = 34694
    Private Const OptionCodeNine As UShort = 32859
    Private Const OptionCodeTen As UShort = 17741
    Private Const OptionCodeEleven As UShort = 12629

    ''' <summary>
    ''' SetLastError:=True lets Marshal.GetLastWin32Error read the native error after a call. The
    ''' Integer return carries the function's HRESULT, where 0 means success.
    ''' </summary>
    <DllImport("shcore.dll", EntryPoint:="SetProcessDpiAwareness", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)>
    Public Shared Function SetProcessDpiAwareness(Awareness As Process_DPI_Awareness) As Integer
    End Function


    ''' <summary>
    '''  Checks license validity 
    ''' </summary>
    <DllImport("KL2DLL32.DLL", EntryPoint:="KFUNC", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)>
    Public Shared Function KFUNC(ByVal ARG1 As Integer,
                                 ByVal ARG2 As Integer,
                                 ByVal ARG3 As Integer,
                                 ByVal ARG4 As Integer) _
                            As UInteger
    End Function

    ''' <summary>
    '''  Gets the last key error code
    ''' </summary>
    <DllImport("KL2DLL32.DLL", EntryPoint:="GETLASTKEYERROR", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)>
    Public Shared Function GETLASTKEYERROR() As Integer
    End Function

End Class
