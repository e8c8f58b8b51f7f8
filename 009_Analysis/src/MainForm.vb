' Main window of a set of log-processing tools, each opened from a button once a licence check
' allows it. A timer started at load calls the dongle DLL through KFUNC and stamps the time of
' each check. Every tool button goes through AllowedToRun, which reads the flag that check guards
' and otherwise opens the licence dialog with the DLL's last error code. Most tools are built by
' OpenTool with the shared StatusReporter; the merger and the one-off cleaning job are started
' directly. DPI awareness is requested in the constructor.
Imports System.Runtime.CompilerServices

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form
#Region "Declarations, Structures, ..."

#Region "DPI Aware"
	''' <summary>
	''' Takes the enum so its integer values go straight to shcore.dll; the constructor discards the
	''' returned result.
	''' </summary>
	Public Declare Function SetProcessDpiAwareness Lib "shcore.dll" (ByVal Value As DpiAwareness) As Integer

	Public Enum DpiAwareness
		Unaware = 0
		SystemAware = 1
		PerMonitorAware = 2
	End Enum
#End Region

#Region "Key Lock declarations"
	''' <summary>
	''' Device ID picks the port kind from the KEYLOCK_ constants and the function number one of the
	''' LOKEY_ codes. A Declare is resolved at its first call, so a missing DLL only surfaces as an
	''' exception at that call.
	''' </summary>
	Public Declare Function KFUNC Lib "KL2DLL32.DLL" (ByVal DEVICEID As Integer, ByVal FUNCTION_NUMBER As Integer, ByVal Param1 As Integer, ByVal Param2 As Integer) As UInt32
	''' <summary>
	''' Read only by the licence dialog handler, to report why the last key call failed.
	''' </summary>
	Public Declare Function GETLASTKEYERROR Lib "KL2DLL32.DLL" () As Integer
#End Region

#Region "Private Members"

	Private Class LogBatch
		Public Name As String = ""
		Public Path As String = StringTable.jq(77074)
		Public Fields As New List(Of FieldSet)
	End Class

	Private Class PathGroup
		Public Label As String = ""
		Public Description As String = ""
		Public Items As New List(Of PathItem)
	End Class

	Private Class FieldSet
		Public Key As String = ""
		''' <summary>
		''' Add throws on a duplicate key, while assigning through the indexer overwrites the old
		''' value.
		''' </summary>
		Public Values As New Dictionary(Of String, String)
	End Class

	Private Class PathItem
		Public Label As String = ""
		Public Lookup As New Dictionary(Of String, String)
	End Class

#End Region

#Region "Timer control members"
	''' <summary>
	''' Read by AllowedToRun; the timer tick sets it to False whenever the key call throws, so
	''' losing the DLL locks the tools again at the next tick.
	''' </summary>
	Private mblnAllowedToRun As Boolean = False
	Private mdateStartTime As Date = CDate(StringTable.jq(77074))
	Private mintLicenseRunLimitDays As Integer = 0
	Private mstrLicenseSearchString As String = ""
	Private mstrLicenseVersion As String = ""
	Private mlongLicenseKey As Long = 0
	''' <summary>
	''' Both this stamp and the first-check flag below are updated on every tick, whether or not the
	''' key call succeeded.
	''' </summary>
	Private mdateLastLicenseCheck As Date
	Private mblnFirstLicenseCheck As Boolean = True

#End Region

#Region "Modular data members"
	''' <summary>
	''' Created in Load and passed to each form OpenTool builds, so all of them report through one
	''' instance.
	''' </summary>
	Private mclsReporter As StatusReporter

	Private mstrValueA As String
	Private mstrValueB As String
	Private mstrValueC As String

	''' <summary>
	''' Each field holds the latest instance opened from its button; another click replaces the
	''' reference without closing the earlier window.
	''' </summary>
	Private mclsExportJob As ExportJob
	Private mclsCleanerForm As CleanerForm
	Private mclsMergeProcessor As MergeProcessor
	Private mclsConcatForm As ConcatForm
	Private mclsSplitterForm As SplitterForm
	Private mclsExtractorForm As ExtractorForm
	Private mclsLogSettingsForm As LogSettingsForm
    Private mclsSailmonWindLogForm As WindLogForm
    Private mclsSailmonExtractSel As WindLogForm
    Private mclsUtcExportForm As UtcExportForm
    Private mclsMainForm2 As MainForm2
    Private mclsExpeditionWindLogForm As WindLogForm
