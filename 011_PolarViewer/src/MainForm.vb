Imports System.Runtime.InteropServices
Imports CommonFilesUtil.JalneRel
Imports TD.SandDock

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "variables declarations"
    ''' <summary>
    ''' Set by ReadPolar to the folder of the last file it was given, even when that read fails, and
    ''' used as the starting folder of the open and save dialogs; while it is empty or Nothing the
    ''' dialogs keep their own default folder.
    ''' </summary>
    Dim sLastPolarDir As String
    Dim PolarFileLoaded As Boolean = True
    ''' <summary>
    ''' True only while ReadPolar is inside the reader call; the Finally in ReadPolar clears it even
    ''' when the reader throws, so it cannot stay set after a failed read.
    ''' </summary>
    Dim bParsingInProcess As Boolean = False
    Dim bHelpViewerOpened As Boolean = False
#End Region

#Region "VARIABLES !!!"
#Region "VARIABLE STORAGE"
    ''' <summary>
    ''' Maps each DocumentKey to its PolarDocument. DocumentKey does not override Equals or
    ''' GetHashCode, so lookups here and in both dictionaries match by object identity: the exact
    ''' key instance stored in _TabPolars must be used, and two documents with the same path and
    ''' format still get separate entries.
    ''' </summary>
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
    ''' <summary>
    ''' The tab whose document ActiveDocument returns. NewDocument and the activation handler set
    ''' it, and Close clears it; FollowPolar and SavePolar cast it to TabbedDocument and expect it
    ''' to be registered in _TabPolars.
    ''' </summary>
    Private dckActivePolar As DockControl
    Private dckPersistentDoc As DockControl
    ''' <summary>
    ''' Takes the old value of dckActivePolar each time a different tab becomes the active one.
    ''' </summary>
    Private dckPreviousPolar As DockControl
    Private dckhelp As DockControl
#End Region

#Region "variables Declarations"

    ''' <summary>
    ''' Set to True by import, undo and redo. It goes back to False only after a successful Save or
    ''' Save As; exports leave it as it is.
    ''' </summary>
    Private _HasChanged As Boolean = False

#Region "KEY MANAGEMENT"
    Dim sQuoteLicenseRate As String
    Dim sQuoteLicenseDays As String
    ''' <summary>
    ''' Stays False until the first license timer tick or a manual check. SavePolar refuses to write
    ''' while it is False.
    ''' </summary>
    Dim bLicenseValid As Boolean = False
    Dim CheckCounterStart As Date = CDate("1970,01,01")
    Dim ServerDelta As Integer = 0
    Dim CurrOption As String = ""
    Dim CurrValue As String = ""
    Dim LicExtDelta2Save As Long = 0
    Dim LicExpDate As Date
    Dim time_lock_flag As Boolean = False
    ''' <summary>
    ''' Lets the first license timer tick switch the timer to its long interval, so only that first
    ''' tick runs at the designer's interval.
    ''' </summary>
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
    ''' <summary>
    ''' Command numbers are sent unchanged as the first KFUNC argument; IsLicenseKeyValid sends
    ''' KeyCmdCheck in its first call.
    ''' </summary>
    Private Const KeyCmdCheck As Short = 1
    Private Const KeyCmdReadAuth As Short = 2
    Private Const KeyCmdSerialNumber As Short = 3
    Private Const KeyCmdReadValue As Short = 4
    Private Const KeyCmdWriteAuth As Short = 5
    Private Const KeyCmdWriteValue As Short = 6

    ' keybaord events
    Private Const KB_DOWN As Short = 82
    ''' <summary>
    ''' CallKeyFunction does not read the key error after KB_DOWN or KB_UP, so its status stays 0
    ''' for them.
    ''' </summary>
    Private Const KB_UP As Short = 89

    ''' <summary>
    ''' The statuses IsLicenseKeyValid accepts from the check command; any other status rejects the
    ''' key at once.
    ''' </summary>
    Private Const KeyOptionNone As Long = 0L
    Private Const KeyOptionTwo As Long = 2L
    Private Const KeyOptionFlags As Long = 536870913L

    ''' <summary>
    ''' KeyCode01 to KeyCode03 go with the check command, KeyCode08 is mixed into the second command
    ''' number, and KeyCode04 and KeyCode05 are the words the second call must return.
    ''' </summary>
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
    ''' <summary>
    ''' Read after KFUNC to get the status of that call; when it gives 0, CallKeyFunction falls back
    ''' to the Win32 last error.
    ''' </summary>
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
        ' Keeps dckActivePolar in step with the tab the user picks and redraws that tab's polar.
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
        ' The license is checked only from this tick and from the Enter New License item, so
        ' bLicenseValid stays False until the timer first fires.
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
        ' The three graph items share one handler, which makes them behave as a single choice and
        ' redraws with the chosen curve.
        AddHandler mnuView_BspGraph.Click, AddressOf mnuView_Graph_Click
        AddHandler mnuView_VmgGraph.Click, AddressOf mnuView_Graph_Click
        AddHandler mnuView_SecPreMile.Click, AddressOf mnuView_Graph_Click
        AddHandler mnuFile_OpenOverlayPolar_plm.Click, AddressOf mnuFile_OpenOverlayPolar_Click
        AddHandler mnuFile_OpenOverlayPolar_dfw.Click, AddressOf mnuFile_OpenOverlayPolar_Click
        AddHandler mnuFile_OpenOverlayPolar_exp.Click, AddressOf mnuFile_OpenOverlayPolar_Click
        AddHandler mnuFile_OpenOverlayPolar_adr.Click, AddressOf mnuFile_OpenOverlayPolar_Click
        AddHandler mnuView_OverlaidPolarsLegend.Click, AddressOf mnuView_OverlaidPolarsLegend_Click
        ' The handler stops the timer on its first tick, so each Start brings the form forward
        ' once.
        AddHandler tmrBringToFront.Tick, AddressOf tmrBringToFront_Tick
        AddHandler mnuFile_ImportORC.Click, AddressOf mnuFile_ImportORC_Click
        AddHandler mnuFile_ImportVPP.Click, AddressOf mnuFile_ImportVPP_Click
    End Sub
#End Region

#Region "polar documents"
    Private Const ERROR_LOG_FILE As String = "ErrorLog.txt"
    ''' <summary>
    ''' CurveValue divides this by the boat speed, so a speed in miles per hour becomes seconds per
    ''' mile: 6 gives 600 and 8 gives 450.
    ''' </summary>
    Private Const SECONDS_PER_HOUR As Double = 3600
    ''' <summary>
    ''' Row i of a table takes colour i Mod 12, so rows 0 and 12 are both blue.
    ''' </summary>
    Private ReadOnly TwsColours() As Color = {Color.Blue, Color.Red, Color.Green, Color.Orange, Color.Magenta, Color.Cyan, Color.Yellow, Color.Brown, Color.Lime, Color.Pink, Color.Violet, Color.White}
    ''' <summary>
    ''' The n-th overlay takes colour n Mod 4, so the fifth overlay is Silver again, like the first.
    ''' </summary>
    Private ReadOnly OverlayColours() As Color = {Color.Silver, Color.Gold, Color.Aquamarine, Color.Salmon}
    ''' <summary>
    ''' Numbers the titles of New documents. It only goes up, so closing a document does not free
    ''' its number.
    ''' </summary>
    Private iNewPolarCount As Integer = 0
    ''' <summary>
    ''' Both words are written by every CallKeyFunction call as the low and high 16 bits of the
    ''' KFUNC result, and IsLicenseKeyValid reads and rotates them between its two calls, so the
    ''' calls must not be interleaved with other key calls.
    ''' </summary>
    Private iKeyWordLow As Integer
    Private iKeyWordHigh As Integer
    ''' <summary>
    ''' Makes the timer report a missing key once per lapse rather than on every tick.
    ''' </summary>
    Private bNoKeyReported As Boolean = False

    Private ReadOnly Property ErrorLogPath As String
        Get
            ' The log sits in the per-user local application data folder, so each Windows user has
            ' a log of their own.
            Return IO.Path.Combine(Application.LocalUserAppDataPath, ERROR_LOG_FILE)
        End Get
    End Property

    ''' <summary>
    ''' Shows a message in the info panel; errors also go to the error log.
    ''' </summary>
    Private Sub ShowMessage(msg As String, Optional bError As Boolean = False)
        ' The line break is added only when the panel already has text, so the first message
        ' starts on the first line.
        txtMessage.AppendText(IIf(txtMessage.Text = "", "", vbCrLf) & msg)
        If bError Then
            Try
                ' Each log line is timestamp, tab, message. The empty Catch stops a locked or
                ' unwritable log from turning a reported error into a new exception.
                IO.File.AppendAllText(ErrorLogPath, Now.ToString("yyyy-MM-dd HH:mm:ss") & vbTab & msg & vbCrLf)
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Function ActiveDocument() As PolarDocument
        ' Gives Nothing when no tab is active, when the active dock control is not a tabbed
        ' document, or when the tab has no document registered, such as the designer's tabPolar
        ' before its first NewDocument.
        If IsNothing(dckActivePolar) OrElse Not TypeOf dckActivePolar Is TabbedDocument Then Return Nothing
        Dim tab As TabbedDocument = CType(dckActivePolar, TabbedDocument)
        If Not _TabPolars.ContainsKey(tab) Then Return Nothing
        ' The key comes from _TabPolars, so it is the same instance that _ItemsTable was filled
        ' with.
        Return CType(_ItemsTable(_TabPolars(tab)), PolarDocument)
    End Function

    ''' <summary>
    ''' The designer's tabPolar holds the first document; later ones get a tab of their own.
    ''' </summary>
    Private Function NewDocument(Title As String, Path As String, Format As PolarFileFormatEnum) As PolarDocument
        Dim tab As TabbedDocument
        ' tabPolar is registered while it holds a document; once that document is closed its entry
        ' is removed and the next NewDocument reuses tabPolar after clearing its old controls.
        If _TabPolars.ContainsKey(tabPolar) Then
            tab = New TabbedDocument()
            tab.Manager = sdmSandDockManager
        Else
            tab = tabPolar
            tab.Controls.Clear()
        End If
        tab.Text = Title
        ' A newly created tab, or tabPolar after its tab was closed, may have no parent; adding it
        ' to DocumentContainer1 is what makes it show.
        If tab.Parent Is Nothing Then DocumentContainer1.Controls.Add(tab)

        Dim doc As New PolarDocument
        ' Each document has the polar graph with its legend label in the top panel and the curve
        ' graph in the bottom panel; ShowPolar and PlotPolar draw into these controls through the
        ' PolarDocument fields.
        Dim split As New SplitContainer
        split.Dock = DockStyle.Fill
        doc.grPolar = New NationalInstruments.UI.WindowsForms.ScatterGraph
        doc.grPolar.Dock = DockStyle.Fill
        doc.grCurves = New NationalInstruments.UI.WindowsForms.ScatterGraph
        doc.grCurves.Dock = DockStyle.Fill
        doc.lblLegend = New Label
        doc.lblLegend.Dock = DockStyle.Top
        doc.lblLegend.AutoSize = True
        split.Panel1.Controls.Add(doc.grPolar)
        split.Panel1.Controls.Add(doc.lblLegend)
        split.Panel2.Controls.Add(doc.grCurves)
        tab.Controls.Add(split)

        ' A fresh key object for every document, so the Add calls below cannot meet a duplicate
        ' key; the tab is either new or the unregistered tabPolar.
        Dim key As New DocumentKey
        key.Path = Path
        key.Format = Format
        ' All three maps are filled here together, and Close removes from all three together.
        _Polars.Add(key, tab)
        _TabPolars.Add(tab, key)
        _ItemsTable.Add(key, doc)

        ' The active tab is switched before Activate, so the activation handler sees the same tab,
        ' returns early and does not redraw the still empty document.
        dckPreviousPolar = dckActivePolar
        dckActivePolar = tab
        tab.Activate()
        Return doc
    End Function

    ''' <summary>
    ''' Asks for a file and reads it in one of the table formats, or as ORC/VPP text when bOrc or
    ''' bVpp is set. A refused file is reported and gives Nothing.
    ''' </summary>
    Private Function LoadPolar(Title As String, Format As PolarFileFormatEnum, Optional bOrc As Boolean = False, Optional bVpp As Boolean = False) As clPolar
        ' The dialog's Filter is not set here; each caller sets it first, or the filter from the
        ' last use stays.
        ofdOpenFile.Title = Title
        If Not String.IsNullOrEmpty(sLastPolarDir) Then ofdOpenFile.InitialDirectory = sLastPolarDir
        ' Cancel gives Nothing with no message, and callers handle it the same way as a refused
        ' file.
        If ofdOpenFile.ShowDialog(Me) <> DialogResult.OK Then Return Nothing
        Return ReadPolar(ofdOpenFile.FileName, Format, bOrc, bVpp)
    End Function

    Private Function ReadPolar(FilePath As String, Format As PolarFileFormatEnum, bOrc As Boolean, bVpp As Boolean) As clPolar
        ' The directory is kept even if the file then cannot be read.
        sLastPolarDir = IO.Path.GetDirectoryName(FilePath)
        txtLastPolarDir.Text = sLastPolarDir

        Dim warning As String = "", err As String = ""
        Dim pol As clPolar
        bParsingInProcess = True
        Me.Cursor = Cursors.WaitCursor
        Try
            ' The ORC and VPP reader ignores Format; only bVpp tells it which of the two text
            ' layouts to expect.
            If bOrc Or bVpp Then
                pol = PolarFiles.ReadPolarText(FilePath, bVpp, warning, err)
            Else
                pol = PolarFiles.ReadPolarFile(FilePath, Format, warning, err)
            End If
        Finally
            Me.Cursor = Cursors.Default
            bParsingInProcess = False
        End Try
        ' A reader that returns Nothing has its error text logged; if the reader throws instead,
        ' the exception passes on to the caller after the Finally has reset the cursor and flag.
        If IsNothing(pol) Then
            ShowMessage("Unable to read " & FilePath & ": " & err, True)
            Return Nothing
        End If
        ' Warnings go only to the info panel, not to the error log.
        If warning <> "" Then ShowMessage(pol.PolarName & ": " & warning)
        ShowMessage("Polar read: " & FilePath)
        Return pol
    End Function

    ''' <summary>
    ''' An imported polar replaces the active document's polar (Undo brings the previous one
    ''' back); with no document open it opens one.
    ''' </summary>
    Private Sub ImportPolar(pol As clPolar, Format As PolarFileFormatEnum)
        ' A cancelled or failed load changes nothing.
        If IsNothing(pol) Then Exit Sub
        Dim doc As PolarDocument = ActiveDocument()
        ' With no active document the import opens a tab titled after the polar, and its key
        ' starts with the Format given here.
        If IsNothing(doc) Then doc = NewDocument(pol.PolarName, pol.FilePath, Format)
        doc.SetPolar(pol)
        ' Must run after SetPolar, because it reads the new doc.Polar to retitle the tab and
        ' update the key.
        FollowPolar(doc)
        _HasChanged = True
        ShowPolar(doc)
    End Sub

    ''' <summary>
    ''' The active tab's title and key follow the polar it shows, so Save writes where that polar
    ''' came from.
    ''' </summary>
    Private Sub FollowPolar(doc As PolarDocument)
        ' Callers reach this only after ActiveDocument returned a document, which means
        ' dckActivePolar is a registered tab and the cast and lookup succeed.
        Dim key As DocumentKey = _TabPolars(CType(dckActivePolar, TabbedDocument))
        ' The key is changed in place; because the maps match keys by identity, no entry has to be
        ' re-added.
        key.Path = doc.Polar.FilePath
        ' The key takes the polar's own type, which replaces the Format that ImportPolar passed to
        ' NewDocument; an ORC or VPP import leaves whatever type its reader set.
        key.Format = doc.Polar.PolarType
        dckActivePolar.Text = doc.Polar.PolarName
    End Sub

    Private Sub ShowPolar(doc As PolarDocument)
        ' With no active document the graphs and lblNumbers are left as they are; a document whose
        ' polar is missing or not loaded gets cleared graphs and labels below.
        If IsNothing(doc) OrElse IsNothing(doc.grPolar) Then Exit Sub
        doc.grPolar.Plots.Clear()
        doc.grCurves.Plots.Clear()
        doc.lblLegend.Text = ""
        lblNumbers.Text = ""
        If IsNothing(doc.Polar) OrElse Not doc.Polar.Loaded Then Exit Sub

        ' The largest speed of the main polar and of every overlay sets the radius, so all curves
        ' fit on the polar graph.
        Dim maxBsp As Double = doc.Polar.GetMaxValue
        Dim iColour As Integer = 0
        For Each overlay As clPolar In doc.Overlays
            maxBsp = Math.Max(maxBsp, overlay.GetMaxValue)
            ' Overlays are plotted before the main polar, so the main polar is drawn last and on
            ' top.
            PlotPolar(doc, overlay, OverlayColours(iColour Mod OverlayColours.Length), NationalInstruments.UI.LineStyle.Dash)
            iColour += 1
        Next
        ' Color.Empty makes PlotPolar colour each TWS row on its own.
        PlotPolar(doc, doc.Polar, Color.Empty, NationalInstruments.UI.LineStyle.Solid)

        If mnuView_TargetLines.Checked Then
            Dim twaUp() As Double = Nothing, bspUp() As Double = Nothing, twaDn() As Double = Nothing, bspDn() As Double = Nothing
            ' When GetTargets gives True, its upwind and downwind arrays are each drawn as white
            ' target points; when it gives False only a message is shown.
            If PolarFiles.GetTargets(doc.Polar, twaUp, bspUp, twaDn, bspDn) Then
                AddTargetPlots(doc, twaUp, bspUp)
                AddTargetPlots(doc, twaDn, bspDn)
            Else
                ShowMessage(doc.Polar.PolarName & ": no VMG targets to draw.")
            End If
        End If

        ' The polar plot has the bow up: x = BSP·sin(TWA), y = BSP·cos(TWA).
        Dim r As Double = Math.Ceiling(maxBsp * 1.1)
        doc.grPolar.XAxes(0).Range = New NationalInstruments.UI.Range(0, r)
        doc.grPolar.YAxes(0).Range = New NationalInstruments.UI.Range(-r, r)
        ' The curve graph's X axis is the TWA in degrees.
        doc.grCurves.XAxes(0).Range = New NationalInstruments.UI.Range(0, 180)
        ' Both limits start at 0, so the Y axis always includes zero; negative downwind VMG lowers
        ' the floor, and a top of 7.6 becomes Ceiling(7.98) = 8.
        Dim yMin As Double = 0, yMax As Double = 0
        For Each p As NationalInstruments.UI.ScatterPlot In doc.grCurves.Plots
            For Each v As Double In p.GetYData
                yMin = Math.Min(yMin, v) : yMax = Math.Max(yMax, v)
            Next
        Next
        doc.grCurves.YAxes(0).Range = New NationalInstruments.UI.Range(Math.Floor(yMin), Math.Ceiling(yMax * 1.05))

        Dim legend As String = doc.Polar.PolarName & "  TWS " & String.Join(" ", doc.Polar.TWS)
        For Each overlay As clPolar In doc.Overlays
            legend &= vbCrLf & "- - " & overlay.PolarName
        Next
        doc.lblLegend.Text = legend
        doc.lblLegend.Visible = mnuView_OverlaidPolarsLegend.Checked
        ' The TWA count shown is that of the first TWS row; other rows may have a different count.
        lblNumbers.Text = doc.Polar.PolarName & ": " & doc.Polar.TWS.Length & " TWS x " & doc.Polar.TWAi(0).Length & " TWA, max BSP " & Math.Round(doc.Polar.GetMaxValue, 2)
    End Sub

    ''' <summary>
    ''' One curve per TWS row of the table on both graphs. Color.Empty gives each TWS its own
    ''' colour.
    ''' </summary>
    Private Sub PlotPolar(doc As PolarDocument, pol As clPolar, colour As Color, style As NationalInstruments.UI.LineStyle)
        ' Each TWS row i has its own TWA array TWAi(i), so rows can differ in length; ValueArr(i,
        ' j) is the speed at row i and the j-th angle of that row.
        For i As Integer = 0 To UBound(pol.TWS)
            Dim twa() As Double = pol.TWAi(i)
            Dim x As New List(Of Double), y As New List(Of Double), cx As New List(Of Double), cy As New List(Of Double)
            For j As Integer = 0 To UBound(twa)
                Dim bsp As Double = pol.ValueArr(i, j)
                x.Add(bsp * Math.Sin(twa(j) * Math.PI / 180))
                y.Add(bsp * Math.Cos(twa(j) * Math.PI / 180))
                Dim v As Double = CurveValue(twa(j), bsp)
                ' NaN values are left out of the curve graph only; the polar graph still gets a
                ' point at the origin for a zero speed.
                If Not Double.IsNaN(v) Then cx.Add(twa(j)) : cy.Add(v)
            Next
            ' IIf gives an Object here, which is converted back to Color on assignment.
            Dim c As Color = IIf(colour.IsEmpty, TwsColours(i Mod TwsColours.Length), colour)
            AddPlot(doc.grPolar, x.ToArray, y.ToArray, c, style, NationalInstruments.UI.PointStyle.None)
            AddPlot(doc.grCurves, cx.ToArray, cy.ToArray, c, style, NationalInstruments.UI.PointStyle.None)
        Next
    End Sub

    ''' <summary>
    ''' The graph chosen in the View menu: BSP, VMG (BSP·cos TWA) or seconds per mile (NaN at
    ''' zero speed).
    ''' </summary>
    Private Function CurveValue(twa As Double, bsp As Double) As Double
        If mnuView_VmgGraph.Checked Then Return bsp * Math.Cos(twa * Math.PI / 180)
        ' A speed of zero or below gives NaN, and PlotPolar leaves those points out of the curve.
        If mnuView_SecPreMile.Checked Then Return IIf(bsp > 0, SECONDS_PER_HOUR / bsp, Double.NaN)
        Return bsp
    End Function

    Private Sub AddTargetPlots(doc As PolarDocument, twa() As Double, bsp() As Double)
        ' The three arrays take their length from twa, so bsp must be at least as long.
        Dim x(UBound(twa)) As Double, y(UBound(twa)) As Double, cy(UBound(twa)) As Double
        For i As Integer = 0 To UBound(twa)
            x(i) = bsp(i) * Math.Sin(twa(i) * Math.PI / 180)
            y(i) = bsp(i) * Math.Cos(twa(i) * Math.PI / 180)
            cy(i) = CurveValue(twa(i), bsp(i))
        Next
        ' On the polar graph the targets are dots joined by a line; on the curve graph they are
        ' dots only, since the line style is None there.
        AddPlot(doc.grPolar, x, y, Color.White, NationalInstruments.UI.LineStyle.Solid, NationalInstruments.UI.PointStyle.SolidCircle)
        AddPlot(doc.grCurves, twa, cy, Color.White, NationalInstruments.UI.LineStyle.None, NationalInstruments.UI.PointStyle.SolidCircle)
    End Sub

    Private Sub AddPlot(gr As NationalInstruments.UI.WindowsForms.ScatterGraph, x() As Double, y() As Double, colour As Color, style As NationalInstruments.UI.LineStyle, points As NationalInstruments.UI.PointStyle)
        Dim plt As New NationalInstruments.UI.ScatterPlot
        plt.LineColor = colour
        plt.LineStyle = style
        plt.LineWidth = 2
        plt.PointStyle = points
        plt.PointColor = colour
        ' The plot is added to the graph before its data is set.
        gr.Plots.Add(plt)
        plt.PlotXY(x, y)
    End Sub

    ''' <summary>
    ''' Save, Save As and the exports share one handler. Save keeps the document's file and format
    ''' when it has both.
    ''' </summary>
    Private Sub SavePolar(sender As Object)
        Dim doc As PolarDocument = ActiveDocument()
        ' A missing polar is reported before the license is checked, and neither case writes to
        ' the log in the same way: only the license refusal is logged.
        If IsNothing(doc) OrElse IsNothing(doc.Polar) Then ShowMessage("No polar to save.") : Exit Sub
        If Not bLicenseValid Then ShowMessage("Saving a polar needs a valid license key.", True) : Exit Sub
        ' This is the key instance held in the maps, so writing Path and Format to it below
        ' changes the stored key.
        Dim key As DocumentKey = _TabPolars(CType(dckActivePolar, TabbedDocument))

        Dim format As PolarFileFormatEnum
        Dim path As String = ""
        ' Export items fix the format. Save and Save As use the document's format, and only Save
        ' reuses its path, so Save As always asks for a file and so does Save on a document with
        ' no path.
        If sender Is mnuFileExportAs_DfW Then
            format = PolarFileFormatEnum.Deckman
        ElseIf sender Is mnuFileExportAs_Exp Then
            format = PolarFileFormatEnum.Expedition
        ElseIf sender Is mnuFileExportAs_Adrena Then
            format = PolarFileFormatEnum.Adrena
        ElseIf sender Is mnuFileExportAs_csv Then
            format = PolarFileFormatEnum.Csv
        Else
            format = key.Format
            If sender Is mnuFileSave AndAlso Not String.IsNullOrEmpty(key.Path) Then path = key.Path
        End If
        ' ORC and VPP polars have no writer of their own; they are saved as Expedition.
        If format <> PolarFileFormatEnum.Deckman AndAlso format <> PolarFileFormatEnum.Expedition AndAlso
            format <> PolarFileFormatEnum.Adrena AndAlso format <> PolarFileFormatEnum.Csv Then
            format = PolarFileFormatEnum.Expedition
            path = ""
        End If

        If path = "" Then
            sfdSaveFile.Title = "Save polar"
            ' The filter is built from the chosen format: CSV files for CSV, .pol and .txt for the
            ' other formats, with All files added in both cases.
            sfdSaveFile.Filter = IIf(format = PolarFileFormatEnum.Csv, "CSV files (*.csv)|*.csv", "Polar files (*.pol;*.txt)|*.pol;*.txt") & "|All files (*.*)|*.*"
            ' The polar's name is offered as the file name.
            sfdSaveFile.FileName = doc.Polar.PolarName
            If Not String.IsNullOrEmpty(sLastPolarDir) Then sfdSaveFile.InitialDirectory = sLastPolarDir
            If sfdSaveFile.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            path = sfdSaveFile.FileName
        End If

        Dim err As String = ""
        ' On a failed write the error is logged and the key and change flag are left as they were.
        If Not PolarFiles.WritePolarFile(doc.Polar, path, format, err) Then ShowMessage("Unable to save " & path & ": " & err, True) : Exit Sub
        ' Exports write a copy only; the document keeps its own file and format and _HasChanged is
        ' not cleared.
        If sender Is mnuFileSave OrElse sender Is mnuFileSaveAs Then
            key.Path = path
            key.Format = format
            _HasChanged = False
        End If
        ShowMessage("Polar saved: " & path)
    End Sub

    ''' <summary>
    ''' Overlays are drawn dashed behind the active polar.
    ''' </summary>
    Private Sub OverlayPolar(Format As PolarFileFormatEnum)
        Dim doc As PolarDocument = ActiveDocument()
        ' The Tools menu also disables its overlay items when there is no polar, but the File
        ' overlay items reach this check.
        If IsNothing(doc) OrElse IsNothing(doc.Polar) Then ShowMessage("Open a polar before overlaying another.") : Exit Sub
        ' The open dialog keeps the filter from its last use, since nothing here sets it.
        Dim pol As clPolar = LoadPolar("Overlay polar", Format)
        If IsNothing(pol) Then Exit Sub
        ' Overlays stay in the document's list and are drawn again on every ShowPolar.
        doc.Overlays.Add(pol)
        ShowPolar(doc)
    End Sub

    ''' <summary>
    ''' The dongle answers the check command with two words; its answer to the rotated words must
    ''' be KeyCode04 and KeyCode05. Without the dongle's DLL the first call throws and the key is not
    ''' valid.
    ''' </summary>
    Private Function IsLicenseKeyValid() As Boolean
        Try
            ' The check command sends three code words; besides returning the status, the call
            ' leaves the dongle's answer in iKeyWordLow and iKeyWordHigh.
            Dim lStatus As Long = CallKeyFunction(KeyCmdCheck, KeyCode01, KeyCode02, KeyCode03)
            ' The check passes only if the status equals one of the three accepted values.
            If lStatus <> KeyOptionFlags And lStatus <> KeyOptionNone And lStatus <> KeyOptionTwo Then Return False
            ' Both rotation counts and iValue are taken from the words before either word is
            ' rotated: the low word turns by 0 to 7 bits, set by the high word, and the high word
            ' turns by 0 to 15, set by the low word.
            Dim iRotLow As Integer = iKeyWordHigh And 7
            Dim iRotHigh As Integer = iKeyWordLow And &HF
            Dim iValue As Integer = iKeyWordLow Xor iKeyWordHigh
            ' The order matters: the low word is rotated first, the new command number is built
            ' from the rotated low word and the still unrotated high word, and only then is the
            ' high word rotated.
            RotateKeyWord(iKeyWordLow, iRotLow)
            Dim iNewCode As Integer = (iKeyWordLow Xor KeyCode08) Xor iKeyWordHigh
            RotateKeyWord(iKeyWordHigh, iRotHigh)
            ' The status of this call is not used; its answer replaces both key words, and those
            ' words are what the final comparison tests.
            CallKeyFunction(iNewCode, iKeyWordHigh, iValue, 0)
            Return iKeyWordLow = KeyCode04 AndAlso iKeyWordHigh = KeyCode05
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Words are passed unsigned and the result is split into its low and high words.
    ''' </summary>
    Private Function CallKeyFunction(iWord1 As Integer, iWord2 As Integer, iWord3 As Integer, iWord4 As Integer) As Long
        ' A negative word is turned into its unsigned 16-bit value, so -1 is sent as 65535.
        If iWord1 < 0 Then iWord1 += 65536
        If iWord2 < 0 Then iWord2 += 65536
        If iWord3 < 0 Then iWord3 += 65536
        If iWord4 < 0 Then iWord4 += 65536
        ' KFUNC returns a UInteger, which widens to Long without changing sign.
        Dim lEntry As Long = KFUNC(iWord1, iWord2, iWord3, iWord4)
        Dim lStatus As Long = 0
        If iWord1 <> KeyCmdTerminate AndAlso iWord1 <> KB_DOWN AndAlso iWord1 <> KB_UP Then
            lStatus = GetLastKeyError()
            ' Err.LastDllError works here because the declarations set SetLastError.
            If lStatus = 0 Then lStatus = Err.LastDllError
        End If
        ' Example: a result of &H12345678 gives a low word of &H5678 (22136) and a high word of
        ' &H1234 (4660); both words always lie between 0 and 65535.
        iKeyWordLow = CInt(lEntry Mod 65536)
        iKeyWordHigh = CInt(Int(lEntry / 65536))
        Return lStatus
    End Function

    ''' <summary>
    ''' Rotates a 16-bit word left, bit 15 coming back in as bit 0.
    ''' </summary>
    Private Sub RotateKeyWord(ByRef iData As Integer, iBits As Integer)
        ' The word may come in signed or unsigned; each step first brings it to its unsigned
        ' 16-bit value.
        Dim lWord As Long = iData
        For i As Integer = 1 To iBits
            If lWord < 0 Then lWord += 65536
            ' Bit 15 is read before the shift, since the shift pushes it out of the word.
            Dim lBit As Long = IIf((lWord And &H8000) = &H8000, 1, 0)
            lWord = lWord * 2
            ' After doubling, the value is folded back into the signed 16-bit range and the saved
            ' bit is added. Example: &H8001 (32769) gives bit 1, doubles to 65538, folds to 2 and
            ' ends as 3, which is &H0003.
            If lWord < -32768 Then lWord += 65536
            If lWord > 32767 Then lWord -= 65536
            lWord += lBit
        Next
        ' The result is signed; with zero bits the loop does nothing, but 40000 still comes back
        ' as -25536.
        If lWord > 32767 Then lWord -= 65536
        iData = CInt(lWord)
    End Sub
#End Region

#Region "handlers"
    Private Sub txtMessage_DoubleClick(sender As Object, e As EventArgs)
        ' Only the info panel is cleared; the error log file keeps its lines.
        txtMessage.Clear()
    End Sub

    Private Sub sdmSandDockManager_DockControlActivated(sender As Object, e As DockControlEventArgs)
        ' Tool windows such as dckInfo can be activated without changing the active polar.
        If Not TypeOf e.DockControl Is TabbedDocument Then Exit Sub
        ' Activating the tab that is already active, including the Activate call in NewDocument,
        ' does not redraw.
        If e.DockControl Is dckActivePolar Then Exit Sub
        dckPreviousPolar = dckActivePolar
        dckActivePolar = e.DockControl
        ' The index is -1 when the activated tab has no registered document.
        ActivePolarTab_Index = _TabPolars.Keys.ToList.IndexOf(CType(e.DockControl, TabbedDocument))
        ' For an unregistered tab ActiveDocument gives Nothing and ShowPolar returns without
        ' drawing.
        ShowPolar(ActiveDocument())
    End Sub

    Private Sub mnuView_DropDownOpening(sender As Object, e As EventArgs)
        ' The checks are refreshed each time the menu opens, since the panels can also be closed
        ' outside this menu.
        mnuView_Info.Checked = dckInfo.DockSituation <> DockSituation.None
        mnuView_Options.Checked = dckPersistent.DockSituation <> DockSituation.None
        mnuView_Tools.Checked = ssStatusStrip.Visible
    End Sub

    Private Sub mnuView_Info_Click(sender As Object, e As EventArgs)
        If dckInfo.DockSituation <> DockSituation.None Then dckInfo.Close() Else dckInfo.Show()
    End Sub

    Private Sub mnuUndo_Click(sender As Object, e As EventArgs)
        Dim doc As PolarDocument = ActiveDocument()
        ' When there is nothing to undo, the tab, key and graphs are left unchanged.
        If IsNothing(doc) OrElse Not doc.Undo() Then ShowMessage("Nothing to undo.") : Exit Sub
        FollowPolar(doc)
        _HasChanged = True
        ShowPolar(doc)
    End Sub

    Private Sub mnuRedo_Click(sender As Object, e As EventArgs)
        Dim doc As PolarDocument = ActiveDocument()
        If IsNothing(doc) OrElse Not doc.Redo() Then ShowMessage("Nothing to redo.") : Exit Sub
        FollowPolar(doc)
        _HasChanged = True
        ShowPolar(doc)
    End Sub

    Private Sub mnuFile_New_Click(sender As Object, e As EventArgs)
        iNewPolarCount += 1
        ' The new document has no polar and an empty path: Save reports there is no polar, and
        ' once a polar is imported into it FollowPolar gives it that polar's path.
        NewDocument("Polar " & iNewPolarCount, "", PolarFileFormatEnum.Expedition)
    End Sub

    Private Sub mnuFile_Close_Click(sender As Object, e As EventArgs)
        ' These are the same guards as ActiveDocument, so closing does nothing when no registered
        ' tab is active.
        If IsNothing(dckActivePolar) OrElse Not TypeOf dckActivePolar Is TabbedDocument Then Exit Sub
        Dim tab As TabbedDocument = CType(dckActivePolar, TabbedDocument)
        If Not _TabPolars.ContainsKey(tab) Then Exit Sub
        Dim key As DocumentKey = _TabPolars(tab)
        ' The document is removed from all three maps together, keeping the invariant on _Polars
        ' and _TabPolars.
        _TabPolars.Remove(tab)
        _Polars.Remove(key)
        _ItemsTable.Remove(key)
        ' Cleared before Close, so if closing activates another tab the activation handler does
        ' not mistake it for the current one.
        dckActivePolar = Nothing
        tab.Close()
        lblNumbers.Text = ""
    End Sub

    Private Sub mnuFile_Quit_Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

    Private Sub mnuView_Tools_Click(sender As Object, e As EventArgs)
        ssStatusStrip.Visible = Not ssStatusStrip.Visible
    End Sub

    Private Sub mnuView_Options_Click(sender As Object, e As EventArgs)
        If dckPersistent.DockSituation <> DockSituation.None Then dckPersistent.Close() Else dckPersistent.Show()
    End Sub

    Private Sub mnuFileSave_Click(sender As Object, e As EventArgs)
        ' The sender is passed on because SavePolar picks Save, Save As or an export by comparing
        ' it with the menu items.
        SavePolar(sender)
    End Sub

    ''' <summary>
    ''' Open starts a new document, its format chosen by the dialog's filter; the import items
    ''' load into the active one.
    ''' </summary>
    Private Sub mnuFile_Open_Click(sender As Object, e As EventArgs)
        If sender Is mnuFile_Open Then
            ' The order of this array must match the order of the filter entries, because the
            ' chosen FilterIndex, which starts at 1, picks the format: index 2 means Expedition.
            Dim formats() As PolarFileFormatEnum = {PolarFileFormatEnum.Deckman, PolarFileFormatEnum.Expedition, PolarFileFormatEnum.Adrena, PolarFileFormatEnum.Csv}
            ofdOpenFile.Filter = "Deckman polar (*.*)|*.*|Expedition polar (*.*)|*.*|Adrena polar (*.*)|*.*|CSV polar (*.csv)|*.csv"
            ofdOpenFile.FilterIndex = 2
            ofdOpenFile.Title = "Open polar"
            If Not String.IsNullOrEmpty(sLastPolarDir) Then ofdOpenFile.InitialDirectory = sLastPolarDir
            If ofdOpenFile.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            ' Math.Max keeps the array index at 0 or above should the dialog report index 0.
            Dim format As PolarFileFormatEnum = formats(Math.Max(0, ofdOpenFile.FilterIndex - 1))
            Dim pol As clPolar = ReadPolar(ofdOpenFile.FileName, format, False, False)
            If IsNothing(pol) Then Exit Sub
            ' Open always makes a new tab, unlike the import items, and it does not set
            ' _HasChanged.
            Dim doc As PolarDocument = NewDocument(pol.PolarName, pol.FilePath, format)
            doc.SetPolar(pol)
            ShowPolar(doc)
            Exit Sub
        End If

        ' The four import items share this filter, which LoadPolar keeps.
        ofdOpenFile.Filter = "Polar files (*.pol;*.txt;*.csv)|*.pol;*.txt;*.csv|All files (*.*)|*.*"
        ofdOpenFile.FilterIndex = 2
        If sender Is mnuFile_ImportDfw Then
            ImportPolar(LoadPolar("Import Deckman polar", PolarFileFormatEnum.Deckman), PolarFileFormatEnum.Deckman)
        ElseIf sender Is mnuFile_ImportExp Then
            ImportPolar(LoadPolar("Import Expedition polar", PolarFileFormatEnum.Expedition), PolarFileFormatEnum.Expedition)
        ElseIf sender Is mnuFile_ImportAdrena Then
            ImportPolar(LoadPolar("Import Adrena polar", PolarFileFormatEnum.Adrena), PolarFileFormatEnum.Adrena)
        ElseIf sender Is mnuFile_ImportCsv Then
            ImportPolar(LoadPolar("Import CSV polar", PolarFileFormatEnum.Csv), PolarFileFormatEnum.Csv)
        End If
    End Sub

    Private Sub mnuView_TargetLines_Click(sender As Object, e As EventArgs)
        ' The check mark is toggled here and ShowPolar reads it to decide whether to draw targets.
        mnuView_TargetLines.Checked = Not mnuView_TargetLines.Checked
        ShowPolar(ActiveDocument())
    End Sub

    ''' <summary>
    ''' The first tick checks the key at start, later ones every ten minutes. Without a valid key
    ''' the polars can be viewed but not saved.
    ''' </summary>
    Private Sub tmrLicenseCheck_Tick(sender As Object, e As EventArgs)
        If Not bStartupTimerDone Then
            bStartupTimerDone = True
            ' 600000 ms is the ten-minute interval for the later checks.
            tmrLicenseCheck.Interval = 600000
        End If
        bLicenseValid = IsLicenseKeyValid()
        ' A missing key is logged only once per lapse; a valid check clears bNoKeyReported, so a
        ' later loss of the key is reported again.
        If Not bLicenseValid AndAlso Not bNoKeyReported Then ShowMessage("No valid license key found: polars can be viewed but not saved.", True)
        bNoKeyReported = Not bLicenseValid
    End Sub

    Private Sub mnuHelp_EnterNewLicense_Click(sender As Object, e As EventArgs)
        If MsgBox("Insert the license key, then press OK.", MsgBoxStyle.OkCancel Or MsgBoxStyle.Information, "License key") <> MsgBoxResult.Ok Then Exit Sub
        ' The check runs right away rather than waiting for the next timer tick.
        bLicenseValid = IsLicenseKeyValid()
        bNoKeyReported = Not bLicenseValid
        ShowMessage(IIf(bLicenseValid, "License key found.", "No valid license key found."), Not bLicenseValid)
    End Sub

    Private Sub mnuCheckForUpdates_Click(sender As Object, e As EventArgs)
        ' No lookup takes place; the panel shows the running version and both links are emptied,
        ' so clicking them does nothing.
        lblCheckNewVersionText.Text = "Version " & My.Application.Info.Version.ToString & ". No update address is set, so no newer version can be looked up."
        lnkNewVersionURL.Text = ""
        lnkWhatsNewURL.Text = ""
        chkAutoCheckUpdates.Checked = mnuOptions_AutoCheckUpdates.Checked
        pnlCheckNewVersion.Visible = True
        ' BringToFront puts the panel above the docked controls it shares the form with.
        pnlCheckNewVersion.BringToFront()
    End Sub

    Private Sub mnuHelp_WhatsNew_Click(sender As Object, e As EventArgs)
        lblCheckNewVersionText.Text = My.Application.Info.Title & " " & My.Application.Info.Version.ToString
        lnkNewVersionURL.Text = ""
        chkAutoCheckUpdates.Checked = mnuOptions_AutoCheckUpdates.Checked
        pnlCheckNewVersion.Visible = True
        pnlCheckNewVersion.BringToFront()
    End Sub

    Private Sub mnuAbout_Click(sender As Object, e As EventArgs)
        ' The license line reflects the last check, not a new one.
        MsgBox(My.Application.Info.Title & vbCrLf & "Version " & My.Application.Info.Version.ToString & vbCrLf & My.Application.Info.Copyright &
               vbCrLf & vbCrLf & IIf(bLicenseValid, "License key found.", "No license key found."), MsgBoxStyle.Information, "About")
    End Sub

    Private Sub mnuHelp_ViewErrorLog_Click(sender As Object, e As EventArgs)
        ' A missing log file is reported as an empty log.
        If Not IO.File.Exists(ErrorLogPath) Then ShowMessage("The error log is empty.") : Exit Sub
        Try
            ' The log opens in the program linked to its file type; if that fails, its text is
            ' shown in the info panel instead.
            Process.Start(ErrorLogPath)
        Catch ex As Exception
            ShowMessage("Error log " & ErrorLogPath & ":" & vbCrLf & IO.File.ReadAllText(ErrorLogPath))
        End Try
    End Sub

    Private Sub mnuHelp_ViewHelp_Click(sender As Object, e As EventArgs)
        ShowMessage("No help file is installed with this program.")
    End Sub

    Private Sub mnuOptions_AutoCheckUpdates_Click(sender As Object, e As EventArgs)
        ' The menu item and the panel's checkbox are kept in step; the panel's OK button copies
        ' the checkbox back.
        mnuOptions_AutoCheckUpdates.Checked = Not mnuOptions_AutoCheckUpdates.Checked
        chkAutoCheckUpdates.Checked = mnuOptions_AutoCheckUpdates.Checked
    End Sub

    Private Sub lnkNewVersionURL_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        ' The link's text is used as the address to open; empty text, as both panels set it, does
        ' nothing.
        If lnkNewVersionURL.Text <> "" Then Process.Start(lnkNewVersionURL.Text)
    End Sub

    Private Sub btnCheckNewVersion_Ok_Click(sender As Object, e As EventArgs)
        ' The checkbox value wins over the menu item when the panel closes.
        mnuOptions_AutoCheckUpdates.Checked = chkAutoCheckUpdates.Checked
        pnlCheckNewVersion.Visible = False
    End Sub

    Private Sub mnuTools_DropDownOpening(sender As Object, e As EventArgs)
        Dim doc As PolarDocument = ActiveDocument()
        ' Both overlay submenus are disabled when no document or no polar is active.
        Dim bPolar As Boolean = Not IsNothing(doc) AndAlso Not IsNothing(doc.Polar)
        mnuTools_OverlayPolar.Enabled = bPolar
        mnuTools_OpenOverlayPolar.Enabled = bPolar
    End Sub

    Private Sub mnuTools_OverlayPolar_Click(sender As Object, e As EventArgs)
        ' Each menu item maps to one reader format; the iPolar item, or any sender not listed,
        ' only gets a message.
        If sender Is mnuTools_OverlayPolar_DfW Then
            OverlayPolar(PolarFileFormatEnum.Deckman)
        ElseIf sender Is mnuTools_OverlayPolar_Exp Then
            OverlayPolar(PolarFileFormatEnum.Expedition)
        ElseIf sender Is mnuTools_OverlayPolar_Adr Then
            OverlayPolar(PolarFileFormatEnum.Adrena)
        ElseIf sender Is mnuTools_OverlayPolar_PolarManager Then
            ' The Polar Manager item reads with the SailingPerformance format.
            OverlayPolar(PolarFileFormatEnum.SailingPerformance)
        Else
            ShowMessage("iPolar files cannot be read by this version.")
        End If
    End Sub

    ''' <summary>
    ''' The code holds no mast-height formula, so the vessel's values are shown as the dialog gives them
    ''' in metric units.
    ''' </summary>
    Private Sub mnuTools_MastHeight_Click(sender As Object, e As EventArgs)
        ' Using disposes the dialog afterwards; Cancel shows nothing.
        Using frm As New VesselInputForm
            If frm.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            ShowMessage("LWL " & Math.Round(frm.WaterlineLength, 2) & " m, displacement " & Math.Round(frm.Displacement) & " kg, main + jib " &
                        Math.Round(frm.MainJibArea, 1) & " m², main + spinnaker " & Math.Round(frm.SpinnakerArea, 1) & " m², main + asymmetric " &
                        Math.Round(frm.AsymmetricArea, 1) & " m²")
        End Using
    End Sub

    Private Sub lnkWhatsNewURL_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        If lnkWhatsNewURL.Text <> "" Then Process.Start(lnkWhatsNewURL.Text)
    End Sub

    Private Sub mnuDEBUG_test_Click(sender As Object, e As EventArgs)
        Dim doc As PolarDocument = ActiveDocument()
        If IsNothing(doc) OrElse IsNothing(doc.Polar) Then Exit Sub
        ' The table is written to the temp folder under the polar's name; a write failure is
        ' logged through the Catch.
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), doc.Polar.PolarName & "_debug.txt")
        Try
            doc.Polar.DEBUG_OutputToFile(path)
            ShowMessage("Polar table written to " & path)
        Catch ex As Exception
            ShowMessage(ex.Message, True)
        End Try
    End Sub

    Private Sub mnuView_Graph_Click(sender As Object, e As EventArgs)
        ' The three items act as one choice: only the item clicked stays checked.
        mnuView_BspGraph.Checked = sender Is mnuView_BspGraph
        mnuView_VmgGraph.Checked = sender Is mnuView_VmgGraph
        mnuView_SecPreMile.Checked = sender Is mnuView_SecPreMile
        ' The cast holds because only ToolStripMenuItem entries are attached to this handler.
        txtOpenedGraphs.Text = CType(sender, ToolStripMenuItem).Text
        ShowPolar(ActiveDocument())
    End Sub

    Private Sub mnuFile_OpenOverlayPolar_Click(sender As Object, e As EventArgs)
        ' The .plm item reads with the SailingPerformance format.
        If sender Is mnuFile_OpenOverlayPolar_plm Then
            OverlayPolar(PolarFileFormatEnum.SailingPerformance)
        ElseIf sender Is mnuFile_OpenOverlayPolar_dfw Then
            OverlayPolar(PolarFileFormatEnum.Deckman)
        ElseIf sender Is mnuFile_OpenOverlayPolar_exp Then
            OverlayPolar(PolarFileFormatEnum.Expedition)
        ElseIf sender Is mnuFile_OpenOverlayPolar_adr Then
            OverlayPolar(PolarFileFormatEnum.Adrena)
        End If
    End Sub

    Private Sub mnuView_OverlaidPolarsLegend_Click(sender As Object, e As EventArgs)
        ' ShowPolar sets the legend label's visibility from this check mark.
        mnuView_OverlaidPolarsLegend.Checked = Not mnuView_OverlaidPolarsLegend.Checked
        ShowPolar(ActiveDocument())
    End Sub

    Private Sub tmrBringToFront_Tick(sender As Object, e As EventArgs)
        ' The timer is stopped first, so the form is brought forward once per Start.
        tmrBringToFront.Stop()
        Me.Activate()
        Me.BringToFront()
    End Sub

    Private Sub mnuFile_ImportORC_Click(sender As Object, e As EventArgs)
        ' The filter is set before LoadPolar, which keeps it. Format Invalid is ignored by the
        ' text reader, and FollowPolar then gives the document the polar's own type, which Save
        ' turns into Expedition.
        ofdOpenFile.Filter = "ORC polar (*.txt)|*.txt|All files (*.*)|*.*"
        ImportPolar(LoadPolar("Import ORC polar", PolarFileFormatEnum.Invalid, bOrc:=True), PolarFileFormatEnum.Invalid)
    End Sub

    Private Sub mnuFile_ImportVPP_Click(sender As Object, e As EventArgs)
        ' Same path as the ORC import; only bVpp tells the text reader which layout to expect.
        ofdOpenFile.Filter = "VPP polar (*.txt;*.csv)|*.txt;*.csv|All files (*.*)|*.*"
        ImportPolar(LoadPolar("Import VPP polar", PolarFileFormatEnum.Invalid, bVpp:=True), PolarFileFormatEnum.Invalid)
    End Sub
#End Region

#Region "Data classes"
    ''' <summary>
    ''' The collections in these classes start out empty, never Nothing, so callers can add to them
    ''' without checking.
    ''' </summary>
    Private Class DocumentKey
        ''' <summary>
        ''' Path stays empty for documents made with New, which makes Save ask for a file.
        ''' </summary>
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
        ''' <summary>
        ''' The values are passed unchanged to SetProcessDpiAwareness.
        ''' </summary>
        DpiUnaware = 0
        SystemDpiAware = 1
        PerMonitorDpiAware = 2
    End Enum
#End Region

End Class
