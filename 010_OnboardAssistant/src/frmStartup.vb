' Declares the startup form's controls and the shared state its other partial-class code works on.
' The form-level fields hold that state: error handling, a tag hashtable, a data table,
' collections, the capturing thread's culture, a last path, performance settings and a sail list.
' Two native functions are also declared. The constructor runs the designer's InitializeComponent,
' and Dispose releases the designer's component container before the base form.
Option Strict On
Option Explicit On

Imports System.Globalization
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports CommonFilesUtil

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmStartup
    Inherits System.Windows.Forms.Form

    'Wird vom Windows Form-Designer benötigt.
    Private _components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The Try/Finally makes MyBase.Dispose run even if disposing the container throws. The
    ''' container is released only when disposing is True, so the finalizer path never touches
    ''' managed objects.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso _components IsNot Nothing Then
                _components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
    ''' <summary>
    ''' WithEvents lets handler methods attach through Handles clauses. Each control field is
    ''' Nothing until InitializeComponent assigns it, so no control may be used before the
    ''' constructor has run.
    ''' </summary>
    Friend WithEvents ofdOpenFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ttToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents txtMessage As System.Windows.Forms.TextBox
    Friend WithEvents btnDone As System.Windows.Forms.Button
    Friend WithEvents lblSelectSails As System.Windows.Forms.Label
    Friend WithEvents lblConfigFile As System.Windows.Forms.Label
    Friend WithEvents txtConfigFilePath As System.Windows.Forms.TextBox
    Friend WithEvents dtpBtD_Date As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents lblBoatName As System.Windows.Forms.Label
    Friend WithEvents txtBoatName As System.Windows.Forms.TextBox
    Friend WithEvents epErrorProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents txtSelectedSails As System.Windows.Forms.TextBox
    Friend WithEvents mnuMain As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLoadEventFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lsbMainsails As System.Windows.Forms.ListBox
    Friend WithEvents lsbHeadsails As System.Windows.Forms.ListBox
    Friend WithEvents lsbSpins As System.Windows.Forms.ListBox
    Friend WithEvents lblWeight As System.Windows.Forms.Label
    Friend WithEvents btnUnselectAllSails As System.Windows.Forms.Button
    Friend WithEvents txtSelectedTestSubjects As System.Windows.Forms.TextBox
    Friend WithEvents btnConfigFileManager As System.Windows.Forms.Button
    Friend WithEvents tmrLicenseDate As System.Windows.Forms.Timer
    Friend WithEvents txtElements As System.Windows.Forms.TextBox
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelp_EnterNewLicense As ToolStripMenuItem
    Friend WithEvents Label2 As Label
    Friend WithEvents mnuCheckForUpdates As ToolStripMenuItem
    Friend WithEvents mnuAutoCheckUpdates As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents chkO_AutomaticallyCheckForUpdates As CheckBox
    Friend WithEvents pnlCheckNewVersion As Panel
    Friend WithEvents lnkNewVersionURL As LinkLabel
    Friend WithEvents lblCheckNewVersionText As Label
    Friend WithEvents btnCheckNewVersion_Ok As Button
    Friend WithEvents mnuHelp_WhatsNew As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents btnSelectAllSails As Button
    Friend WithEvents txtSelBoatDayConfig As TextBox
    Friend WithEvents lnkWhatsNewURL As LinkLabel
    Friend WithEvents Label9 As Label
    Friend WithEvents chkZenrobex As CheckBox
    Friend WithEvents pnlWarningDecimalAdminRightExcel As Panel
    Friend WithEvents chkDontShowAgainDecAdminExcel As CheckBox
    Friend WithEvents lnkLinkLabel As LinkLabel
    Friend WithEvents Label7 As Label
    Friend WithEvents btnDecimalAdminRights_Ok As Button

#Region " Global Variables "

    ''' <summary>
    ''' This field is public but never created here, so it stays Nothing until some code assigns an
    ''' instance.
    ''' </summary>
    Public ErrorHandler As clErrorHandling             'create an instance of an error handling object

    'not in desginer form
    Private _tagTable As New Hashtable()

    Private _dataTable As New DataTable

    ''' <summary>
    ''' Unlike _secondCollection, this collection has no New, so it is Nothing until assigned and
    ''' must be checked before use.
    ''' </summary>
    Private _firstCollection As Collection
    Private _secondCollection As New Collection()
    ''' <summary>
    ''' Field initializers run in declaration order inside the constructor, before
    ''' InitializeComponent. _uiThread is therefore the thread that builds the form. _cultureInfo is
    ''' that thread's culture at that moment, and later culture changes are not reflected. Moving
    ''' _cultureInfo above _uiThread would read Nothing and throw.
    ''' </summary>
    Private _uiThread As Threading.Thread = System.Threading.Thread.CurrentThread
    Private _cultureInfo As CultureInfo = _uiThread.CurrentCulture
    Private _lastPath As String

    Private _perfSettings As CommonFilesPerf.PerformanceObjects.clPerfVarSettings

    ''' <summary>
    ''' This starts as False and stays False until form code sets it.
    ''' </summary>
    Private _isLoaded As Boolean

    Private _sailList As New CommonFilesPerf.PerformanceObjects.clSailList()   'class for handling the sails