#End Region

#End Region

#Region "Form Load"
	Public Sub New()
		' This call is required by the designer.
		InitializeComponent()
		' Add any initialization after the InitializeComponent() call.
		Try
			' Wrapped in Try so that if shcore.dll or its export cannot be loaded the exception is
			' swallowed and the form still opens.
			SetProcessDpiAwareness(DpiAwareness.SystemAware)
		Catch ex As Exception
		End Try

	End Sub

#End Region

#Region "Constants"

	Private Const MARGIN_SEPARATION_WIDTH As Integer = 6
	Private Const MARGIN_SEPARATION_HEIGHT As Integer = 10
	Private Const BUTTON_WIDTH As Integer = 58
	Private Const BUTTON_HEIGHT As Integer = 30

#End Region

#Region "calculated numbers"

	Private mintUsableWidth As Integer
	Private mintUsableHeight As Integer

#End Region

#Region "key lock device functions"
	''' <summary>
	''' Device IDs for KFUNC's first argument; the tick uses the USB one.
	''' </summary>
	Const KEYLOCK_INVALID As Short = -1
	Const KEYLOCK_LPT1 As Short = &H1
	Const KEYLOCK_LPT2 As Short = &H2
	Const KEYLOCK_LPT3 As Short = &H3
	Const KEYLOCK_PCUSB As Short = &H4
	Const KEYLOCK_PCNET As Short = &H5
	Const KEYLOCK_MCNET As Short = &H6

	''' <summary>
	''' Function numbers for KFUNC's second argument; only the connect code is called here.
	''' </summary>
	Const LOKEY_CONNECT As Short = &H52
	Const LOKEY_LICENSE As Short = &H59

	' Encryption types
	Const NONE As Long = 0
	Const USE_OPEN_ENCRYPTION As Long = 2
	Const USE_OPEN_ENCRYPTION_LOCAL As Long = 536870913

    ' Vendor codes
    Const VENDOR_CODE_DEBUG As UShort = 36082
    ''' <summary>
    ''' Vendor codes go into KFUNC's third argument; a UShort such as 17741 widens to Integer
    ''' unchanged.
    ''' </summary>
    Const VENDOR_CODE_KEYLOCK As UShort = 1362
    Const VENDOR_CODE_TRANSFER As UShort = 37291
    Const VENDOR_CODE_AERODRAW As UShort = 26745
    Const VENDOR_CODE_BARNACLE_BILL As UShort = 10181
    Const VENDOR_CODE_BARNACLE_BILL_DEBUG As UShort = 28342
    Const VENDOR_CODE_WAAASETTINGS As UShort = 29725
    Const VENDOR_CODE_BARNACLE_PILOT As UShort = 34694
    Const VENDOR_CODE_LOCKBUS As UShort = 32859
    Const VENDOR_CODE_SAILMON_CLEANER As UShort = 17741
    Const VENDOR_CODE_SAILMON_CLEANER_DEBUG As UShort = 12629

#End Region

