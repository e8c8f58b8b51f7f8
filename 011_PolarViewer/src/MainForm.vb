Imports System.Runtime.InteropServices
Imports CommonFilesUtil.JalneRel
Imports TD.SandDock

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "variables declarations"
    Dim sLastPolarDir As String
    Dim PolarFileLoaded As Boolean = True
    Dim bParsingInProcess As Boolean = False
    Dim bHelpViewerOpened As Boolean = False
#End Region

#Region "VARIABLES !!!"
#Region "VARIABLE STORAGE"
    Private _ItemsTable As New Hashtable
    ''' <summary>
    ''' _Polars and _TabPolars map the same pairs in both directions and must be added to and
    ''' removed from together, or a lookup one way will find an entry the other way has lost.
    ''' </summary>
    Private _Polars As New Dictionary(Of DocumentKey, TabbedDocument)
    Private _TabPolars As New Dictionary(Of TabbedDocument, DocumentKey)
#End Region

    ''' <summary>
    ''' -1 means no polar tab is active.
    ''' </summary>
    Private ActivePolarTab_Index As Integer = -1
    Private dckActivePolar As DockControl
    Private dckPersistentDoc As DockControl
    Private dckPreviousPolar As DockControl
    Private dckhelp As DockControl
#End Region

#Region "variables Declarations"

    Private _HasChanged As Boolean = False

#Region "KEY MANAGEMENT"
    Dim sQuoteLicenseRate As String
    Dim sQuoteLicenseDays As String
    Dim bLicenseValid As Boolean = False
    Dim CheckCounterStart As Date = CDate("1970,01,01")
    Dim ServerDelta As Integer = 0
    Dim CurrOption As String = ""
    Dim CurrValue As String = ""
    Dim LicExtDelta2Save As Long = 0
    Dim LicExpDate As Date
    Dim time_lock_flag As Boolean = False
    Dim bStartupTimerDone As Boolean = False
    Dim bAnimating As Boolean = False
#End Region

#End Region

#Region "CONSTANTES"
    Private Const YsizeToolBox As Integer = 4
    Private Const YsizeBarInfoFloating As Integer = 27
    Private Const YsizeBarInfoDocked As Integer = 10
    Private Const YsizeBarToolDocked As Integer = 58
    Private Const YsizeBarToolTabbed As Integer = 26

    Private ysizeBarInfo As Integer
    Private _MoveIndex As Integer

    ' key commands
    Private Const KeyCmdTerminate As Short = -1
    Private Const KeyCmdCheck As Short = 1
    Private Const KeyCmdReadAuth As Short = 2
    Private Const KeyCmdSerialNumber As Short = 3
    Private Const KeyCmdReadValue As Short = 4
    Private Const KeyCmdWriteAuth As Short = 5
    Private Const KeyCmdWriteValue As Short = 6

    ' keybaord events
    Private Const KB_DOWN As Short = 82
    Private Const KB_UP As Short = 89

    Private Const KeyOptionNone As Long = 0L
    Private Const KeyOptionTwo As Long = 2L
    Private Const KeyOptionFlags As Long = 536870913L

    Private Const KeyCode01 As UShort = 36082
    Private Const KeyCode02 As UShort = 1362
    Private Const KeyCode03 As UShort = 37291
    Private Const KeyCode04 As UShort = 26745
    Private Const KeyCode05 As UShort = 10181
    Private Const KeyCode06 As UShort = 28342
    Private Const KeyCode07 As UShort = 29725
    Private Const KeyCode08 As UShort = 34694
    Private Const KeyCode09 As UShort = 32859
    Private Const KeyCode10 As UShort = 17741
    Private Const KeyCode11 As UShort = 12629
#End Region

#Region "Windows API"
    ''' <summary>
    ''' shcore.dll and this entry point only exist on Windows 8.1 and later, so calling it on older
    ''' systems throws. The result is an HRESULT, not a Boolean.
    ''' </summary>
    <DllImport("shcore.dll", EntryPoint:="SetProcessDpiAwareness", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)>
    Public Shared Function SetProcessDpiAwareness(value As ProcessDpiAwareness) As Integer
    End Function
    ''' <summary>
    ''' The native DLL is only bound on the first call, so a missing KL2DLL32.DLL raises
    ''' DllNotFoundException at that call, not at startup.
    ''' </summary>
    <DllImport("KL2DLL32.DLL", EntryPoint:="KFUNC", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)>
    Public Shared Function KFUNC(ModuleNumber As Integer, FunctionNumber As Integer, data As Integer, parameter As Integer) As UInteger
    End Function
    <DllImport("KL2DLL32.DLL", EntryPoint:="GETLASTKEYERROR", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)>
    Public Shared Function GetLastKeyError() As Integer
    End Function
#End Region

#Region "constructeur"
    ''' <summary>
    ''' InitializeComponent must come first because the AddHandler calls below read controls it
    ''' creates; otherwise they would be Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        ' Each handler is attached here once, so adding a Handles clause for the same event would
        ' make it run twice. Save, Save As and every export item share mnuFileSave_Click, and the
        ' import items share mnuFile_Open_Click, so those handlers must work out the chosen format
        ' from the sender.
        AddHandler txtMessage.DoubleClick, AddressOf txtMessage_DoubleClick
        AddHandler sdmSandDockManager.DockControlActivated, AddressOf sdmSandDockManager_DockControlActivated
        AddHandler mnuView.DropDownOpening, AddressOf mnuView_DropDownOpening
        AddHandler mnuView_Info.Click, AddressOf mnuView_Info_Click
        AddHandler mnuUndo.Click, AddressOf mnuUndo_Click
        AddHandler mnuRedo.Click, AddressOf mnuRedo_Click
        AddHandler mnuFile_New.Click, AddressOf mnuFile_New_Click
        AddHandler mnuFile_Close.Click, AddressOf mnuFile_Close_Click
        AddHandler mnuFile_Quit.Click, AddressOf mnuFile_Quit_Click
        AddHandler mnuView_Tools.Click, AddressOf mnuView_Tools_Click
        AddHandler mnuView_Options.Click, AddressOf mnuView_Options_Click
        AddHandler mnuFileSave.Click, AddressOf mnuFileSave_Click
        AddHandler mnuFileExportAs_DfW.Click, AddressOf mnuFileSave_Click
        AddHandler mnuFileExportAs_Exp.Click, AddressOf mnuFileSave_Click
        AddHandler mnuFileExportAs_Adrena.Click, AddressOf mnuFileSave_Click
        AddHandler mnuFileExportAs_csv.Click, AddressOf mnuFileSave_Click
        AddHandler mnuFile_ImportDfw.Click, AddressOf mnuFile_Open_Click
        AddHandler mnuFile_ImportExp.Click, AddressOf mnuFile_Open_Click
        AddHandler mnuFile_ImportAdrena.Click, AddressOf mnuFile_Open_Click
        AddHandler mnuFile_ImportCsv.Click, AddressOf mnuFile_Open_Click
        AddHandler mnuView_TargetLines.Click, AddressOf mnuView_TargetLines_Click
        AddHandler tmrLicenseCheck.Tick, AddressOf tmrLicenseCheck_Tick
        AddHandler mnuHelp_EnterNewLicense.Click, AddressOf mnuHelp_EnterNewLicense_Click
        AddHandler mnuCheckForUpdates.Click, AddressOf mnuCheckForUpdates_Click
        AddHandler mnuHelp_WhatsNew.Click, AddressOf mnuHelp_WhatsNew_Click
        AddHandler mnuAbout.Click, AddressOf mnuAbout_Click
        AddHandler mnuHelp_ViewErrorLog.Click, AddressOf mnuHelp_ViewErrorLog_Click
        AddHandler mnuHelp_ViewHelp.Click, AddressOf mnuHelp_ViewHelp_Click
        AddHandler mnuOptions_AutoCheckUpdates.Click, AddressOf mnuOptions_AutoCheckUpdates_Click
        AddHandler lnkNewVersionURL.LinkClicked, AddressOf lnkNewVersionURL_LinkClicked
        AddHandler btnCheckNewVersion_Ok.Click, AddressOf btnCheckNewVersion_Ok_Click
        AddHandler mnuTools.DropDownOpening, AddressOf mnuTools_DropDownOpening
        AddHandler mnuTools_OverlayPolar_DfW.Click, AddressOf mnuTools_OverlayPolar_Click
        AddHandler mnuTools_OverlayPolar_Exp.Click, AddressOf mnuTools_OverlayPolar_Click
        AddHandler mnuTools_OverlayPolar_Adr.Click, AddressOf mnuTools_OverlayPolar_Click
        AddHandler mnuTools_MastHeight.Click, AddressOf mnuTools_MastHeight_Click
        AddHandler mnuTools_OverlayPolar_iPolar.Click, AddressOf mnuTools_OverlayPolar_Click
        AddHandler mnuFileSaveAs.Click, AddressOf mnuFileSave_Click
        AddHandler mnuFile_Open.Click, AddressOf mnuFile_Open_Click
        AddHandler mnuTools_OverlayPolar_PolarManager.Click, AddressOf mnuTools_OverlayPolar_Click
        AddHandler lnkWhatsNewURL.LinkClicked, AddressOf lnkWhatsNewURL_LinkClicked
        AddHandler mnuDEBUG_test.Click, AddressOf mnuDEBUG_test_Click
        AddHandler mnuView_BspGraph.Click, AddressOf mnuView_Graph_Click
        AddHandler mnuView_VmgGraph.Click, AddressOf mnuView_Graph_Click
        AddHandler mnuView_SecPreMile.Click, AddressOf mnuView_Graph_Click
        AddHandler mnuFile_OpenOverlayPolar_plm.Click, AddressOf mnuFile_OpenOverlayPolar_Click
        AddHandler mnuFile_OpenOverlayPolar_dfw.Click, AddressOf mnuFile_OpenOverlayPolar_Click
        AddHandler mnuFile_OpenOverlayPolar_exp.Click, AddressOf mnuFile_OpenOverlayPolar_Click
        AddHandler mnuFile_OpenOverlayPolar_adr.Click, AddressOf mnuFile_OpenOverlayPolar_Click
        AddHandler mnuView_OverlaidPolarsLegend.Click, AddressOf mnuView_OverlaidPolarsLegend_Click
        AddHandler tmrBringToFront.Tick, AddressOf tmrBringToFront_Tick
        AddHandler mnuFile_ImportORC.Click, AddressOf mnuFile_ImportORC_Click
        AddHandler mnuFile_ImportVPP.Click, AddressOf mnuFile_ImportVPP_Click
    End Sub
#End Region

#Region "Data classes"
    ''' <summary>
    ''' The collections in these classes start out empty, never Nothing, so callers can add to them
    ''' without checking.
    ''' </summary>
    Private Class FileEntry
        Public Path As String
        Public Format As PolarFileFormatEnum
    End Class

    Private Class PolarGroup
        Public Title As String = ""
        Public Folder As String = "1970,01,01"
        Public Polars As New List(Of PolarRecord)
    End Class

    Private Class Section
        Public Title As String = ""
        Public Subtitle As String = ""
        Public Items As New List(Of SectionItem)
    End Class

    Private Class PolarRecord
        Public Label As String = ""
        Public Properties As New Dictionary(Of String, String)
    End Class

    Private Class SectionItem
        Public Name As String = ""
        Public Values As New Dictionary(Of String, String)
    End Class

    ''' <summary>
    ''' These values are passed as an Integer to SetProcessDpiAwareness and must keep the numbering
    ''' Windows expects.
    ''' </summary>
    Public Enum ProcessDpiAwareness As Integer
        DpiUnaware = 0
        SystemDpiAware = 1
        PerMonitorDpiAware = 2
    End Enum
#End Region

End Class