#End Region

#Region " Keyboard "
    ''' <summary>
    ''' Declare binds to the native export only on the first call. If the DLL is missing, the
    ''' failure happens at that call, not when the form loads. All four Integer arguments pass by
    ''' value as 32-bit numbers.
    ''' </summary>
    Public Declare Function KFUNC Lib "KL2DLL32.DLL" (ByVal Arg1 As Integer, ByVal Arg2 As Integer, ByVal Arg3 As Integer, ByVal Arg4 As Integer) As UInt32
    Public Declare Function GETLASTKEYERROR Lib "KL2DLL32.DLL" () As Integer
#End Region


#Region " Constants "

    'general
    Const ValueThree As Integer = 3
    ''' <summary>
    ''' Class-level constants without an access modifier are Private in Visual Basic, so these match
    ''' the explicitly private ones below.
    ''' </summary>
    Const ValueTen As Integer = 10
    Const ValueNineteen As Integer = 19
    Const ValueTwentyTwo As Integer = 22
    Const ValueFiftyEight As Integer = 58

    ''' <summary>
    ''' Both counters start at zero until form code changes them.
    ''' </summary>
    Private _firstCounter As Integer
    Private _secondCounter As Integer

    ''' <summary>
    ''' The S suffix types these as Short, so comparing them with Short values needs no conversion
    ''' under Option Strict.
    ''' </summary>
    Private Const ShortMinusOne As Short = -1S
    Private Const ShortOne As Short = 1S
    Private Const ShortTwo As Short = 2S
    Private Const ShortThree As Short = 3S
    Private Const ShortFour As Short = 4S
    Private Const ShortFive As Short = 5S
    Private Const ShortSix As Short = 6S
    Private Const ShortEightyTwo As Short = 82S
    Private Const ShortEightyNine As Short = 89S

    ''' <summary>
    ''' These are typed Long so Long arithmetic and comparisons compile under Option Strict without
    ''' narrowing.
    ''' </summary>
    Private Const LongZero As Long = 0
    Private Const LongTwo As Long = 2
    Private Const LongFlagValue As Long = 536870913

    Private Const UShortA As UShort = 36082
    Private Const UShortB As UShort = 1362
    Private Const UShortC As UShort = 37291
    Private Const UShortE As UShort = 26745
    Private Const UShortF As UShort = 10181
    Private Const UShortG As UShort = 28342
    Private Const UShortH As UShort = 29725
    Private Const UShortI As UShort = 34694
    Private Const UShortJ As UShort = 32859
    Private Const UShortK As UShort = 17741
    Private Const UShortL As UShort = 12629
#End Region

    ''' <summary>
    ''' InitializeComponent must run here before any control field is touched, because until then
    ''' every control field is Nothing.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

End Class