#Region "methods"

	''' <summary>
	''' The reporter must exist before any tool button can build a form. The timer's first tick only
	''' comes after one interval, so until then mblnAllowedToRun keeps its False default.
	''' </summary>
	Private Sub MainForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
		mclsReporter = New StatusReporter
		tmrLicenseCheck.Start()
	End Sub

	''' <summary>
	''' The key check: the dongle's DLL answers through KFUNC. Without the DLL the call throws and
	''' the tools stay locked. What a key's answer unlocks is not in the repository, so nothing here
	''' sets mblnAllowedToRun.
	''' </summary>
	Private Sub tmrLicenseCheck_Tick(sender As Object, e As EventArgs) Handles tmrLicenseCheck.Tick
		' Stamped before the call so the attempt time is kept even when the call throws.
		mdateLastLicenseCheck = Now
		Try
			' The return value is discarded; only an exception changes the flag.
			KFUNC(KEYLOCK_PCUSB, LOKEY_CONNECT, VENDOR_CODE_SAILMON_CLEANER, 0)
		Catch ex As Exception
			mblnAllowedToRun = False
		End Try
		mblnFirstLicenseCheck = False
	End Sub

	''' <summary>True when the licence lets the tools run; otherwise the key prompt is shown.</summary>
	Private Function AllowedToRun() As Boolean
		' Otherwise reuses the menu handler, which never reads its Nothing arguments, to show the
		' licence dialog, then returns False so the caller stops before creating anything.
		If mblnAllowedToRun Then Return True
		mnuEnterNewLicense_Click(Nothing, Nothing)
		Return False
	End Function

	Private Sub mnuEnterNewLicense_Click(sender As Object, e As EventArgs) Handles mnuEnterNewLicense.Click
		Dim errorCode As String = ""
		Try
			' When the DLL cannot be called, the exception type name stands in the dialog where
			' the key error code would be.
			errorCode = CStr(GETLASTKEYERROR())
		Catch ex As Exception
			errorCode = ex.GetType.Name
		End Try
		' Using disposes the modal dialog after it closes; the key is passed as decimal text, 0 by
		' default.
		Using frm As New LicenseForm(Me.Text, mintLicenseRunLimitDays, errorCode, CStr(mlongLicenseKey), Me.Icon)
			frm.ShowDialog(Me)
		End Using
	End Sub

	Private Sub mnuExit_Click(sender As Object, e As EventArgs) Handles mnuExit.Click
		Me.Close()
	End Sub

	Private Sub mnuAbout_Click(sender As Object, e As EventArgs) Handles mnuAbout.Click
		Using frm As New AboutForm
			frm.ShowDialog(Me)
		End Using
	End Sub

	Private Sub mnuCheckForUpdates_Click(sender As Object, e As EventArgs) Handles mnuCheckForUpdates.Click
		MessageBox.Show(Me, "Version " & g_stringVersion, Me.Text)
	End Sub

	''' <summary>Shows the tool form that create makes, kept in its field, once the licence lets the tools run.</summary>
	Private Sub OpenTool(Of T As Form)(ByRef field As T, ByVal create As Func(Of T))
		' ByRef lets the caller's field receive the new form, and create runs only after the check
		' passes, so nothing is built when it fails.
		If Not AllowedToRun() Then Return
		field = create()
		' Show is modeless, so the handler returns at once and the tool runs beside the main
		' window.
		field.Show()
	End Sub

	Private Sub btnLogCleaner_Click(sender As Object, e As EventArgs) Handles btnLogCleaner.Click
		OpenTool(mclsCleanerForm, Function() New CleanerForm(mclsReporter, "", "", ""))
	End Sub

	Private Sub btnLogConcat_Click(sender As Object, e As EventArgs) Handles btnLogConcat.Click
		OpenTool(mclsConcatForm, Function() New ConcatForm(mclsReporter, ""))
	End Sub

	Private Sub btnLogMerger_Click(sender As Object, e As EventArgs) Handles btnLogMerger.Click
		If Not AllowedToRun() Then Return
		mclsMergeProcessor = New MergeProcessor()
		' MergeProcessor is started without a form here; Start receives this form as its argument.
		mclsMergeProcessor.Start(Me)
	End Sub

	Private Sub btnLogSplitter_Click(sender As Object, e As EventArgs) Handles btnLogSplitter.Click
		OpenTool(mclsSplitterForm, Function() New SplitterForm(mclsReporter, ""))
	End Sub

	Private Sub btnLogExtract_Click(sender As Object, e As EventArgs) Handles btnLogExtract.Click
		OpenTool(mclsExtractorForm, Function() New ExtractorForm(mclsReporter, ""))
	End Sub

	Private Sub btnNmeaToLog_Click(sender As Object, e As EventArgs) Handles btnNmeaToLog.Click
		OpenTool(mclsLogSettingsForm, Function() New LogSettingsForm(mclsReporter, ""))
	End Sub

	Private Sub btnKmlToLog_Click(sender As Object, e As EventArgs) Handles btnKmlToLog.Click
		OpenTool(mclsUtcExportForm, Function() New UtcExportForm(mclsReporter, ""))
	End Sub

	Private Sub btnGpxToLog_Click(sender As Object, e As EventArgs) Handles btnGpxToLog.Click
		OpenTool(mclsMainForm2, Function() New MainForm2(mclsReporter, ""))
	End Sub

	Private Sub btnSailmonCleaner_Click(sender As Object, e As EventArgs) Handles btnSailmonCleaner.Click
		OpenTool(mclsSailmonWindLogForm, Function() New WindLogForm(mclsReporter, ""))
	End Sub

	Private Sub btnExpeditionLogCleaner_Click(sender As Object, e As EventArgs) Handles btnExpeditionLogCleaner.Click
		' Builds the same WindLogForm type with the same arguments as the Sailmon button, but
		' keeps it in its own field.
		OpenTool(mclsExpeditionWindLogForm, Function() New WindLogForm(mclsReporter, ""))
	End Sub

	''' <summary>
	''' Cleans a log the user picks into a file the user names, behind the splash, with the settings
	''' the Log Cleaner saved (File > Save config).
	''' </summary>
	Private Sub btnAdrenaLogCleaner_Click(sender As Object, e As EventArgs) Handles btnAdrenaLogCleaner.Click
		If Not AllowedToRun() Then Return
		' All three dialogs are disposed when the block ends, including on each early Return after
		' a cancel.
		Using cfg As New OpenFileDialog, ofd As New OpenFileDialog, sfd As New SaveFileDialog
			cfg.Title = "Log Cleaner settings"
			If cfg.ShowDialog(Me) <> DialogResult.OK Then Return
			ofd.Title = "Log to clean"
			If ofd.ShowDialog(Me) <> DialogResult.OK Then Return
			' Suggests the input name with _clean before the extension, e.g. log.csv gives
			' log_clean.csv.
			sfd.FileName = IO.Path.GetFileNameWithoutExtension(ofd.FileName) & "_clean" & IO.Path.GetExtension(ofd.FileName)
			If sfd.ShowDialog(Me) <> DialogResult.OK Then Return
			' Arguments are the settings file, the log and the output; only the chosen paths are
			' passed, and the dialogs are disposed once the block ends.
			mclsExportJob = New ExportJob(cfg.FileName, ofd.FileName, sfd.FileName, Nothing)
			mclsExportJob.Start()
		End Using
	End Sub

#End Region

End Class

''' <summary>
''' Options carried as public fields; Index, Offset and Limit start at -1, apart from any
''' non-negative value a caller sets.
''' </summary>
Public Class ProcessingOptions
	Public IsEnabled As Boolean = False
	Public InputPath As String = ""
	Public OutputPath As String = ""
	Public Filter As String = ""
	Public Index As Integer = -1
	Public Offset As Integer = -1
	Public Limit As Integer = -1
	Public IsSorted As Boolean = False
	Public IsMerged As Boolean
	Public IsSplit As Boolean = False
	Public Prefix As String = ""
	Public Suffix As String = ""
	Public Separator As String = ""
	Public IsValid As Boolean = False
End Class

''' <summary>
''' Product and licence details. The array and string defaults call StringTable.jq each time an
''' instance is built; DaysRemaining and MaxUses start at -1 and ExpiryDate at Date.MinValue until
''' filled in.
''' </summary>
Public Class AppInfo
	Public PrimaryNames As String() = {StringTable.jq(57253), StringTable.jq(49074)}
	Public SecondaryNames As String() = {StringTable.jq(57253), StringTable.jq(57236), StringTable.jq(77256), StringTable.jq(77283)}
	Public Keywords As String() = {StringTable.jq(49057), StringTable.jq(33643), StringTable.jq(33623), StringTable.jq(57217), StringTable.jq(77392), StringTable.jq(49074), StringTable.jq(57190)}
	Public ExtraNames As String() = {StringTable.jq(57253), StringTable.jq(57190), StringTable.jq(62779)}
	Public IsRegistered As Boolean = False
	Public LicenseKey As String = ""
	Public LicenseOwner As String = ""
	Public DaysRemaining As Integer = -1
	Public MaxUses As Integer = -1
	Public Product As String = StringTable.jq(57253)
	Public Edition As String = StringTable.jq(57253)
	Public ExpiryDate As Date = Date.MinValue
	Public IsTrial As Boolean = False
	Public Email As String = ""
	Public Company As String = ""
	Public Version As String = StringTable.jq(57253)
End Class

''' <summary>
''' Adds logging switches to DataSeries2; these field initialisers run after the base constructor.
''' </summary>
Public Class LogOptions
	Inherits DataSeries2

	Public IsEnabled As Boolean = True
	Public Level As Integer = -1
	Public IsVerbose As Boolean
	Public IsQuiet As Boolean
	Public IsOverwrite As Boolean
	Public IsDebug As Boolean = False
End Class
