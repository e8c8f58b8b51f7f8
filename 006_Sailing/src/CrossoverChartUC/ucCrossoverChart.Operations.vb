Imports System.IO
Imports CommonFilesUtil
Imports CommonFilesUtil.JalneRel
Imports CommonFilesUtil.modCrossoverUtilities
Imports CrossoverChartUC.modCrossoverChartUtilities
Imports NationalInstruments.UI
Imports NationalInstruments.UI.WindowsForms

Namespace CrossoverChartUC
Partial Public Class ucCrossoverChart

#Region "Members the constructor sets"
    ''' <summary>The elements (closed shapes) of the chart by name, and its lines by name.</summary>
    Private elementsByName As Dictionary(Of String, clCrossoverElementGr)
    ''' <summary>
    ''' Keyed by LineName. UniqueName checks a name against both this and elementsByName, so any
    ''' shape named through it gets a name that no element or line already has.
    ''' </summary>
    Private linesByName As Dictionary(Of String, clCrossoverLineGr)
    Private trueWindMarkers, markersByKey, markerLookup As Dictionary(Of String, clCrossoverLineGr)
    ''' <summary>The notes of the chart by id.</summary>
    Private notesById As Dictionary(Of String, clCrossoverNote)
    Private elementCache() As CommonFilesNI.clCustomCursor
    Private windSource, selectionHandler, lastSample, lastPoint, lastMark, currentSeries, hoverElement, polarSource As Object
#End Region

#Region "Settings given by InitializeUserControl"
    ''' <summary>
    ''' The error reporter given by the host. It may be Nothing, so every message sent here checks
    ''' IsNothing first.
    ''' </summary>
    Private eh As clErrorHandling
    Private strCrossoverDirName As String = ""
    Private strAppDataFolder As String = ""
    Private strInitFilePath As String = ""
    Private strDefaultPolarDir As String = ""
    Private bDEBUG, bDEMO, bPRO, bRenraNexEnabled As Boolean
    Private strUserName As String = ""
    ''' <summary>
    ''' True when the true-wind and apparent-wind graphs have the angle across X and the speed up Y.
    ''' When it is False, the code here swaps the pair on every read or write of graph coordinates.
    ''' </summary>
    Private bXisTWA As Boolean = True
    ''' <summary>
    ''' The number of points per drawn curve. It is passed to each shape and to the area share
    ''' computed for the crossover table.
    ''' </summary>
    Private Const NUM_PTS_IN_CURVE As Integer = 100
    Private Const CURVE_TENSION As Double = 0.5
    Private strPolarFilePath As String = ""
    ''' <summary>
    ''' Invalid until a polar file reads. ClearPolar resets it, and WriteInitFile saves it as text.
    ''' </summary>
    Private tpPolarType As PolarFileFormatEnum = PolarFileFormatEnum.Invalid
    ''' <summary>
    ''' The shape being drawn by clicks. StartNewShape sets it, grTrueWind_MouseDown fills it, Done
    ''' reads it and EndNewShape clears it.
    ''' </summary>
    Private newShapeIsElement As Boolean
    Private newShapeName As String = ""
    Private newShapeType As ElementOrLineType
    Private newShapeStraight As Boolean
    Private newShapePoints As New List(Of PointF)
    ''' <summary>
    ''' The next note id. AddNote gives each added note this id and then advances it, so ids keep
    ''' rising and are not reused after a delete.
    ''' </summary>
    Private nextNoteId As Integer = 1
    Public bRenraNexProjectOpenedOnce As Boolean
#End Region

    ''' <summary>
    ''' Called once by the host after it docks the control: where the chart keeps its files, the
    ''' error handler, the init file, the default polar folder and the licence-dependent flags.
    ''' </summary>
    Public Sub InitializeUserControl(ByVal CrossoverDirName As String, ByVal eh_ As clErrorHandling, ByVal AppDataFolder As String,
                                     ByVal InitFilePath As String, ByVal DefaultPolarDir As String, ByVal bDEBUG_ As Boolean,
                                     ByVal bIsDirty As Boolean, ByVal bIsUpdating As Boolean, ByVal bRenraNexAutotrim As Boolean,
                                     ByVal bShowElements As Boolean, ByVal bShowLines As Boolean, ByVal bShowInfo As Boolean,
                                     ByVal arg13 As Object, ByVal arg14 As Object, ByVal arg15 As Object, ByVal arg16 As Object,
                                     ByVal arg17 As Object, ByVal arg18 As Object, ByVal arg19 As Object, ByVal bDEMO_ As Boolean,
                                     ByVal UserName As String, ByVal bPRO_ As Boolean, ByVal bRenraNex As Boolean)
        eh = eh_
        strCrossoverDirName = CrossoverDirName
        strAppDataFolder = AppDataFolder
        strInitFilePath = InitFilePath
        strDefaultPolarDir = DefaultPolarDir
        bDEBUG = bDEBUG_
        bDEMO = bDEMO_
        bPRO = bPRO_
        bRenraNexEnabled = bRenraNex
        ' An empty user name falls back to the Windows account name. The name is stamped on new
        ' shapes and on the comments of exported workbooks.
        strUserName = If(UserName = "", Environment.UserName, UserName)
        txtUserName.Text = strUserName

        ' The Options form must exist before ApplyOptions, which reads all its values. It lives as
        ' long as the control, and ucCrossoverChart_Finalize clears Locked before closing it.
        _optionsForm = New frmOptions
        _optionsForm.Initialize(strCrossoverDirName, strAppDataFolder, bPRO, bDEBUG, bDEMO, bRenraNex, eh)
        _optionsForm.Locked = True
        ' Range changes that the dialog raises reach the graphs through these handlers, without
        ' waiting for ApplyOptions.
        AddHandler _optionsForm.TWSRangeChanged, AddressOf Options_TWSRangeChanged
        AddHandler _optionsForm.TWARangeChanged, AddressOf Options_TWARangeChanged
        AddHandler _optionsForm.AWSRangeChanged, AddressOf Options_AWSRangeChanged
        AddHandler _optionsForm.AWARangeChanged, AddressOf Options_AWARangeChanged
        AddHandler _optionsForm.PolarTWSRangeChanged, AddressOf Options_PolarTWSRangeChanged
        AddHandler _optionsForm.FormClosed, Sub() RaiseEvent OptionsWindowClosed()
        ' When the form is hidden, OptionsForm_VisibleChanged applies its values unless Cancel is
        ' set.
        AddHandler _optionsForm.VisibleChanged, AddressOf OptionsForm_VisibleChanged
        ' Puts the saved options on the graphs at start-up. This may also load the polar and the
        ' other variable if their change flags are set.
        ApplyOptions()

        LinesPanelVisible = bShowLines
        ElementsPanelVisible = bShowElements
        InfoPanelVisible = bShowInfo
        tsRenraNex.Visible = bRenraNex
        RaiseEvent evAllowCreateNew(True)
    End Sub

#Region "Options"
    Public ReadOnly Property Options As frmOptions
        Get
            Return _optionsForm
        End Get
    End Property

    ''' <summary>Opens the Options dialog on tab; its values are applied when it closes with OK.</summary>
    Public Sub ShowOptionsWindow(ByVal tab As frmOptions.TabEnum)
        ' Before InitializeUserControl has run there is no form to show, so the call does nothing.
        If IsNothing(_optionsForm) Then Exit Sub
        Select Case tab
            Case frmOptions.TabEnum.Live : _optionsForm.tbcTabControl.SelectedTab = _optionsForm.tabLive
            Case frmOptions.TabEnum.BackgroundImage : _optionsForm.tbcTabControl.SelectedTab = _optionsForm.tabBackgroundImage
            Case frmOptions.TabEnum.Polar : _optionsForm.tbcTabControl.SelectedTab = _optionsForm.tabPolar
            Case frmOptions.TabEnum.OtherVariable : _optionsForm.tbcTabControl.SelectedTab = _optionsForm.tabOtherVariable
            Case frmOptions.TabEnum.Options : _optionsForm.tbcTabControl.SelectedTab = _optionsForm.tabOptions
            ' Any tab value not listed opens on the graph tab.
            Case Else : _optionsForm.tbcTabControl.SelectedTab = _optionsForm.tabGraph
        End Select
        ' Shown with the host form as owner, the dialog is modeless and stays above the host. The
        ' call returns at once.
        _optionsForm.Show(Me.ParentForm)
    End Sub

    Private Sub OptionsForm_VisibleChanged(sender As Object, e As EventArgs)
        ' Only hiding is acted on; becoming visible does nothing here.
        If _optionsForm.Visible Then Exit Sub
        ' Values are applied only when the dialog was not cancelled, but the host is told of the
        ' close either way.
        If Not _optionsForm.Cancel Then ApplyOptions()
        RaiseEvent OptionsWindowClosed()
    End Sub

    ''' <summary>Puts the Options values on the chart: axis ranges and orientation, and the polar.</summary>
    Public Sub ApplyOptions()
        With _optionsForm
            ' Each graph takes its angle and speed ranges from the chart tab. SetAxisRange puts
            ' each pair on X or Y according to bXisTWA.
            SetAxisRange(grTrueWind, CDbl(.numC_TWAMin.Value), CDbl(.numC_TWAMax.Value), CDbl(.numC_TWSMin.Value), CDbl(.numC_TWSMax.Value))
            SetAxisRange(grAppWind, CDbl(.numC_AWAMin.Value), CDbl(.numC_AWAMax.Value), CDbl(.numC_AWSMin.Value), CDbl(.numC_AWSMax.Value))
            Options_PolarTWSRangeChanged(CDbl(.numC_PolarTWSRange.Value))
            ' Each change flag is cleared before its work runs. A later ApplyOptions, such as the
            ' one the reset-scale button makes, therefore redoes only the axis ranges and not the
            ' file loads.
            If .OtherVariableSettingsChanged Then
                .OtherVariableSettingsChanged = False
                ' The old table goes first, so a file that fails to read leaves no other variable
                ' loaded and an empty file-name box.
                cPolar_OV = Nothing
                txtOtherVarFileName.Text = ""
                If .HasOtherVariable AndAlso .OtherVariableFilePath <> "" Then LoadOtherVariable(.OtherVariableFilePath)
            End If
            If .LiveSourceSettingsChanged Then
                .LiveSourceSettingsChanged = False
                ' UpdateLiveView returns early while the timer runs. The link is stopped first so
                ' that it reconnects with the new source settings.
                Live_StopDataTimer()
                UpdateLiveView()
            End If
            If .PolarSettingsChanged Then
                .PolarSettingsChanged = False
                ' If the box is checked but the path is empty, nothing changes. If it is
                ' unchecked, the polar is cleared. A failed read keeps the polar already loaded,
                ' because LoadPolarFromFile replaces it only on success.
                If .chkP_PolarData.Checked AndAlso .txtP_PolarFilePath.Text <> "" Then
                    LoadPolarFromFile(.txtP_PolarFilePath.Text, .PolarFileType)
                ElseIf Not .chkP_PolarData.Checked Then
                    ClearPolar()
                End If
            End If
            ' Any display change redraws all four polar plots once, and all four flags are reset
            ' together.
            If .DisplayPolarLabelsChanged OrElse .DisplayPolarTargetLinesChanged OrElse .DisplayPolarAwsLinesChanged OrElse .DisplayPolarAwaLinesChanged Then
                .DisplayPolarLabelsChanged = False
                .DisplayPolarTargetLinesChanged = False
                .DisplayPolarAwsLinesChanged = False
                .DisplayPolarAwaLinesChanged = False
                DrawPolarOptionLines()
            End If
        End With
    End Sub

    Private Sub SetAxisRange(gr As ScatterGraph, angleMin As Double, angleMax As Double, speedMin As Double, speedMax As Double)
        ' A pair with its minimum at or above its maximum makes both axes keep their ranges. For
        ' example, TWA 40..40 leaves X and Y unchanged.
        If angleMin >= angleMax OrElse speedMin >= speedMax Then Exit Sub
        ' With bXisTWA the angle goes across X and the speed up Y; otherwise they swap. For
        ' example, TWA 30..180 and TWS 4..30 with bXisTWA False give X 4..30 and Y 30..180.
        If bXisTWA Then
            gr.XAxes(0).Range = New Range(angleMin, angleMax)
            gr.YAxes(0).Range = New Range(speedMin, speedMax)
        Else
            gr.XAxes(0).Range = New Range(speedMin, speedMax)
            gr.YAxes(0).Range = New Range(angleMin, angleMax)
        End If
    End Sub

    Private Sub Options_TWSRangeChanged(TWSMin As Double, TWSMax As Double)
        ' Uses the same axis choice as SetAxisRange but without the minimum-below-maximum check.
        ' TWS sets the Y range when TWA is across, else the X range.
        If bXisTWA Then grTrueWind.YAxes(0).Range = New Range(TWSMin, TWSMax) Else grTrueWind.XAxes(0).Range = New Range(TWSMin, TWSMax)
    End Sub
    Private Sub Options_TWARangeChanged(TWAMin As Double, TWAMax As Double)
        If bXisTWA Then grTrueWind.XAxes(0).Range = New Range(TWAMin, TWAMax) Else grTrueWind.YAxes(0).Range = New Range(TWAMin, TWAMax)
    End Sub
    Private Sub Options_AWSRangeChanged(AWSMin As Double, AWSMax As Double)
        If bXisTWA Then grAppWind.YAxes(0).Range = New Range(AWSMin, AWSMax) Else grAppWind.XAxes(0).Range = New Range(AWSMin, AWSMax)
    End Sub
    Private Sub Options_AWARangeChanged(AWAMin As Double, AWAMax As Double)
        If bXisTWA Then grAppWind.XAxes(0).Range = New Range(AWAMin, AWAMax) Else grAppWind.YAxes(0).Range = New Range(AWAMin, AWAMax)
    End Sub
    Private Sub Options_PolarTWSRangeChanged(TWSMax As Double)
        ' Zero or a negative value is ignored. The polar graph shows the right half-plane, so 30
        ' gives X 0..30 and Y -30..30. This matches the x = tws·sin(twa), y = tws·cos(twa) mapping
        ' used for its points.
        If TWSMax <= 0 Then Exit Sub
        grPolar.XAxes(0).Range = New Range(0, TWSMax)
        grPolar.YAxes(0).Range = New Range(-TWSMax, TWSMax)
    End Sub
#End Region

#Region "Polar"
    Public Property Polar As clPolar
        Get
            Return cBSPPolar
        End Get
        Set(value As clPolar)
            ' Setting Polar only swaps the field. Unlike LoadPolarFromFile, it does not hand the
            ' polar to the shapes, redraw anything or raise PolarLoaded.
            cBSPPolar = value
        End Set
    End Property
    Public ReadOnly Property HasPolar As Boolean
        Get
            ' A polar counts only when it is set and initialised. An uninitialised clPolar leaves
            ' HasPolar False, which turns off every drawing and figure based on the polar.
            Return Not IsNothing(cBSPPolar) AndAlso cBSPPolar.bPolarInitialized
        End Get
    End Property
    Public ReadOnly Property PolarFilePath As String
        Get
            Return strPolarFilePath
        End Get
    End Property
    Public ReadOnly Property PolarType As PolarFileFormatEnum
        Get
            Return tpPolarType
        End Get
    End Property

    ''' <summary>Reads the polar file; the chart's shapes then get their apparent-wind curves from it.</summary>
    Public Function LoadPolarFromFile(ByVal FilePath As String, ByVal PolarType_ As PolarFileFormatEnum) As Boolean
        ' The new polar is read and initialised on the side, so the current one stays in use until
        ' the new one is ready.
        Dim pol As New clPolar(InterpolationTypeEnum.Quadratic)
        Dim strError As String = "", strWarning As String = ""
        Dim bRead As Boolean
        ' -1: no upwind or downwind target column found yet (as the Options dialog's test read).
        pol.iUp = -1
        pol.iDn = -1
        pol.iNumTWA = -1
        Select Case PolarType_
            ' Each file format has its own reader. Any other format value, Invalid included, goes
            ' to the generic ReadPolarFile.
            Case PolarFileFormatEnum.Deckman : bRead = pol.ReadFileDeckman(FilePath, strWarning, strError)
            Case PolarFileFormatEnum.Expedition : bRead = pol.ReadFileExpedition(FilePath, "", strError)
            Case PolarFileFormatEnum.Adrena : bRead = pol.ReadFileAdrena(FilePath, strError)
            Case PolarFileFormatEnum.SailingPerformance : bRead = pol.ReadFileSailingPerformance(FilePath, strWarning, strError)
            Case Else : bRead = pol.ReadPolarFile(FilePath, strError)
        End Select
        ' Initialize runs only after a good read. Its first argument is True when the reader found
        ' an upwind or a downwind column, that is, unless both iUp and iDn are still -1. For
        ' example, iUp 3 with iDn -1 gives True.
        If bRead Then bRead = pol.Initialize(Not (pol.iUp = -1 And pol.iDn = -1), False, 0, False, strError)
        If Not bRead Then
            ' On failure the chart keeps its previous polar, path and type. The message carries
            ' the error text of the reader or of Initialize.
            If Not IsNothing(eh) Then eh.Message("Error while reading the polar " & FilePath & ": " & strError, clErrorHandling.MessageTypeEnum.ErrorMsg)
            Return False
        End If
        cBSPPolar = pol
        strPolarFilePath = FilePath
        tpPolarType = PolarType_
        ' Every existing element and line gets the new polar before RefreshPolarLinesAndLabels
        ' redraws their apparent-wind curves from it. Shapes made later get it through
        ' CreateElement and CreateLine.
        For Each el In elementsByName.Values
            el.Polar = cBSPPolar
        Next
        For Each ln In linesByName.Values
            ln.Polar = cBSPPolar
        Next
        RefreshPolarLinesAndLabels()
        ' PolarLoaded is raised last, once the chart shows the new polar.
        RaiseEvent PolarLoaded(FilePath, PolarType_)
        Return True
    End Function

    ''' <summary>The other variable's TWS x TWA table (the Options dialog's Reference variable tab), read as the dialog's test read does.</summary>
    Private Sub LoadOtherVariable(FilePath As String)
        Dim pol As New clPolar(InterpolationTypeEnum.Quadratic)
        Dim strError As String = ""
        ' AndAlso makes Initialize run only after a good read. Initialize is told there are no
        ' target columns in this table.
        If pol.ReadPolarFile(FilePath, strError) AndAlso pol.Initialize(False, False, 0, False, strError) Then
            cPolar_OV = pol
            txtOtherVarFileName.Text = FilePath
        ElseIf Not IsNothing(eh) Then
            ' On failure cPolar_OV stays Nothing, as ApplyOptions left it. No message is shown
            ' when there is no error handler.
            eh.Message("Error while reading " & FilePath & ": " & strError, clErrorHandling.MessageTypeEnum.ErrorMsg)
        End If
    End Sub

    Public Sub ClearPolar()
        ' Every element and line has its polar set to Nothing along with the field.
        cBSPPolar = Nothing
        strPolarFilePath = ""
        tpPolarType = PolarFileFormatEnum.Invalid
        For Each el In elementsByName.Values
            el.Polar = Nothing
        Next
        For Each ln In linesByName.Values
            ln.Polar = Nothing
        Next
        ' The values table is emptied. DrawPolarOptionLines then finds no polar and takes all four
        ' option plots off the polar graph.
        igPolarNumbers.Rows.Clear()
        DrawPolarOptionLines()
        RaiseEvent PolarCleared()
    End Sub

    ''' <summary>Redraws the apparent-wind curves of every shape from the current polar.</summary>
    Public Sub RefreshPolarLinesAndLabels()
        ' Without an initialised polar nothing is redrawn, and the shapes keep the curves they
        ' had.
        If Not HasPolar Then Exit Sub
        For Each el In elementsByName.Values
            el.RedrawBezierApparent()
        Next
        For Each ln In linesByName.Values
            ln.RedrawBezierApparent()
        Next
        UpdatePolarNumbersTable()
        DrawPolarOptionLines()
    End Sub

    ''' <summary>The polar graph's lines and labels that the Options' polar tab switches on, one plot each.</summary>
    Private ReadOnly pltTargetLines As New ScatterPlot With {.LineColor = Color.Blue, .LineWidth = 2}
    Private ReadOnly pltAwsLines As New ScatterPlot With {.LineColor = Color.Gray, .LineStyle = LineStyle.Dash}
    Private ReadOnly pltAwaLines As New ScatterPlot With {.LineColor = Color.Gray, .LineStyle = LineStyle.Dot}
    Private ReadOnly pltBSPlabels As New CommonFilesNI.clCustomScatterPlot_PtLabels With {.LineStyle = LineStyle.None, .PointStyle = PointStyle.SolidCircle, .PointColor = Color.Black, .PointSize = New Size(3, 3)}

    ''' <summary>
    ''' Draws on the polar graph (TWS as radius, TWA as angle) what the Options' polar tab shows, from
    ''' the polar: the up and down targets (its VMG optimum), the AWS and AWA lines at the options'
    ''' steps up to their maxima, and the BSP labels (on a TWS x TWA grid, and at the targets). An
    ''' option that is off, or no polar, takes its plot off the graph.
    ''' </summary>
    Private Sub DrawPolarOptionLines()
        Dim x As New List(Of Double), y As New List(Of Double), labels As New List(Of String)
        ' The four plots are drawn only when there is a polar and an Options form. Otherwise each
        ' ShowPolarPlot below gets empty lists and removes its plot.
        Dim bPolar As Boolean = HasPolar AndAlso Not IsNothing(_optionsForm)
        Dim twsMin As Double = 0, twsMax As Double = 0
        ' The drawn TWS span is the polar table's own, from its smallest to its largest TWS.
        If bPolar Then twsMin = cBSPPolar.TWS.Min : twsMax = cBSPPolar.TWS.Max
        ' TWS is the radius and TWA the angle measured from the upward Y axis. So TWA 0 at TWS 10
        ' is (0, 10), straight up, and angles between 0 and 180 put the point to the right.
        Dim AddPoint = Sub(tws As Double, twa As Double)
                           x.Add(tws * Math.Sin(twa * Math.PI / HalfCircleDegrees))
                           y.Add(tws * Math.Cos(twa * Math.PI / HalfCircleDegrees))
                       End Sub
        ' A NaN point breaks the plotted line, which lets many separate curves share one
        ' ScatterPlot.
        Dim EndLine = Sub()
                          x.Add(Double.NaN) : y.Add(Double.NaN)
                      End Sub

        ' Each target curve is sampled at 41 evenly spaced TWS values from the polar's minimum to
        ' its maximum. For example, TWS 4 to 24 gives steps of 0.5.
        If bPolar AndAlso _optionsForm.ShowPolarUpDnTrgLines Then
            For Each target In {cBSPPolar.UpTWATarget, cBSPPolar.DnTWATarget}
                For i As Integer = 0 To 40
                    Dim tws As Double = twsMin + i * (twsMax - twsMin) / 40
                    AddPoint(tws, target.Eval(tws))
                Next
                EndLine()
            Next
        End If
        ShowPolarPlot(pltTargetLines, x, y)

        If bPolar AndAlso _optionsForm.ShowPolarAwsLines Then
            ' Draws one AWS line per step up to the maximum; step 5 with maximum 20 gives lines at
            ' 5, 10, 15 and 20. Each line runs over AWA 0 to 180 in 5-degree steps, turned into
            ' true wind through the polar.
            For aws As Double = _optionsForm.PolarAwsLineStep To _optionsForm.PolarAwsLineMax Step _optionsForm.PolarAwsLineStep
                For awa As Double = 0 To 180 Step 5
                    Dim tw() As Double = ComputeTwsTwaFromApparentWind(aws, awa)
                    AddPoint(tw(0), tw(1))
                Next
                EndLine()
            Next
        End If
        ShowPolarPlot(pltAwsLines, x, y)

        If bPolar AndAlso _optionsForm.ShowPolarAwaLines Then
            For awa As Double = _optionsForm.PolarAwaLineStep To _optionsForm.PolarAwaLineMax Step _optionsForm.PolarAwaLineStep
                ' Along one AWA, AWS rises in steps of 0.5 up to three times the polar's largest
                ' TWS. The line stops at the first point whose TWS lies beyond the polar's
                ' largest.
                For aws As Double = 0.5 To 3 * twsMax Step 0.5
                    Dim tw() As Double = ComputeTwsTwaFromApparentWind(aws, awa)
                    If tw(0) > twsMax Then Exit For
                    AddPoint(tw(0), tw(1))
                Next
                EndLine()
            Next
        End If
        ShowPolarPlot(pltAwaLines, x, y)

        If bPolar AndAlso _optionsForm.ShowBSPlabels Then
            ' BSP labels sit on a TWS x TWA grid that starts at one step. For example, steps 5 and
            ' 30 with a largest TWS of 20 give TWS 5, 10, 15, 20 and TWA 30 to 180 by 30. Each
            ' label is the polar's boat speed there, to one decimal.
            For tws As Double = _optionsForm.BSPlabelsTWSstep To twsMax Step _optionsForm.BSPlabelsTWSstep
                For twa As Double = _optionsForm.BSPlabelsTWAstep To 180 Step _optionsForm.BSPlabelsTWAstep
                    AddPoint(tws, twa)
                    labels.Add(Format(cBSPPolar.Eval(tws, twa), "0.0"))
                Next
            Next
            ' Optionally, each TWS of the polar adds two more labels, placed at its upwind and
            ' downwind target angles and showing the target boat speeds.
            If _optionsForm.ShowBSPlabelsAtVMG Then
                For Each tws As Double In cBSPPolar.TWS
                    AddPoint(tws, cBSPPolar.UpTWATarget.Eval(tws))
                    labels.Add(Format(cBSPPolar.UpBSPTarget.Eval(tws), "0.0"))
                    AddPoint(tws, cBSPPolar.DnTWATarget.Eval(tws))
                    labels.Add(Format(cBSPPolar.DnBSPTarget.Eval(tws), "0.0"))
                Next
            End If
            ' Builds one font per label, all alike and sized by the options. They are set only
            ' when labels are drawn.
            pltBSPlabels.PointLabelFonts = Enumerable.Repeat(New Font(grPolar.Font.FontFamily, _optionsForm.BSPlabelsSize), labels.Count).ToArray
        End If
        ' Labels are assigned even when the list is empty, so a switched-off plot keeps no old
        ' text. They pair one to one with the points in x and y.
        pltBSPlabels.PointLabels = labels.ToArray
        ShowPolarPlot(pltBSPlabels, x, y)
    End Sub

    ''' <summary>Plots the points (x, y) on the polar graph, or takes the plot off it when there are none; the lists are emptied.</summary>
    Private Sub ShowPolarPlot(plt As ScatterPlot, x As List(Of Double), y As List(Of Double))
        ' The points go on the plot first, and then the plot is added or removed. The lists are
        ' cleared at the end, which is why DrawPolarOptionLines can reuse one pair of lists for
        ' all four plots in turn.
        plt.PlotXY(x.ToArray, y.ToArray)
        If x.Count = 0 Then
            grPolar.Plots.Remove(plt)
        ElseIf Not grPolar.Plots.Contains(plt) Then
            grPolar.Plots.Add(plt)
        End If
        x.Clear() : y.Clear()
    End Sub

    ''' <summary>Fills the polar values panel: one row per TWA, one column per TWS, boat speed in the cells.</summary>
    Public Sub UpdatePolarNumbersTable()
        ' Columns and rows are cleared before the polar check, so without a polar the panel is
        ' left empty.
        igPolarNumbers.Rows.Clear()
        igPolarNumbers.Cols.Clear()
        If Not HasPolar Then Exit Sub
        igPolarNumbers.Cols.Add("TWA", "TWA")
        For Each tws As Double In cBSPPolar.TWS
            ' Column keys are "tws" followed by the number as text; TWS 12 gives the key tws12.
            ' Cells are looked up by the same key.
            igPolarNumbers.Cols.Add("tws" & tws, CStr(tws))
        Next
        ' Rows come from TWAi(0) and columns from TWS. Each cell is the polar evaluated there,
        ' rounded to two decimals.
        For Each twa As Double In cBSPPolar.TWAi(0)
            Dim row = igPolarNumbers.Rows.Add()
            row.Cells("TWA").Value = twa
            For Each tws As Double In cBSPPolar.TWS
                row.Cells("tws" & tws).Value = Misc.MathRound(cBSPPolar.Eval(tws, twa), 2)
            Next
        Next
    End Sub

    Public Sub ShowPolarValuesPanel(ByVal bShow As Boolean)
        ' The table is rebuilt each time the panel opens, so it shows the current polar.
        If bShow Then
            UpdatePolarNumbersTable()
            ShowDockIfHidden(dckPolarNumbers)
            dckPolarNumbers.Show()
        Else
            dckPolarNumbers.Close()
        End If
    End Sub
    Public Sub ClosePolarNumbersPanel()
        ShowPolarValuesPanel(False)
    End Sub

    ''' <summary>TWS and TWA (in that order) that give the apparent wind aws/awa with the polar's boat speed.</summary>
    Public Function ComputeTwsTwaFromApparentWind(ByVal aws As Double, ByVal awa As Double) As Double()
        ' Returns Nothing without a polar, so callers that index the result need HasPolar first.
        If Not HasPolar Then Return Nothing
        ' Works by fixed-point iteration. It starts with TWS and TWA equal to the apparent values,
        ' looks up the boat speed there, and recomputes true wind from the fixed AWS, AWA and that
        ' speed. Fifty rounds run with no convergence test, and the last pair is returned as {TWS,
        ' TWA}.
        Dim tws As Double = aws, twa As Double = awa
        For i As Integer = 1 To 50
            Dim bsp As Double = cBSPPolar.Eval(tws, twa)
            tws = WindCalculation.GetTWS(awa, aws, bsp)
            twa = WindCalculation.GetTWA(awa, aws, bsp)
        Next
        Return New Double() {tws, twa}
    End Function
#End Region

#Region "Elements and lines"
    Public ReadOnly Property HasElements As Boolean
        Get
            Return elementsByName.Count > 0
        End Get
    End Property
    Public ReadOnly Property HasLines As Boolean
        Get
            Return linesByName.Count > 0
        End Get
    End Property
    Public Property NeedsSaving As Boolean
        Get
            ' Mirrors HasPendingChanges, which each edit sets and which a save or a replacing load
            ' clears.
            Return HasPendingChanges
        End Get
        Set(value As Boolean)
            HasPendingChanges = value
        End Set
    End Property
    Public Property CurrentXMLFilePath As String
        Get
            Return XmlFilePath
        End Get
        Set(value As String)
            ' Every path change also asks the host to update its title, even when the path becomes
            ' empty on close.
            XmlFilePath = value
            RaiseEvent evUpdateTitle(value)
        End Set
    End Property
    Public Property DefaultDrawStraightLine As Boolean

    ''' <summary>Starts drawing a new element: each click on the true-wind graph adds a control point, Done ends it.</summary>
    Public Sub MenuAddNewElement(ByVal ElementName As String, ByVal ElementType As ElementOrLineType, ByVal bFromCoordinates As Boolean, ByVal bStraightLine As Boolean)
        ' With coordinates, the points come from a dialog at once. Otherwise drawing mode starts,
        ' and clicks on the true-wind graph add the points.
        If bFromCoordinates Then
            AddNewShapeFromCoordinates(True, ElementName, ElementType, bStraightLine)
        Else
            StartNewShape(True, ElementName, ElementType, bStraightLine)
        End If
    End Sub
    Public Sub MenuAddNewLine(ByVal LineName As String, ByVal LineType As ElementOrLineType, ByVal bFromCoordinates As Boolean, ByVal bStraightLine As Boolean)
        If bFromCoordinates Then
            AddNewShapeFromCoordinates(False, LineName, LineType, bStraightLine)
        Else
            StartNewShape(False, LineName, LineType, bStraightLine)
        End If
    End Sub

    ''' <summary>
    ''' A new shape from typed or pasted points (PointsEntryForm); apparent-wind points (AWS, AWA)
    ''' are turned into true wind with the polar.
    ''' </summary>
    Private Sub AddNewShapeFromCoordinates(isElement As Boolean, name As String, type As ElementOrLineType, straight As Boolean)
        Using dlg As New PointsEntryForm(If(isElement, 4, 2), HasPolar)
            If dlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            Dim pts() As PointF = dlg.GetPoints
            ' Cancel, or no points from the dialog, adds no shape.
            If IsNothing(pts) Then Exit Sub
            Dim tws(pts.Length - 1), twa(pts.Length - 1) As Double
            For i As Integer = 0 To pts.Length - 1
                ' Points arrive as (TWS, TWA), or as (AWS, AWA) when the dialog says apparent
                ' wind; in that case each is turned into true wind through the polar. In true-wind
                ' mode, X 12 and Y 45 give TWS 12 and TWA 45.
                tws(i) = pts(i).X
                twa(i) = pts(i).Y
                If dlg.IsApparentWind Then
                    Dim tw() As Double = ComputeTwsTwaFromApparentWind(pts(i).X, pts(i).Y)
                    tws(i) = tw(0)
                    twa(i) = tw(1)
                End If
            Next
            ' An empty name becomes Element or Line, and UniqueName adds a number if that name is
            ' taken.
            name = UniqueName(If(name = "", If(isElement, "Element", "Line"), name))
            If isElement Then
                ' Elements take their colour from SailNameToColour of the name, while lines made
                ' here are blue.
                AddNewElement(name, "", type, SailNameToColour(name), straight, tws, twa)
            Else
                AddNewLine(name, "", type, Color.Blue, straight, tws, twa)
            End If
        End Using
    End Sub
    Public Sub mnuAddNewElementGroup_Click()
        ' InputBox returns an empty string on Cancel, and AddGroupNode turns that into the default
        ' group. The suggested name counts the existing groups, so with two groups it offers
        ' Group3.
        AddGroupNode(tvElements, InputBox("Group name", "New element group", "Group" & (tvElements.Nodes.Count + 1)))
    End Sub
    Public Sub mnuAddNewLineGroup_Click()
        AddGroupNode(tvLines, InputBox("Group name", "New line group", "Group" & (tvLines.Nodes.Count + 1)))
    End Sub

    Private Sub StartNewShape(isElement As Boolean, name As String, type As ElementOrLineType, straight As Boolean)
        newShapeIsElement = isElement
        ' The name is fixed when drawing starts, not at Done.
        newShapeName = UniqueName(If(name = "", If(isElement, "Element", "Line"), name))
        newShapeType = type
        newShapeStraight = straight
        newShapePoints.Clear()
        ' In drawing mode, left clicks on the true-wind graph add points and the graph's own
        ' context menu stays closed. The host's menus stay disabled until EndNewShape.
        bNewShapeDrawingEnabled = True
        pnlNewShape.Visible = True
        RaiseEvent evDisableAllMenus()
    End Sub

    Private Function UniqueName(name As String) As String
        ' Tries name, then name2, name3 and so on; with Element and Element2 taken, Element3 is
        ' returned. Numbering starts at 2, and elements and lines are checked together.
        Dim res As String = name, i As Integer = 1
        Do While elementsByName.ContainsKey(res) OrElse linesByName.ContainsKey(res)
            i += 1
            res = name & i
        Loop
        Return res
    End Function

    Private Sub grTrueWind_MouseDown(sender As Object, e As MouseEventArgs) Handles grTrueWind.MouseDown
        ' Clicks count only in drawing mode and only with the left button.
        If Not bNewShapeDrawingEnabled OrElse e.Button <> MouseButtons.Left Then Exit Sub
        Dim v As PointF = grTrueWind.PointToVirtual(e.Location)
        Dim x As Range = grTrueWind.XAxes(0).Range, y As Range = grTrueWind.YAxes(0).Range
        ' Maps the click's virtual position, a fraction of the plot area, linearly onto each axis
        ' range. For example, an X range of 0..180 with v.X 0.25 gives 45.
        Dim px As Double = x.Minimum + v.X * (x.Maximum - x.Minimum), py As Double = y.Minimum + v.Y * (y.Maximum - y.Minimum)
        ' Kept as (TWA, TWS).
        newShapePoints.Add(If(bXisTWA, New PointF(CSng(px), CSng(py)), New PointF(CSng(py), CSng(px))))
    End Sub

    ''' <summary>
    ''' The figures under the mouse for the host's status strip: TWS and TWA, and with a polar the
    ''' boat speed, VMG and apparent wind there, and the other variable when one is loaded.
    ''' </summary>
    Private Sub grTrueWind_MouseMove(sender As Object, e As MouseEventArgs) Handles grTrueWind.MouseMove
        ' Reads the mouse position as graph values, then sorts them into TWA and TWS according to
        ' bXisTWA.
        Dim p As PointF = GraphPoint(grTrueWind, e.Location)
        Dim twa As Double = If(bXisTWA, p.X, p.Y), tws As Double = If(bXisTWA, p.Y, p.X)
        Dim sBSP As String = "n/a", sVMG As String = "n/a", sAWA As String = "n/a", sAWS As String = "n/a", sOther As String = ""
        Try
            ' With a polar, shows the boat speed at that point, VMG as speed times cos(TWA), and
            ' the apparent wind from true wind and speed. For example, BSP 6 at TWA 0 gives VMG 6.
            If HasPolar Then
                Dim bsp As Double = cBSPPolar.Eval(tws, twa)
                sBSP = Format(bsp, "0.00") & " kn"
                sVMG = Format(bsp * Math.Cos(twa * Math.PI / HalfCircleDegrees), "0.00") & " kn"
                sAWA = Format(WindCalculation.GetAWA(twa, tws, bsp), "0.0") & "°"
                sAWS = Format(WindCalculation.GetAWS(twa, tws, bsp), "0.0") & " kn"
            End If
            If Not IsNothing(cPolar_OV) Then
                ' The other variable's value is rounded to the Options' number of decimals and
                ' shown after its name.
                sOther = _optionsForm.OtherVariableName & " " & Math.Round(cPolar_OV.Eval(tws, twa), _optionsForm.OtherVariableDecimals)
            End If
        Catch ex As Exception
        End Try
        ' If an evaluation throws, the figures not yet filled keep "n/a" (or stay empty for the
        ' other variable). The strip is still updated with TWS and TWA.
        RaiseEvent evUpdateNumbersLabelStrip(Format(tws, "0.0") & " kn", Format(twa, "0") & "°", sBSP, sVMG, sAWA, sAWS, sOther)
    End Sub

    Private Sub btnNewShape_Undo_Click(sender As Object, e As EventArgs) Handles btnNewShape_Undo.Click
        ' Removes the last clicked point; with no points there is nothing to take back.
        If newShapePoints.Count > 0 Then newShapePoints.RemoveAt(newShapePoints.Count - 1)
    End Sub
    Private Sub btnNewShape_Cancel_Click(sender As Object, e As EventArgs) Handles btnNewShape_Cancel.Click
        ' Cancel drops the points and leaves drawing mode without adding a shape.
        EndNewShape()
    End Sub
    Private Sub btnNewShape_Done_Click(sender As Object, e As EventArgs) Handles btnNewShape_Done.Click
        ' Points were kept as (TWA, TWS), so Y gives TWS and X gives TWA. Whether a shape results
        ' is decided by CreateNewElement or CreateNewLine, even when no points were clicked.
        Dim tws() As Double = newShapePoints.Select(Function(p) CDbl(p.Y)).ToArray()
        Dim twa() As Double = newShapePoints.Select(Function(p) CDbl(p.X)).ToArray()
        If newShapeIsElement Then
            AddNewElement(newShapeName, "", newShapeType, SailNameToColour(newShapeName), newShapeStraight, tws, twa)
        Else
            AddNewLine(newShapeName, "", newShapeType, Color.Blue, newShapeStraight, tws, twa)
        End If
        ' Drawing mode ends whether or not the shape was accepted.
        EndNewShape()
    End Sub
    Private Sub EndNewShape()
        bNewShapeDrawingEnabled = False
        pnlNewShape.Visible = False
        newShapePoints.Clear()
        RaiseEvent evEnableAllMenus()
    End Sub

    ''' <summary>Adds an element with control points (tws, twa) to the three graphs and the elements tree.</summary>
    Friend Function AddNewElement(ByVal name As String, ByVal group As String, ByVal type As ElementOrLineType, ByVal colour As Color,
                                  ByVal bStraight As Boolean, ByVal tws() As Double, ByVal twa() As Double) As clCrossoverElementGr
        Dim el As clCrossoverElementGr = CreateElement(name, group, type, colour, bStraight, "")
        ' A shape whose control points are refused is deleted from the graphs, and Nothing is
        ' returned; nothing is registered or recorded.
        If Not el.CreateNewElement(tws, twa) Then
            el.Delete()
            Return Nothing
        End If
        RegisterElement(el)
        ' The undo step carries no state, so undoing the addition deletes the element and redoing
        ' it recreates the element.
        AddToUndo(Nothing, el.ElementName, True)
        HasPendingChanges = True
        Return el
    End Function

    ''' <summary>Adds a line with control points (tws, twa) to the three graphs and the lines tree.</summary>
    Friend Function AddNewLine(ByVal name As String, ByVal group As String, ByVal type As ElementOrLineType, ByVal colour As Color,
                               ByVal bStraight As Boolean, ByVal tws() As Double, ByVal twa() As Double) As clCrossoverLineGr
        Dim ln As clCrossoverLineGr = CreateLine(name, group, type, colour, bStraight, "")
        If Not ln.CreateNewLine(tws, twa) Then
            ln.Delete()
            Return Nothing
        End If
        RegisterLine(ln)
        AddToUndo(Nothing, ln.LineName, False)
        HasPendingChanges = True
        Return ln
    End Function

    Private Function CreateElement(name As String, group As String, type As ElementOrLineType, colour As Color, bStraight As Boolean, xmlPath As String) As clCrossoverElementGr
        ' An empty group becomes the default group. The element is drawn on all three graphs with
        ' the current polar (Nothing when there is none) and with bXisTWA.
        Return New clCrossoverElementGr(name, If(group = "", strDefaultGroupName, group), type, colour, bStraight, strUserName, Now, grTrueWind, grPolar, grAppWind,
                                        cBSPPolar, NUM_PTS_IN_CURVE, CURVE_TENSION, eh, xmlPath, bXisTWA, "", 0, strSqUnits_Metric, False, 0, "", True, bRenraNexEnabled)
    End Function

    Private Function CreateLine(name As String, group As String, type As ElementOrLineType, colour As Color, bStraight As Boolean, xmlPath As String) As clCrossoverLineGr
        ' Lowercased names that match aw[as]#* (awa or aws followed by a digit, e.g. AWS12 or
        ' awa40), and the names uptrg and dntrg, are flagged to the line as apparent-wind or
        ' target lines.
        Dim bApparentOrTarget As Boolean = name.ToLower Like "aw[as]#*" OrElse name.ToLower = "uptrg" OrElse name.ToLower = "dntrg"
        Return New clCrossoverLineGr(name, group, type, colour, bStraight, strUserName, Now, "", grTrueWind, grPolar, grAppWind, cBSPPolar,
                                     NUM_PTS_IN_CURVE, CURVE_TENSION, eh, xmlPath, bXisTWA, bApparentOrTarget, bRenraNexEnabled)
    End Function

    Private Sub RegisterElement(el As clCrossoverElementGr)
        ' The name is the key. Assigning through the indexer replaces any entry with that name
        ' instead of throwing.
        elementsByName(el.ElementName) = el
        AddHandler el.NeedsSaving, AddressOf Shape_NeedsSaving
        AddHandler el.AddToUndoActionStack, AddressOf Shape_AddToUndoActionStack
        AddHandler el.RequestDelete, AddressOf Element_RequestDelete
        AddHandler el.RequestRename, AddressOf Element_RequestRename
        AddHandler el.RequestDuplicateElement, AddressOf Element_RequestDuplicate
        AddHandler el.RequestResetLabel, Sub(s) s.ResetLabelPosition()
        ' "Move label here" uses ptLastRightClick, which grTrueWind_MouseUp sets before the
        ' owner's menu opens.
        AddHandler el.RequestMoveLabelHere, Sub(s) s.SetLabelPosition(ptLastRightClick.X, ptLastRightClick.Y)
        AddHandler el.RequestProperties, AddressOf Shape_RequestProperties
        AddHandler el.AddUpdateInRenraNexProject, Sub(s) RaiseEvent RenraNexProjectShapeOrLineStyleChanged(s.ElementName, Nothing)
        ' The tree node takes the shape's name, and its tick shows whether the shape is visible.
        AddTreeNode(tvElements, el.GroupName, el.ElementName, el.Visible)
    End Sub

    Private Sub RegisterLine(ln As clCrossoverLineGr)
        linesByName(ln.LineName) = ln
        AddHandler ln.NeedsSaving, AddressOf Shape_NeedsSaving
        AddHandler ln.AddToUndoActionStack, AddressOf Shape_AddToUndoActionStack
        AddHandler ln.RequestDelete, AddressOf Line_RequestDelete
        AddHandler ln.RequestRename, AddressOf Line_RequestRename
        AddHandler ln.RequestDuplicateLine, AddressOf Line_RequestDuplicate
        AddHandler ln.RequestResetLabel, Sub(s) s.ResetLabelPosition()
        AddHandler ln.RequestMoveLabelHere, Sub(s) s.SetLabelPosition(ptLastRightClick.X, ptLastRightClick.Y)
        AddHandler ln.RequestProperties, AddressOf Shape_RequestProperties
        AddHandler ln.UpdateInRenraNexProject, Sub(s) RaiseEvent RenraNexProjectShapeOrLineStyleChanged(s.LineName, Nothing)
        AddTreeNode(tvLines, ln.GroupName, ln.LineName, ln.Visible)
    End Sub

    Private Function AddGroupNode(tv As TreeView, group As String) As TreeNode
        If group = "" Then group = strDefaultGroupName
        ' Group nodes are keyed by their name, so each group has a single top node.
        If tv.Nodes.ContainsKey(group) Then Return tv.Nodes(group)
        Return tv.Nodes.Add(group, group)
    End Function
    Private Sub AddTreeNode(tv As TreeView, group As String, name As String, bVisible As Boolean)
        Dim node As TreeNode = AddGroupNode(tv, group).Nodes.Add(name, name)
        node.Checked = bVisible
        ' The group is expanded so the new node is in view.
        node.Parent.Expand()
    End Sub
    Private Sub RemoveTreeNode(tv As TreeView, name As String)
        ' Searches the whole tree for nodes with that name but removes only those that have a
        ' parent, i.e. shape nodes. A group with the same name stays.
        For Each n In tv.Nodes.Find(name, True)
            If Not IsNothing(n.Parent) Then n.Remove()
        Next
    End Sub

    Private Sub Shape_NeedsSaving()
        ' Any shape or note edit marks the chart as changed and asks the host to refresh its
        ' title.
        HasPendingChanges = True
        RaiseEvent evUpdateTitle(CurrentXMLFilePath)
    End Sub

    Private Sub Element_RequestDelete(sender As clCrossoverElementGr)
        ' The state before deletion is recorded, so undo recreates the element with its points and
        ' look.
        AddToUndo(sender.GetState(), sender.ElementName, True)
        RemoveElement(sender)
    End Sub
    Private Sub RemoveElement(el As clCrossoverElementGr)
        ' Takes the element off the graphs, then out of the dictionary and the tree. No undo step
        ' is added here, which lets ApplyUndoStep use it too.
        el.Delete()
        elementsByName.Remove(el.ElementName)
        RemoveTreeNode(tvElements, el.ElementName)
        HasPendingChanges = True
    End Sub
    Private Sub Line_RequestDelete(sender As clCrossoverLineGr)
        AddToUndo(sender.GetState(), sender.LineName, False)
        RemoveLine(sender)
    End Sub
    Private Sub RemoveLine(ln As clCrossoverLineGr)
        ln.Delete()
        linesByName.Remove(ln.LineName)
        RemoveTreeNode(tvLines, ln.LineName)
        HasPendingChanges = True
    End Sub
    Private Sub Element_RequestRename(sender As clCrossoverElementGr)
        Dim newName As String = InputBox("New name", "Rename", sender.ElementName)
        ' An empty answer, which is also what Cancel gives, or a name another element already has,
        ' leaves the name as it is. The current name counts as taken, so confirming it unchanged
        ' does nothing.
        If newName = "" OrElse elementsByName.ContainsKey(newName) Then Exit Sub
        ' The old key and tree node go before the rename, and the shape is added again under the
        ' new name. The dictionary key and the node name must match the shape's name.
        elementsByName.Remove(sender.ElementName)
        RemoveTreeNode(tvElements, sender.ElementName)
        sender.RenameElement(newName)
        elementsByName(newName) = sender
        AddTreeNode(tvElements, sender.GroupName, newName, sender.Visible)
    End Sub
    Private Sub Line_RequestRename(sender As clCrossoverLineGr)
        Dim newName As String = InputBox("New name", "Rename", sender.LineName)
        If newName = "" OrElse linesByName.ContainsKey(newName) Then Exit Sub
        linesByName.Remove(sender.LineName)
        RemoveTreeNode(tvLines, sender.LineName)
        sender.RenameLine(newName)
        linesByName(newName) = sender
        AddTreeNode(tvLines, sender.GroupName, newName, sender.Visible)
    End Sub
    Private Sub Element_RequestDuplicate(sender As clCrossoverElementGr)
        ' Copies of the control-point arrays are passed, so the duplicate and the original don't
        ' share them. The copy gets the next free name, so Genoa becomes Genoa2, and it gets an
        ' undo step like any new element.
        AddNewElement(UniqueName(sender.ElementName), sender.GroupName, sender.Type, sender.Colour, sender.StraightLine,
                      CType(sender.CtrlPt_tws.Clone(), Double()), CType(sender.CtrlPt_twa.Clone(), Double()))
    End Sub
    Private Sub Line_RequestDuplicate(sender As clCrossoverLineGr)
        AddNewLine(UniqueName(sender.LineName), sender.GroupName, sender.Type, sender.Colour, sender.StraightLine,
                   CType(sender.CtrlPt_tws.Clone(), Double()), CType(sender.CtrlPt_twa.Clone(), Double()))
    End Sub

    Private Sub tvElements_AfterCheck(sender As Object, e As TreeViewEventArgs) Handles tvElements.AfterCheck
        ' Ticks set from code, such as those from AddTreeNode, come with the Unknown action and
        ' are ignored. Only ticks made by the user change visibility.
        If e.Action = TreeViewAction.Unknown Then Exit Sub
        If elementsByName.ContainsKey(e.Node.Name) AndAlso IsNothing(e.Node.Nodes.Count = 0) = False Then elementsByName(e.Node.Name).Visible = e.Node.Checked
    End Sub
    Private Sub tvLines_AfterCheck(sender As Object, e As TreeViewEventArgs) Handles tvLines.AfterCheck
        If e.Action = TreeViewAction.Unknown Then Exit Sub
        If linesByName.ContainsKey(e.Node.Name) Then linesByName(e.Node.Name).Visible = e.Node.Checked
    End Sub

    ''' <summary>The control points of the element named name (or whose alias it is), as (TWS, TWA); Nothing when none.</summary>
    Public Function GetElementControlPoints(ByVal name As String) As List(Of PointF)
        ' Matches the name itself or any alias; the first match in dictionary order wins.
        Dim el As clCrossoverElementGr = elementsByName.Values.FirstOrDefault(Function(x) x.ElementName = name OrElse x.HasAlias(name))
        ' No match, or an element without control points, gives Nothing rather than an empty list.
        If IsNothing(el) OrElse IsNothing(el.CtrlPt_tws) Then Return Nothing
        ' Pairs the i-th TWS with the i-th TWA, giving points as (TWS, TWA).
        Return el.CtrlPt_tws.Select(Function(tws, i) New PointF(CSng(tws), CSng(el.CtrlPt_twa(i)))).ToList()
    End Function

    Public Sub ShowHideAllControlPoints(ByVal bShow As Boolean)
        For Each el In elementsByName.Values
            el.BezierControlPointsVisible = bShow
        Next
        For Each ln In linesByName.Values
            ln.BezierControlPointsVisible = bShow
        Next
    End Sub
    Public Sub ResetAllLabelPositions()
        For Each el In elementsByName.Values
            el.ResetLabelPosition()
        Next
        For Each ln In linesByName.Values
            ln.ResetLabelPosition()
        Next
    End Sub
    ''' <summary>Divides the TWS of every control point by coeff (mast-height correction).</summary>
    Public Sub ApplyTwsCorrection(ByVal coeff As Double)
        For Each el In elementsByName.Values
            el.ApplyTwsCorrection(coeff)
        Next
        For Each ln In linesByName.Values
            ln.ApplyTwsCorrection(coeff)
        Next
        ' The chart is marked changed even when there are no shapes.
        HasPendingChanges = True
    End Sub
#End Region

#Region "Mouse on the true-wind graph"
    ''' <summary>The graph point (TWA, TWS) of the last right click: where "Move label here" puts a label.</summary>
    Private ptLastRightClick As PointF

    ''' <summary>The element, line or note a cursor of the true-wind graph belongs to, from its tag ("Element;...;name").</summary>
    Private Function CursorOwner(cur As XYCursor) As Object
        ' Tags are split on semicolons: field 0 is the kind and field 2 the name or note id, so
        ' Line;x;aws12 gives the line aws12. Fewer than three fields, an unknown kind or a name
        ' not on the chart give Nothing.
        If IsNothing(cur) OrElse IsNothing(cur.Tag) Then Return Nothing
        Dim f() As String = cur.Tag.ToString.Split(";"c)
        If f.Length < 3 Then Return Nothing
        Select Case f(0)
            Case "Element" : If elementsByName.ContainsKey(f(2)) Then Return elementsByName(f(2))
            Case "Line" : If linesByName.ContainsKey(f(2)) Then Return linesByName(f(2))
            Case "Note" : If notesById.ContainsKey(f(2)) Then Return notesById(f(2))
        End Select
        Return Nothing
    End Function

    Private Function GraphPoint(gr As ScatterGraph, location As Point) As PointF
        Dim v As PointF = gr.PointToVirtual(location)
        Dim x As Range = gr.XAxes(0).Range, y As Range = gr.YAxes(0).Range
        Return New PointF(CSng(x.Minimum + v.X * (x.Maximum - x.Minimum)), CSng(y.Minimum + v.Y * (y.Maximum - y.Minimum)))
    End Function

    ''' <summary>A right click on a label or control point opens its owner's menu.</summary>
    Private Sub grTrueWind_MouseUp(sender As Object, e As MouseEventArgs) Handles grTrueWind.MouseUp
        If e.Button <> MouseButtons.Right Then Exit Sub
        Dim p As PointF = GraphPoint(grTrueWind, e.Location)
        ' The point is stored as (TWA, TWS) whatever the orientation, the order that notes and
        ' label positions are given in.
        ptLastRightClick = If(bXisTWA, p, New PointF(p.Y, p.X))
        ' A right click on a cursor goes to the cursor's owner. On empty graph the chart's own
        ' menu opens, except while a shape is being drawn.
        Dim cur As XYCursor = grTrueWind.GetCursorAt(e.X, e.Y)
        Dim owner As Object = CursorOwner(cur)
        If TypeOf owner Is clCrossoverElementGr Then
            CType(owner, clCrossoverElementGr).Cursor_RightClick(CType(cur, CommonFilesNI.clCustomCursor), e.Location)
        ElseIf TypeOf owner Is clCrossoverLineGr Then
            CType(owner, clCrossoverLineGr).Cursor_RightClick(CType(cur, CommonFilesNI.clCustomCursor), e.Location)
        ElseIf TypeOf owner Is clCrossoverNote Then
            CType(owner, clCrossoverNote).Cursor_RightClick(CType(cur, CommonFilesNI.clCustomCursor), e.Location)
        ElseIf Not bNewShapeDrawingEnabled Then
            ctxContextMenu.Show(grTrueWind, e.Location)
        End If
    End Sub

    Private Sub mnuContext_NewShape_Click(sender As Object, e As EventArgs) Handles mnuContext_NewElement_.Click, mnuContext_NewElement_FromCoord.Click,
            mnuContext_NewLine_.Click, mnuContext_NewLine_FromCoord.Click
        ' One handler serves the four menu items. The sender decides element or line and whether
        ' points are typed, and the empty name is filled in later.
        Dim bFromCoordinates As Boolean = sender Is mnuContext_NewElement_FromCoord OrElse sender Is mnuContext_NewLine_FromCoord
        If sender Is mnuContext_NewElement_ OrElse sender Is mnuContext_NewElement_FromCoord Then
            MenuAddNewElement("", ElementOrLineType.NewElement, bFromCoordinates, DefaultDrawStraightLine)
        Else
            MenuAddNewLine("", ElementOrLineType.NewLine, bFromCoordinates, DefaultDrawStraightLine)
        End If
    End Sub

    ''' <summary>A new note where the graph was right-clicked.</summary>
    Private Sub mnuAddNoteHere_Click(sender As Object, e As EventArgs) Handles mnuAddNoteHere.Click
        ' AddNote replaces the id given here. The note starts at the right-clicked point and is
        ' added only if the note dialog is confirmed.
        Dim n As New clCrossoverNote(nextNoteId, "", Now, imlNoteImages, 0)
        n.TWA = ptLastRightClick.X
        n.TWS = ptLastRightClick.Y
        If Not EditNote(n) Then Exit Sub
        AddNote(n)
        HasPendingChanges = True
    End Sub

    Private Sub mnuNotesList_Click(sender As Object, e As EventArgs) Handles mnuAddNewNote_uc.Click, mnuShowAllNotes_uc.Click, mnuHideAllNotes_uc.Click
        ' Each menu item maps to exactly one action.
        If sender Is mnuAddNewNote_uc Then mnuAddNewNote_Click(sender, e)
        If sender Is mnuShowAllNotes_uc Then ShowAllNotes()
        If sender Is mnuHideAllNotes_uc Then HideAllNotes()
    End Sub

    Private Sub grTrueWind_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles grTrueWind.MouseDoubleClick
        ' Double clicks reach only elements and lines; notes and empty graph do nothing.
        Dim cur As XYCursor = grTrueWind.GetCursorAt(e.X, e.Y)
        Dim owner As Object = CursorOwner(cur)
        If TypeOf owner Is clCrossoverElementGr Then
            CType(owner, clCrossoverElementGr).Cursor_DoubleClick(CType(cur, CommonFilesNI.clCustomCursor), e.Location)
        ElseIf TypeOf owner Is clCrossoverLineGr Then
            CType(owner, clCrossoverLineGr).Cursor_DoubleClick(CType(cur, CommonFilesNI.clCustomCursor), e.Location)
        End If
    End Sub

    ''' <summary>Properties of an element or line: its colour.</summary>
    Private Sub Shape_RequestProperties(sender As Object)
        ' The state is taken before the dialog, so the undo step records the colour before the
        ' change. Cancel records nothing.
        Dim state As clCrossoverObjectState = If(TypeOf sender Is clCrossoverElementGr, CType(sender, clCrossoverElementGr).GetState(), CType(sender, clCrossoverLineGr).GetState())
        dlgPickColour.Color = state.colour
        If dlgPickColour.ShowDialog() <> DialogResult.OK Then Exit Sub
        ' Pushing the step also clears the redo stack, as any new change does.
        Shape_AddToUndoActionStack(state)
        If TypeOf sender Is clCrossoverElementGr Then CType(sender, clCrossoverElementGr).Colour = dlgPickColour.Color Else CType(sender, clCrossoverLineGr).Colour = dlgPickColour.Color
    End Sub
#End Region

#Region "Toolbar"
    Private Sub btnPan_Click(sender As Object, e As EventArgs) Handles btnPanUp.Click, btnPanDown.Click, btnPanLeft.Click, btnPanRight.Click
        ' Pans the graph in front by a tenth of each axis span. Right and up add, left and down
        ' subtract, and the other axis stays put; X 0..180 panned right becomes 18..198.
        Dim gr As ScatterGraph = ActiveGraph()
        Dim x As Range = gr.XAxes(0).Range, y As Range = gr.YAxes(0).Range
        Dim dx As Double = (x.Maximum - x.Minimum) / 10, dy As Double = (y.Maximum - y.Minimum) / 10
        If sender Is btnPanLeft Then dx = -dx
        If sender Is btnPanUp OrElse sender Is btnPanDown Then dx = 0
        If sender Is btnPanDown Then dy = -dy
        If sender Is btnPanLeft OrElse sender Is btnPanRight Then dy = 0
        gr.XAxes(0).Range = New Range(x.Minimum + dx, x.Maximum + dx)
        gr.YAxes(0).Range = New Range(y.Minimum + dy, y.Maximum + dy)
    End Sub
    Private Sub btnZoom_Click(sender As Object, e As EventArgs) Handles btnZoomIn.Click, btnZoomOut.Click
        Dim gr As ScatterGraph = ActiveGraph()
        ' Zoom keeps the centre and scales each half-span by 0.8 in or 1.25 out. X 0..100 zoomed
        ' in becomes 10..90, and zooming out again gives 0..100, since 0.8 x 1.25 = 1.
        Dim f As Double = If(sender Is btnZoomIn, 0.8, 1.25)
        Dim x As Range = gr.XAxes(0).Range, y As Range = gr.YAxes(0).Range
        Dim cx As Double = (x.Minimum + x.Maximum) / 2, cy As Double = (y.Minimum + y.Maximum) / 2
        gr.XAxes(0).Range = New Range(cx - (cx - x.Minimum) * f, cx + (x.Maximum - cx) * f)
        gr.YAxes(0).Range = New Range(cy - (cy - y.Minimum) * f, cy + (y.Maximum - cy) * f)
    End Sub
    Private Sub btnResetScale_Click(sender As Object, e As EventArgs) Handles btnResetScale.Click
        ' Puts the Options ranges back on the true- and apparent-wind graphs and the polar range
        ' on the polar graph. Change flags already cleared keep it from reloading files.
        ApplyOptions()
    End Sub
    ''' <summary>The graph of the document tab in front.</summary>
    Private Function ActiveGraph() As ScatterGraph
        ' Any tab other than the polar and apparent-wind documents counts as the true-wind graph.
        If sndDocumentContainer.SelectedTab Is tabPolar Then Return grPolar
        If sndDocumentContainer.SelectedTab Is tabAppWind Then Return grAppWind
        Return grTrueWind
    End Function
    Private Sub tsbShowControlPoints_Click(sender As Object, e As EventArgs) Handles tsbShowControlPoints.Click
        ShowHideAllControlPoints(tsbShowControlPoints.Checked)
    End Sub
    Private Sub tsbManualCursorVisible_Click(sender As Object, e As EventArgs) Handles tsbManualCursorVisible.Click
        ' Goes through UserCursorVisible so the panel and the host follow the button.
        UserCursorVisible = tsbManualCursorVisible.Checked
    End Sub
    ''' <summary>Sets the axis ranges of the graph in front (NumericInputForm: min and max across, min and max up).</summary>
    Private Sub tsbScale_Click(sender As Object, e As EventArgs) Handles tsbScale.Click
        Dim gr As ScatterGraph = ActiveGraph()
        Using dlg As New NumericInputForm
            dlg.NumericEdit1.Value = gr.XAxes(0).Range.Minimum
            dlg.NumericEdit2.Value = gr.XAxes(0).Range.Maximum
            dlg.NumericEdit3.Value = gr.YAxes(0).Range.Minimum
            dlg.NumericEdit4.Value = gr.YAxes(0).Range.Maximum
            dlg.ShowDialog(Me)
            ' Each axis takes the dialog's pair only when the minimum is below the maximum;
            ' otherwise that axis keeps its range.
            If dlg.NumericEdit1.Value < dlg.NumericEdit2.Value Then gr.XAxes(0).Range = New Range(dlg.NumericEdit1.Value, dlg.NumericEdit2.Value)
            If dlg.NumericEdit3.Value < dlg.NumericEdit4.Value Then gr.YAxes(0).Range = New Range(dlg.NumericEdit3.Value, dlg.NumericEdit4.Value)
        End Using
    End Sub
#End Region

#Region "Lines from a table"
    ''' <summary>The toolbar button that starts the lines-of-a-variable job.</summary>
    Private WithEvents tsbLinesFromTable As ToolStripButton

    ''' <summary>
    ''' Lines of equal value of a variable given as a TWS x TWA table (VariableOptionsForm: the
    ''' variable, its levels and points per line, the table's format), one chart line per level.
    ''' </summary>
    Public Sub CreateLinesFromTableFile()
        Using dlg As New VariableOptionsForm
            ' Cancel in either dialog adds nothing.
            If dlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            ofdOpenFile.Filter = "Table (*.txt;*.csv;*.pol)|*.txt;*.csv;*.pol|All files|*.*"
            If ofdOpenFile.ShowDialog() <> DialogResult.OK Then Exit Sub
            ' Deckman or Expedition when chosen; any other choice reads the table as CSV.
            Dim fileType As PolarFileFormatEnum = If(dlg.rdbDeckman.Checked, PolarFileFormatEnum.eDeckmanPolar,
                                                     If(dlg.rdbExpedition.Checked, PolarFileFormatEnum.eExpedition, PolarFileFormatEnum.Csv))
            AddLinesFromTable(ofdOpenFile.FileName, fileType, dlg.txtVarName.Text, CDbl(dlg.numMin.Value), CDbl(dlg.numMax.Value),
                              CDbl(dlg.numStep.Value), CInt(dlg.numPointsPerLine.Value), dlg.rdbVariableTypeDiscrete.Checked)
        End Using
    End Sub

    ''' <summary>Adds a line per level found in the table (named variable_level, in the group variable); returns how many.</summary>
    Friend Function AddLinesFromTable(ByVal FilePath As String, ByVal fileType As PolarFileFormatEnum, ByVal varName As String, ByVal min As Double,
                                      ByVal max As Double, ByVal stepSize As Double, ByVal numPointsPerLine As Integer, ByVal bDiscrete As Boolean) As Integer
        ' The last argument gives the reader the orientation: 1 with TWA across, 0 otherwise. The
        ' Hashtable result is read for its NoErrors and Lines entries.
        Dim res As Hashtable = New clCreateLinesFromTable().CreateLinesFromTable(varName, min, max, stepSize, numPointsPerLine, bDiscrete, FilePath, fileType,
                                                                                 False, False, eh, If(bXisTWA, 1, 0))
        ' A missing result, or NoErrors False, adds no line and returns 0.
        If IsNothing(res) OrElse Not CBool(res("NoErrors")) Then Return 0
        Dim count As Integer = 0
        For Each de As DictionaryEntry In CType(res("Lines"), Hashtable)
            ' Points come as (TWA, TWS) when TWA is across, else (TWS, TWA).
            Dim pts() As PointF = CType(de.Value, PointF())
            Dim tws() As Double = pts.Select(Function(p) CDbl(If(bXisTWA, p.Y, p.X))).ToArray()
            Dim twa() As Double = pts.Select(Function(p) CDbl(If(bXisTWA, p.X, p.Y))).ToArray()
            ' Each table key becomes a unique line name in a group named after the variable. Only
            ' lines that are actually added count, so three keys with one refused give 2.
            If Not IsNothing(AddNewLine(UniqueName(CStr(de.Key)), varName, ElementOrLineType.NewLine, Color.Gray, False, tws, twa)) Then count += 1
        Next
        Return count
    End Function

    Private Sub tsbLinesFromTable_Click(sender As Object, e As EventArgs) Handles tsbLinesFromTable.Click
        CreateLinesFromTableFile()
    End Sub
#End Region

#Region "Undo and redo"
    ''' <summary>
    ''' One undo step: the shape's state before a change, or Nothing for a shape that did not exist
    ''' before it (undoing it deletes the shape).
    ''' </summary>
    Private Class UndoStep
        Public Name As String
        Public IsElement As Boolean
        Public State As clCrossoverObjectState
    End Class

    Private Sub Shape_AddToUndoActionStack(stateBeforeChange As clCrossoverObjectState)
        ' A shape's own edits report its state before the change, and the step takes the shape's
        ' name and kind from that state.
        AddToUndo(stateBeforeChange, stateBeforeChange.ObjectName, stateBeforeChange.IsElement)
    End Sub
    Private Sub AddToUndo(state As clCrossoverObjectState, name As String, isElement As Boolean)
        ' While a step is being applied, the changes it causes are not recorded. Only
        ' mnuUndo_Click and mnuRedo_Click move steps then, so the redo stack isn't cleared in the
        ' middle of an undo.
        If isUndoing Then Exit Sub
        _undoStack.Push(New UndoStep With {.Name = name, .IsElement = isElement, .State = state})
        ' A new change clears redo, so redo replays only steps undone since the last change.
        _redoStack.Clear()
    End Sub

    Public ReadOnly Property HasUndoStack As Boolean
        Get
            Return CanUndo
        End Get
    End Property
    Public ReadOnly Property HasRedoStack As Boolean
        Get
            Return CanRedo
        End Get
    End Property
    Public Sub mnuUndo_Click()
        ' The popped step is applied, and the step that reverses it goes onto the other stack.
        ' Redo works the same way in the other direction, so a step can go back and forth.
        If CanUndo Then _redoStack.Push(ApplyUndoStep(CType(_undoStack.Pop(), UndoStep)))
    End Sub
    Public Sub mnuRedo_Click()
        If CanRedo Then _undoStack.Push(ApplyUndoStep(CType(_redoStack.Pop(), UndoStep)))
    End Sub

    ''' <summary>Puts the shape back in the step's state and returns the step that reverses it.</summary>
    Private Function ApplyUndoStep(st As UndoStep) As UndoStep
        ' isUndoing is reset in Finally, so a throw while applying a step doesn't leave recording
        ' switched off.
        isUndoing = True
        Try
            ' current is the shape's state before this step, or Nothing when the shape isn't on
            ' the chart. It becomes the returned reverse step.
            Dim current As clCrossoverObjectState = Nothing
            If st.IsElement Then
                If elementsByName.ContainsKey(st.Name) Then current = elementsByName(st.Name).GetState()
                ' There are three cases. No saved state deletes the shape; a saved state for a
                ' missing shape recreates it; otherwise the saved state is put on the existing
                ' shape. For example, undoing an addition deletes the shape and returns a step
                ' holding its state, whose redo recreates it.
                If IsNothing(st.State) Then
                    RemoveElement(elementsByName(st.Name))
                ElseIf IsNothing(current) Then
                    ' A recreated element starts in the default group with the saved colour and
                    ' takes the saved curve points as control points. ApplyState then restores the
                    ' rest.
                    Dim el = CreateElement(st.Name, "", ElementOrLineType.NewElement, st.State.colour, False, "")
                    el.CreateNewElement(st.State.BezierTWS, st.State.BezierTWA)
                    RegisterElement(el)
                    el.ApplyState(st.State)
                Else
                    elementsByName(st.Name).ApplyState(st.State)
                End If
            Else
                If linesByName.ContainsKey(st.Name) Then current = linesByName(st.Name).GetState()
                If IsNothing(st.State) Then
                    RemoveLine(linesByName(st.Name))
                ElseIf IsNothing(current) Then
                    Dim ln = CreateLine(st.Name, "", ElementOrLineType.NewLine, st.State.colour, False, "")
                    ln.CreateNewLine(st.State.BezierTWS, st.State.BezierTWA)
                    RegisterLine(ln)
                    ln.ApplyState(st.State)
                Else
                    linesByName(st.Name).ApplyState(st.State)
                End If
            End If
            ' The chart is marked changed in all three cases.
            HasPendingChanges = True
            Return New UndoStep With {.Name = st.Name, .IsElement = st.IsElement, .State = current}
        Finally
            isUndoing = False
        End Try
    End Function
#End Region

#Region "Chart files (.xo)"
    ''' <summary>The whole chart as XML: its elements, lines and notes.</summary>
    Friend Function GetChartXML() As XDocument
        Dim root As New XElement("crossoverchart")
        ' The root crossoverchart holds crossoverobjects, lines and notes sections, any of which
        ' may be empty. This is the layout ProcessNewXMLFile reads.
        root.Add(New XElement("crossoverobjects", elementsByName.Values.Select(Function(el) el.ToXml())))
        root.Add(New XElement("lines", linesByName.Values.Select(Function(ln) ln.GetXMLElement())))
        root.Add(New XElement("notes", notesById.Values.Select(Function(n) n.GetXMLElement())))
        Return New XDocument(root)
    End Function

    ''' <summary>Writes the chart to FilePath (none: the one the user picks); with bOverwrite False an existing file is kept.</summary>
    Public Function SaveAll_XMLFile(ByVal FilePath As String, ByVal bOverwrite As Boolean) As Boolean
        Try
            ' An empty path opens the save dialog, suggesting the current file name. Cancel
            ' returns False and saves nothing.
            If FilePath = "" Then
                sfdSaveFile.Filter = "Crossover chart (*.xo)|*.xo"
                sfdSaveFile.FileName = IO.Path.GetFileName(CurrentXMLFilePath)
                If sfdSaveFile.ShowDialog() <> DialogResult.OK Then Return False
                FilePath = sfdSaveFile.FileName
            End If
            ' With bOverwrite False, an existing file makes the save return False without writing.
            If File.Exists(FilePath) AndAlso Not bOverwrite Then Return False
            GetChartXML().Save(FilePath)
            ' Only after the write succeeds are the elements given the new file, the chart's path
            ' set, the changes flag cleared and the file added to the recent list.
            For Each el In elementsByName.Values
                el.XMLFilePath = FilePath
            Next
            CurrentXMLFilePath = FilePath
            HasPendingChanges = False
            RaiseEvent evAddToRecentFiles(FilePath)
            Return True
        Catch ex As Exception
            ' Any exception from the dialog or the write is reported and returns False, leaving
            ' the path and the changes flag as they were.
            If Not IsNothing(eh) Then eh.Message("Error while saving " & FilePath & ": " & ex.Message, clErrorHandling.MessageTypeEnum.ErrorMsg)
            Return False
        End Try
    End Function

    Public Sub mnuSaveXML_Click(ByVal bSaveAs As Boolean)
        ' Save As always asks for a path. Save uses the current path, and a chart never saved has
        ' an empty path, which opens the dialog too.
        SaveAll_XMLFile(If(bSaveAs, "", CurrentXMLFilePath), True)
    End Sub

    ''' <summary>Reads the chart file; with bAdd its shapes join those on the chart, else they replace them.</summary>
    Public Function ProcessNewXMLFile(ByVal FilePath As String, ByVal bAdd As Boolean) As Boolean
        ' The file's shapes are read aside and the current chart is closed only once they all are, so a
        ' file that can't be read, or holds no chart, leaves it in place (the shapes read are taken off).
        Dim els As New List(Of clCrossoverElementGr), lns As New List(Of clCrossoverLineGr)
        Try
            Dim root As XElement = XDocument.Load(FilePath).Root
            ' A file with an elements section, as SaveAllApparentWindCrossoverFile writes, or with
            ' none of crossoverobjects, lines and notes, is refused through the Catch, leaving the
            ' chart unchanged.
            If root.Elements("elements").Any OrElse Not (root.Elements("crossoverobjects").Any OrElse root.Elements("lines").Any OrElse root.Elements("notes").Any) Then Throw New IO.InvalidDataException("the file holds no crossover chart.")
            Dim err As String = ""
            If root.Elements("crossoverobjects").Any Then
                For Each x In root.Element("crossoverobjects").Elements("savedelement")
                    Dim name As String = x.Attribute("name").Value
                    ' The type Sail and the colour black are only starting values;
                    ' ReadElementFromXMLFile fills the element from the file, finding it by name.
                    Dim el = CreateElement(name, "", ElementOrLineType.Sail, Color.Black, False, FilePath)
                    els.Add(el)
                    ' Each element joins els before it is read, so the Catch can remove it if a
                    ' later read throws. One that fails to read is taken off at once and left out.
                    If el.ReadElementFromXMLFile(name, FilePath, err) Then
                        ' The reader keeps the colour read in the field only; set through Colour, it is drawn.
                        el.Colour = el.Colour
                        ' The curve and control points are drawn from the values read, and the
                        ' control points are then hidden.
                        el.DrawBezierCurve(el.StraightLine)
                        el.DrawBezierControlPoints()
                        el.BezierControlPointsVisible = False
                    Else
                        el.Delete()
                        els.Remove(el)
                    End If
                Next
            End If
            If root.Elements("lines").Any Then
                For Each x In root.Element("lines").Elements("line")
                    Dim name As String = x.Attribute("name").Value
                    Dim ln = CreateLine(name, "", ElementOrLineType.NewLine, Color.Black, False, FilePath)
                    lns.Add(ln)
                    ' A line that fails to read is deleted and left out. One that reads has its
                    ' colour drawn the same way as an element's.
                    If ln.ReadLineFromXMLFile(name, FilePath, False) Then
                        ln.Colour = ln.Colour
                    Else
                        ln.Delete()
                        lns.Remove(ln)
                    End If
                Next
            End If
            ' The current chart is closed only now, with everything read, and without asking to
            ' save.
            If Not bAdd Then CloseCurrentCrossover(False)
            ' A shape whose name is taken already (on the chart, or earlier in the file) is left out.
            For Each el In els
                ' UniqueName returns the name unchanged only when no element or line has it. An
                ' element whose name is already used, on the chart or earlier in the file, is
                ' therefore deleted instead of registered.
                If UniqueName(el.ElementName) = el.ElementName Then RegisterElement(el) Else el.Delete()
            Next
            For Each ln In lns
                ' Lines are checked only against lines already registered, including those added
                ' earlier from this file.
                If linesByName.ContainsKey(ln.LineName) Then ln.Delete() Else RegisterLine(ln)
            Next
            If root.Elements("notes").Any Then
                For Each x In root.Element("notes").Elements("note")
                    Dim n As New clCrossoverNote(nextNoteId, "", Now, imlNoteImages, 0)
                    ' AddNote gives each note a fresh id, overwriting any id read from the file. A
                    ' note that fails to read is skipped.
                    If n.FromXElement(x) Then AddNote(n)
                Next
            End If
            If Not bAdd Then CurrentXMLFilePath = FilePath
            ' Replacing sets the path to the file and leaves the chart unchanged since the load.
            ' Adding marks the chart changed and keeps the previous path.
            HasPendingChanges = bAdd
            RaiseEvent evAddToRecentFiles(FilePath)
            RaiseEvent evAllowViewElementsLinesMenu(True)
            Return True
        Catch ex As Exception
            ' After a failure every shape read so far is taken off the graphs.
            els.ForEach(Sub(el) el.Delete())
            lns.ForEach(Sub(ln) ln.Delete())
            If Not IsNothing(eh) Then eh.Message("Error while reading " & FilePath & ": " & ex.Message, clErrorHandling.MessageTypeEnum.ErrorMsg)
            Return False
        End Try
    End Function

    ''' <summary>Opens the chart files: with bReplace the first that reads replaces the chart, the others are added.</summary>
    Public Sub OpenAddCrossover(ByVal files() As String, ByVal bReplace As Boolean, ByVal bAddToRecent As Boolean)
        For Each f As String In files
            ' bReplace turns False after the first file that reads, so only that file replaces the
            ' chart. With a bad A followed by B and C, B replaces and C is added. Without bReplace
            ' every file is added.
            If ProcessNewXMLFile(f, Not bReplace) Then bReplace = False
        Next
    End Sub

    ''' <summary>Removes every shape and note; with bAsk the user may first save the changes.</summary>
    Public Sub CloseCurrentCrossover(ByVal bAsk As Boolean)
        If bAsk AndAlso NeedsSaving Then
            ' Cancel keeps the chart, and so does Yes when the save fails or is cancelled. No
            ' discards the changes.
            Select Case MsgBox("Save the changes to the chart?", MsgBoxStyle.YesNoCancel)
                Case MsgBoxResult.Cancel : Exit Sub
                Case MsgBoxResult.Yes : If Not SaveAll_XMLFile(CurrentXMLFilePath, True) Then Exit Sub
            End Select
        End If
        ' Shapes are deleted from copies of the value lists. The dictionaries, the notes list,
        ' both trees and both undo stacks are cleared afterwards.
        For Each el In elementsByName.Values.ToList
            el.Delete()
        Next
        For Each ln In linesByName.Values.ToList
            ln.Delete()
        Next
        For Each n In notesById.Values.ToList
            n.RemoveCursors()
        Next
        elementsByName.Clear()
        linesByName.Clear()
        notesById.Clear()
        lvNotes.Items.Clear()
        tvElements.Nodes.Clear()
        tvLines.Nodes.Clear()
        _undoStack.Clear()
        _redoStack.Clear()
        HasPendingChanges = False
        ' Clearing the path also sends the host an empty title.
        CurrentXMLFilePath = ""
    End Sub

    ''' <summary>Writes the chart with its control points in apparent wind (AWS/AWA from the polar).</summary>
    Public Function SaveAllApparentWindCrossoverFile(ByVal FilePath As String, ByRef err As String) As Boolean
        Try
            ' Without a polar nothing is written, and err says why.
            If Not HasPolar Then err = "No polar loaded." : Return False
            Dim root As New XElement("crossoverchart")
            ' The reader takes an element's properties from its savedelement, its points and styles from its element.
            Dim els = elementsByName.Values.Select(Function(el) el.GetXMLElement_AppWind(cBSPPolar)).ToList
            root.Add(New XElement("crossoverobjects", els))
            root.Add(New XElement("elements", els.Select(Function(x) New XElement("element", x.Attributes, x.Elements))))
            root.Add(New XElement("lines", linesByName.Values.Select(Function(ln) ln.GetXMLElement_AppWind(cBSPPolar))))
            root.Save(FilePath)
            Return True
        Catch ex As Exception
            err = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>Reads an apparent-wind chart file, turning its AWS/AWA control points into TWS/TWA with the polar.</summary>
    Public Function ImportApparentWindCrossoverFile(ByVal FilePath As String, ByRef err As String) As Boolean
        Try
            If Not HasPolar Then err = "No polar loaded." : Return False
            Dim root As XElement = XDocument.Load(FilePath).Root
            ' The boat speed at the AWS/AWA of points over the Options' TWS x TWA range that the chart is set to, where its
            ' shapes lie (the export's Eval reaches past the polar's table there too), for the readers to turn a point back.
            Dim aws As New List(Of Double), awa As New List(Of Double), bsp As New List(Of Double)
            ' The chart's TWS and TWA ranges from Options set a 15 x 15 sample grid; TWS 0..28
            ' gives 0, 2, ..., 28. Samples at TWS 0 or below are skipped, so every sample has
            ' wind.
            Dim rTWS As New Range(CDbl(_optionsForm.numC_TWSMin.Value), CDbl(_optionsForm.numC_TWSMax.Value))
            Dim rTWA As New Range(CDbl(_optionsForm.numC_TWAMin.Value), CDbl(_optionsForm.numC_TWAMax.Value))
            For i As Integer = 0 To 14
                Dim tws As Double = rTWS.Minimum + (rTWS.Maximum - rTWS.Minimum) * i / 14
                If tws <= 0 Then Continue For
                For j As Integer = 0 To 14
                    Dim twa As Double = rTWA.Minimum + (rTWA.Maximum - rTWA.Minimum) * j / 14
                    ' At each sample the polar's boat speed is paired with the apparent wind it
                    ' produces, giving scattered (AWS, AWA) -> BSP samples.
                    bsp.Add(cBSPPolar.Eval(tws, twa))
                    aws.Add(WindCalculation.GetAWS(twa, tws, bsp.Last))
                    awa.Add(WindCalculation.GetAWA(twa, tws, bsp.Last))
                Next
            Next
            ' A radial-basis surface over those samples gives boat speed from apparent wind. If it
            ' can't be built, the import ends with err set.
            Dim interp As New clRadialBasisInterp2D
            If Not interp.XYZData(aws.ToArray, awa.ToArray, bsp.ToArray, err) Then Return False
            ' root.Element returns Nothing when there is no elements section, so the loop throws
            ' into the Catch with err set. Lines use Elements, so a missing lines section just
            ' adds none.
            For Each x In root.Element("elements").Elements("element")
                Dim name As String = x.Attribute("name").Value
                ' Names already on the chart are skipped, keeping the existing shape. New shapes
                ' are read through the interpolator and registered, or deleted if the read fails.
                If elementsByName.ContainsKey(name) Then Continue For
                Dim el = CreateElement(name, "", ElementOrLineType.Sail, Color.Black, False, FilePath)
                ' As a chart file's: the colour read is drawn once set through Colour.
                If el.ReadElementFromApparentWindXMLFile(name, FilePath, interp) Then el.Colour = el.Colour : RegisterElement(el) Else el.Delete()
            Next
            For Each x In root.Elements("lines").Elements("line")
                Dim name As String = x.Attribute("name").Value
                If linesByName.ContainsKey(name) Then Continue For
                Dim ln = CreateLine(name, "", ElementOrLineType.NewLine, Color.Black, False, FilePath)
                If ln.ReadLineFromApparentWindXMLFile(name, FilePath, interp) Then ln.Colour = ln.Colour : RegisterLine(ln) Else ln.Delete()
            Next
            ' The import marks the chart changed but keeps its file path.
            HasPendingChanges = True
            Return True
        Catch ex As Exception
            err = ex.Message
            Return False
        End Try
    End Function
#End Region

#Region "Notes"
    Private Sub AddNote(n As clCrossoverNote)
        ' The note's id is overwritten here, so each added note gets the next id whatever it held.
        n.idNote = nextNoteId
        nextNoteId += 1
        ' The note takes the current polar and is placed on all three graphs in the current
        ' orientation.
        n.Polar = cBSPPolar
        n.AddToGraphs(grTrueWind, grPolar, grAppWind, bXisTWA)
        ' Keyed by the id as text, the same key lvNotes_ItemChecked takes from an item's Tag.
        notesById(CStr(n.idNote)) = n
        lvNotes.Items.Add(n.ListViewItem)
        AddHandler n.RequestDelete, AddressOf Note_RequestDelete
        AddHandler n.RequestProperties, AddressOf Note_RequestProperties
        AddHandler n.NeedsSaving, AddressOf Shape_NeedsSaving
    End Sub
    Private Sub Note_RequestDelete(sender As clCrossoverNote)
        ' Note deletions and edits record no undo step.
        sender.RemoveCursors()
        notesById.Remove(CStr(sender.idNote))
        lvNotes.Items.Remove(sender.ListViewItem)
        HasPendingChanges = True
    End Sub
    ''' <summary>A new note in the middle of the true-wind graph, its text and place from the note dialog.</summary>
    Public Sub mnuAddNewNote_Click(sender As Object, e As EventArgs)
        Dim x As Range = grTrueWind.XAxes(0).Range, y As Range = grTrueWind.YAxes(0).Range
        Dim n As New clCrossoverNote(nextNoteId, "", Now, imlNoteImages, 0)
        ' The new note starts in the middle of the visible true-wind ranges; TWA 30..180 and TWS
        ' 0..30 give TWA 105 and TWS 15.
        n.TWA = If(bXisTWA, (x.Minimum + x.Maximum) / 2, (y.Minimum + y.Maximum) / 2)
        n.TWS = If(bXisTWA, (y.Minimum + y.Maximum) / 2, (x.Minimum + x.Maximum) / 2)
        If Not EditNote(n) Then Exit Sub
        AddNote(n)
        HasPendingChanges = True
    End Sub

    ''' <summary>Shows the note in ObservationForm and takes back what was changed; False on Cancel.</summary>
    Private Function EditNote(n As clCrossoverNote) As Boolean
        Using dlg As New ObservationForm
            dlg.lvImages.LargeImageList = imlNoteImages
            ' The dialog lists one item per image, by index, so the selected index becomes the
            ' note's ImageIndex.
            For i As Integer = 0 To imlNoteImages.Images.Count - 1
                dlg.lvImages.Items.Add("", i)
            Next
            dlg.SetComments(n.Comments)
            dlg.SetDate(n.DateCreated)
            ' The dialog gets TWS clamped to 0..80 and TWA to 0..360, so TWS 95 shows as 80. What
            ' the dialog returns is stored as given.
            dlg.SetWindSpeed(Math.Max(0, Math.Min(80, n.TWS)))
            dlg.SetWindAngle(Math.Max(0, Math.Min(360, n.TWA)))
            If dlg.ShowDialog(Me) <> DialogResult.OK Then Return False
            n.Comments = dlg.GetComments()
            n.DateCreated = dlg.GetDate()
            n.TWS = dlg.GetWindSpeed()
            n.TWA = dlg.GetWindAngle()
            n.ImageIndex = dlg.GetSelectedImageID()
            Return True
        End Using
    End Function
    Private Sub Note_RequestProperties(sender As clCrossoverNote)
        ' After a confirmed edit, the note's cursors move to its new TWS and TWA.
        If EditNote(sender) Then
            sender.UpdateCursorPositions()
            HasPendingChanges = True
        End If
    End Sub
    ''' <summary>The tick of a note in the notes list shows or hides it.</summary>
    Private Sub lvNotes_ItemChecked(sender As Object, e As ItemCheckedEventArgs) Handles lvNotes.ItemChecked
        Dim key As String = CStr(e.Item.Tag)
        ' Visible is set only when it differs, so a tick that already matches does nothing.
        If notesById.ContainsKey(key) AndAlso notesById(key).Visible <> e.Item.Checked Then notesById(key).Visible = e.Item.Checked
    End Sub

    Public Sub ShowAllNotes()
        For Each n In notesById.Values
            n.Visible = True
        Next
    End Sub
    Public Sub HideAllNotes()
        For Each n In notesById.Values
            n.Visible = False
        Next
    End Sub
#End Region

#Region "Panels"
    Public Property ElementsPanelVisible As Boolean
        Get
            Return ElementsVisible
        End Get
        Set(value As Boolean)
            ElementsVisible = value
        End Set
    End Property
    Public Property LinesPanelVisible As Boolean
        Get
            Return LinesVisible
        End Get
        Set(value As Boolean)
            LinesVisible = value
        End Set
    End Property
    Public Property NotesPanelVisible As Boolean
        Get
            Return NotesVisible
        End Get
        Set(value As Boolean)
            NotesVisible = value
        End Set
    End Property
    Public ReadOnly Property ApparentWindPanelIsOpen As Boolean
        Get
            ' The panel counts as open while it is docked anywhere.
            Return tabAppWind.DockSituation <> TD.SandDock.DockSituation.None
        End Get
    End Property
    Public Sub ShowApparentWindPanel()
        ShowDockIfHidden(tabAppWind)
        tabAppWind.Show()
    End Sub
    Public Sub HideApparentWindPanel()
        tabAppWind.Close()
    End Sub
    Public Sub mnuDataAnalysis_Click()
        ShowDockIfHidden(dckDataAnalysis)
        dckDataAnalysis.Show()
    End Sub
    ''' <summary>Puts a closed dock window back in the container it belongs to.</summary>
    Private Sub ShowDockIfHidden(dck As TD.SandDock.DockControl)
        If dck.DockSituation <> TD.SandDock.DockSituation.None Then Exit Sub
        ' Tabbed documents go back to the document container, the info and manual-cursor panels to
        ' DockContainer2, and every other dock window to DockContainer1. A window that is already
        ' docked is left alone.
        Dim container As TD.SandDock.DockContainer = If(TypeOf dck Is TD.SandDock.TabbedDocument, sndDocumentContainer,
                                                       If(dck Is dckInfoPanel OrElse dck Is dckManualCurosr, DockContainer2, DockContainer1))
        container.TabPages.Add(dck)
    End Sub

    Public Property UserCursorVisible As Boolean
        Get
            Return tsbManualCursorVisible.Checked
        End Get
        Set(value As Boolean)
            ' The setter drives the button, the panel and the host event together; the button's
            ' click handler calls it with the new tick.
            tsbManualCursorVisible.Checked = value
            If value Then
                ShowDockIfHidden(dckManualCurosr)
                dckManualCurosr.Show()
            Else
                dckManualCurosr.Close()
            End If
            RaiseEvent evUserCursorVisibleChanged(value)
        End Set
    End Property
#End Region

#Region "Live data"
    ''' <summary>The instrument values the live view reads, in the order of their channels (1, 2, ...).</summary>
    Private Shared ReadOnly LiveVariableNames() As String = {"TWS", "TWA", "BSP", "AWS", "AWA", "TWD", "HDG"}
    ''' <summary>The latest value of each variable, written by the Bravo link's thread.</summary>
    Private ReadOnly liveValues As New Dictionary(Of String, Double)
    ''' <summary>The boat's track: the newest live point last, at most the Options' number of points.</summary>
    Private ReadOnly liveTrack As New List(Of clLiveDataPoint)
    Private liveWhatIf As clLiveDataPoint

    Public Property Live_ViewCurrent As Boolean
        Get
            Return chkLiveViewCurrent.Checked
        End Get
        Set(value As Boolean)
            ' Each view setter ticks its box, starts or stops the live link as needed, and tells
            ' the host.
            chkLiveViewCurrent.Checked = value
            UpdateLiveView()
            RaiseEvent evLiveViewCurrentChanged(value)
        End Set
    End Property
    Public Property Live_ViewNextMark As Boolean
        Get
            Return chkLiveViewNextMark.Checked
        End Get
        Set(value As Boolean)
            chkLiveViewNextMark.Checked = value
            UpdateLiveView()
            RaiseEvent evLiveViewNextMarkChanged(value)
        End Set
    End Property
    Public Property Live_ViewWhatIf As Boolean
        Get
            Return chkLiveViewWhatIf.Checked
        End Get
        Set(value As Boolean)
            chkLiveViewWhatIf.Checked = value
            UpdateLiveView()
            RaiseEvent evLiveViewWhatIfChanged(value)
        End Set
    End Property
    ''' <summary>Asks for the what-if wind (TWS, TWD) and heading (WhatIfDialog).</summary>
    Public Sub Live_SetWhatIf()
        Using dlg As New WhatIfDialog
            ' The live TWS and TWD (0 when not yet received) go to the dialog. The stored what-if
            ' values are clamped, TWS to the field's maximum and TWD and HDG to 0..360, and text
            ' that isn't a number reads as 0.
            dlg._windSpeedValue = LiveValue("TWS")
            dlg._windDirectionValue = LiveValue("TWD")
            dlg.chkWhatIfTWS.Checked = chkWhatIfTWS.Checked
            dlg.chkWhatIfTWD.Checked = chkWhatIfTWD.Checked
            dlg.numWhatIfTWS.Value = CDec(Math.Min(dlg.numWhatIfTWS.Maximum, Math.Max(0, Val(txtWhatIfTWS.Text))))
            dlg.numWhatIfTWD.Value = CDec(Math.Min(360, Math.Max(0, Val(txtWhatIfTWD.Text))))
            dlg.numWhatIfHDG.Value = CDec(Math.Min(360, Math.Max(0, Val(txtWhatIfHDG.Text))))
            ' Cancel keeps the old what-if values and doesn't switch the view on.
            If dlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            chkWhatIfTWS.Checked = dlg.chkWhatIfTWS.Checked
            chkWhatIfTWD.Checked = dlg.chkWhatIfTWD.Checked
            txtWhatIfTWS.Text = CStr(dlg.numWhatIfTWS.Value)
            txtWhatIfTWD.Text = CStr(dlg.numWhatIfTWD.Value)
            txtWhatIfHDG.Text = CStr(dlg.numWhatIfHDG.Value)
        End Using
        ' Confirming switches the what-if view on, which starts the live link if a source is set.
        Live_ViewWhatIf = True
    End Sub

    ''' <summary>Starts the live data when a view is on and the Options name a source; stops it otherwise.</summary>
    Private Sub UpdateLiveView()
        ' The link runs only when the current view or the what-if view is on and the Options name
        ' a source. The next-mark view alone doesn't start it.
        If IsNothing(_optionsForm) OrElse Not (Live_ViewCurrent OrElse Live_ViewWhatIf) OrElse Not _optionsForm.HasLiveDataSource Then
            Live_StopDataTimer()
            Exit Sub
        End If
        ' If the timer already runs, there is nothing to do. Otherwise a Bravo source connects
        ' first, and a failure is reported and everything stopped.
        If tmrLiveData.Enabled Then Exit Sub
        Try
            If _optionsForm.LiveDataSource = frmOptions.LiveDataSourceEnum.Bravo Then ConnectBravo()
        Catch ex As Exception
            If Not IsNothing(eh) Then eh.Message("Live data: " & ex.Message, clErrorHandling.MessageTypeEnum.ErrorMsg)
            Live_StopDataTimer()
            Exit Sub
        End Try
        ' The interval is the Options frequency in seconds, at least one: 0 or 1 give 1000 ms and
        ' 3 gives 3000 ms.
        tmrLiveData.Interval = Math.Max(1, _optionsForm.LiveDataPointFrequency) * 1000
        tmrLiveData.Start()
    End Sub

    ''' <summary>The Bravo link (the Options' address and port): each live variable on its channel, refreshed every second.</summary>
    Private Sub ConnectBravo()
        ' A link that is still connected is reused. Otherwise a new one is made from the Options'
        ' address and port, and the handler is attached before connecting.
        If Not IsNothing(udpClient) AndAlso udpClient.IsConnected() Then Exit Sub
        udpClient = New RBSP.RBSPUdpClient(Net.IPAddress.Parse(_optionsForm.BravoIP), CUShort(_optionsForm.BravoPort), 2000)
        AddHandler udpClient.RefreshedVarsChanged, AddressOf Bravo_RefreshedVarsChanged
        udpClient.Connect()
        ' The refreshed-variable list is reset and rebuilt with channel i+1 for
        ' LiveVariableNames(i), so BSP is channel 3, before refreshing is enabled.
        udpClient.DisableRefreshedVars()
        udpClient.ClearRefreshedVars()
        For i As Integer = 0 To LiveVariableNames.Length - 1
            udpClient.SetRefreshedVar(CByte(i + 1), LiveVariableNames(i), LiveVariableNames(i), 2)
        Next
        udpClient.EnableRefreshedVars(1.0)
    End Sub

    Private Sub Bravo_RefreshedVarsChanged(sender As Object, e As RBSP.SVEventArgs)
        ' The handler runs on the link's thread while the timer reads on the UI thread, so both
        ' sides lock liveValues.
        SyncLock liveValues
            For Each kv In e.Data
                Dim v As Double
                ' Channels outside 1..7, and values that don't parse as invariant-culture numbers,
                ' are skipped, and the last good value is kept. Channel 3 with 6.5 sets BSP to
                ' 6.5.
                If kv.Key >= 1 AndAlso kv.Key <= LiveVariableNames.Length AndAlso
                   Double.TryParse(kv.Value, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, v) Then liveValues(LiveVariableNames(kv.Key - 1)) = v
            Next
        End SyncLock
    End Sub

    Private Function LiveValue(name As String) As Double
        SyncLock liveValues
            ' A variable not yet received reads as 0.
            Return If(liveValues.ContainsKey(name), liveValues(name), 0)
        End SyncLock
    End Function

    ''' <summary>
    ''' Every Options' frequency seconds: the boat's point (live TWS, TWA, BSP, AWS, AWA) joins the
    ''' track, the oldest going when the track is full; the what-if point is where the what-if wind
    ''' (or the live one) and heading put the boat.
    ''' </summary>
    Private Sub tmrLiveData_Tick(sender As Object, e As EventArgs) Handles tmrLiveData.Tick
        SyncLock liveValues
            ' Nothing is plotted until at least one value has arrived. Exit Sub inside SyncLock
            ' releases the lock.
            If liveValues.Count = 0 Then Exit Sub
        End SyncLock
        ' Angles are taken as absolute values, so TWA -40 and 40 plot at the same place.
        Dim tws As Double = LiveValue("TWS"), twa As Double = Math.Abs(LiveValue("TWA"))
        If Live_ViewCurrent Then
            ' Each point takes the track's current length as its index and is drawn on all three
            ' graphs at the Options' size.
            Dim pt As New clLiveDataPoint(grTrueWind, grPolar, grAppWind, _optionsForm.LiveDataPointSize, liveTrack.Count)
            pt.TWS = tws : pt.TWA = twa : pt.BSP = LiveValue("BSP") : pt.AWS = LiveValue("AWS") : pt.AWA = Math.Abs(LiveValue("AWA"))
            pt.timestamp = Now
            PlaceLivePoint(pt)
            liveTrack.Add(pt)
            ' The oldest points are removed until the track holds no more than the Options'
            ' maximum.
            Do While liveTrack.Count > _optionsForm.LiveMaxNumPoints
                RemoveLivePoint(liveTrack(0))
                liveTrack.RemoveAt(0)
            Loop
            ' Opacity rises from oldest to newest, and the newest is fully opaque; four points get
            ' 25, 50, 75 and 100.
            For i As Integer = 0 To liveTrack.Count - 1
                liveTrack(i).SetPointOpacity(CInt(100 * (i + 1) / liveTrack.Count))
            Next
            ' The strip shows the live values, with VMG as BSP times cos(TWA), and no
            ' other-variable text.
            RaiseEvent evUpdateNumbersLabelStrip(Format(tws, "0.0") & " kn", Format(twa, "0") & "°", Format(pt.BSP, "0.00") & " kn",
                                                 Format(pt.BSP * Math.Cos(twa * Math.PI / HalfCircleDegrees), "0.00") & " kn", Format(pt.AWA, "0.0") & "°", Format(pt.AWS, "0.0") & " kn", "")
        End If
        If Live_ViewWhatIf Then
            ' A single what-if point is kept and moved on each tick. It is drawn 4 larger than
            ' track points and is not part of the track.
            If IsNothing(liveWhatIf) Then liveWhatIf = New clLiveDataPoint(grTrueWind, grPolar, grAppWind, _optionsForm.LiveDataPointSize + 4, -1)
            ' Ticked what-if fields replace the live TWS or TWD, and text that isn't a number
            ' reads as 0.
            Dim wTws As Double = If(chkWhatIfTWS.Checked, Val(txtWhatIfTWS.Text), tws)
            Dim wTwd As Double = If(chkWhatIfTWD.Checked, Val(txtWhatIfTWD.Text), LiveValue("TWD"))
            ' TWA is the angle between heading and wind direction, folded into 0..180. HDG 10 and
            ' TWD 350 give (-340 + 540) Mod 360 - 180 = 20, and HDG 200 with TWD 20 gives 180.
            Dim wTwa As Double = Math.Abs(((Val(txtWhatIfHDG.Text) - wTwd) Mod 360 + 540) Mod 360 - 180)
            liveWhatIf.TWS = wTws : liveWhatIf.TWA = wTwa
            ' Without a polar, the what-if boat speed is 0, and the apparent wind is computed with
            ' that speed.
            liveWhatIf.BSP = If(HasPolar, cBSPPolar.Eval(wTws, wTwa), 0)
            liveWhatIf.AWS = WindCalculation.GetAWS(wTwa, wTws, liveWhatIf.BSP) : liveWhatIf.AWA = WindCalculation.GetAWA(wTwa, wTws, liveWhatIf.BSP)
            PlaceLivePoint(liveWhatIf)
        End If
    End Sub

    Private Sub PlaceLivePoint(pt As clLiveDataPoint)
        ' The true- and apparent-wind cursors follow bXisTWA. The polar cursor uses the same
        ' sin/cos mapping as DrawPolarOptionLines.
        If bXisTWA Then
            pt.pt_C.XPosition = pt.TWA : pt.pt_C.YPosition = pt.TWS
            pt.pt_A.XPosition = pt.AWA : pt.pt_A.YPosition = pt.AWS
        Else
            pt.pt_C.XPosition = pt.TWS : pt.pt_C.YPosition = pt.TWA
            pt.pt_A.XPosition = pt.AWS : pt.pt_A.YPosition = pt.AWA
        End If
        pt.pt_P.XPosition = pt.TWS * Math.Sin(pt.TWA * Math.PI / HalfCircleDegrees)
        pt.pt_P.YPosition = pt.TWS * Math.Cos(pt.TWA * Math.PI / HalfCircleDegrees)
        pt.Visible = True
    End Sub

    Private Sub RemoveLivePoint(pt As clLiveDataPoint)
        ' Taking a point off the chart means removing its three cursors from the graphs.
        grTrueWind.Cursors.Remove(pt.pt_C)
        grPolar.Cursors.Remove(pt.pt_P)
        grAppWind.Cursors.Remove(pt.pt_A)
    End Sub

    ''' <summary>Stops the live data: the timer, the Bravo link, and the live points.</summary>
    Public Sub Live_StopDataTimer()
        ' Stops the timer and detaches and disconnects the link, ignoring any error on disconnect.
        ' It then removes every track and what-if point and empties the values, so a restart waits
        ' for fresh data.
        tmrLiveData.Enabled = False
        If Not IsNothing(udpClient) Then
            RemoveHandler udpClient.RefreshedVarsChanged, AddressOf Bravo_RefreshedVarsChanged
            Try
                udpClient.Disconnect()
            Catch ex As Exception
            End Try
            udpClient = Nothing
        End If
        For Each pt In liveTrack
            RemoveLivePoint(pt)
        Next
        liveTrack.Clear()
        If Not IsNothing(liveWhatIf) Then RemoveLivePoint(liveWhatIf)
        liveWhatIf = Nothing
        SyncLock liveValues
            liveValues.Clear()
        End SyncLock
    End Sub
#End Region

#Region "Import, export, print"
    ''' <summary>Reads "name;r;g;b" lines and gives each named element that colour.</summary>
    Public Sub ImportColourScheme()
        ofdOpenFile.Filter = "Colour scheme (*.txt;*.csv)|*.txt;*.csv"
        If ofdOpenFile.ShowDialog() <> DialogResult.OK Then Exit Sub
        For Each ln In File.ReadAllLines(ofdOpenFile.FileName)
            ' Fields are split on semicolon, comma or tab, so Genoa;255;0;0 colours the element
            ' Genoa red. Lines with fewer than four fields, or naming no element, are skipped.
            Dim f() As String = ln.Split(";"c, ","c, vbTab(0))
            If f.Length >= 4 AndAlso elementsByName.ContainsKey(f(0)) Then elementsByName(f(0)).Colour = Color.FromArgb(CInt(f(1)), CInt(f(2)), CInt(f(3)))
        Next
    End Sub
    ''' <summary>Reads "name;alias1;alias2..." lines and adds the aliases to the named elements.</summary>
    Public Sub ImportAliasNames()
        ofdOpenFile.Filter = "Alias names (*.txt;*.csv)|*.txt;*.csv"
        If ofdOpenFile.ShowDialog() <> DialogResult.OK Then Exit Sub
        For Each ln In File.ReadAllLines(ofdOpenFile.FileName)
            Dim f() As String = ln.Split(";"c, ","c, vbTab(0))
            ' The aliases after the name are joined with chDelimeter2 and handed over as one
            ' string; J1;Jib1;Light gives J1 the aliases Jib1 and Light.
            If f.Length >= 2 AndAlso elementsByName.ContainsKey(f(0)) Then elementsByName(f(0)).AddAliasNamesString(String.Join(chDelimeter2, f.Skip(1)))
        Next
    End Sub
    ''' <summary>The control points of every element and line, one "name;tws;twa" row each.</summary>
    Private Function ControlPointsTable(separator As String) As List(Of String)
        ' Writes a header row, then one row per control point, elements before lines. The Adrena
        ' export uses a tab as the separator.
        Dim rows As New List(Of String) From {"name" & separator & "tws" & separator & "twa"}
        For Each el In elementsByName.Values
            For i As Integer = 0 To el.CtrlPt_tws.Length - 1
                rows.Add(el.ElementName & separator & el.CtrlPt_tws(i) & separator & el.CtrlPt_twa(i))
            Next
        Next
        For Each ln In linesByName.Values
            For i As Integer = 0 To ln.CtrlPt_tws.Length - 1
                rows.Add(ln.LineName & separator & ln.CtrlPt_tws(i) & separator & ln.CtrlPt_twa(i))
            Next
        Next
        Return rows
    End Function
    ''' <summary>
    ''' The crossover table: for each TWS bin (row) and TWA bin (column), the elements covering at
    ''' least minPct percent of the bin, largest share first; only the largest one without crossover.
    ''' </summary>
    Friend Function CrossoverTable(ByVal twsBins() As Double, ByVal twaBins() As Double, ByVal minPct As Double,
                                   ByVal bAllowCrossover As Boolean) As List(Of clCrossoverElementGr)(,)
        ' Bin values become bounds: bin i spans bounds i to i+1, so each bounds array is read one
        ' place past its bin count.
        Dim twsB() As Double = GetTWSBinBounds(twsBins), twaB() As Double = GetTWABinBounds(twaBins)
        Dim res(twsBins.Length - 1, twaBins.Length - 1) As List(Of clCrossoverElementGr)
        For i As Integer = 0 To twsBins.Length - 1
            For j As Integer = 0 To twaBins.Length - 1
                ' For each cell, every visible element's share of the bin is computed, shares
                ' under minPct are dropped, and the rest are sorted largest first. With shares 60,
                ' 30 and 5 and minPct 10, the first two are kept, or only the 60 without
                ' crossover.
                Dim shares = elementsByName.Values.Where(Function(el) el.Visible).
                    Select(Function(el) New With {.el = el, .pct = el.GetAreaPctgInRange(twsB(i), twsB(i + 1), twaB(j), twaB(j + 1), NUM_PTS_IN_CURVE)}).
                    Where(Function(x) x.pct >= minPct).OrderByDescending(Function(x) x.pct).Select(Function(x) x.el)
                res(i, j) = If(bAllowCrossover, shares.ToList(), shares.Take(1).ToList())
            Next
        Next
        Return res
    End Function

    ''' <summary>The table as rows of text cells: TWA across the first row (or down the first column), in the orders asked for.</summary>
    Private Function CrossoverTableRows(twsBins() As Double, twaBins() As Double, table As List(Of clCrossoverElementGr)(,), bFirstRowTWA As Boolean,
                                        bTWSAsc As Boolean, bTWAAsc As Boolean, sailsSeparator As String) As List(Of String())
        ' The index orders sort by bin value, negated for descending. Bins 6, 10, 8 give indices
        ' 0, 2, 1 ascending and 1, 2, 0 descending.
        Dim iTws = Enumerable.Range(0, twsBins.Length).OrderBy(Function(i) If(bTWSAsc, twsBins(i), -twsBins(i))).ToArray()
        Dim iTwa = Enumerable.Range(0, twaBins.Length).OrderBy(Function(j) If(bTWAAsc, twaBins(j), -twaBins(j))).ToArray()
        ' A cell lists its element names joined by the chosen separator, and is empty when no
        ' element qualifies.
        Dim cell = Function(i As Integer, j As Integer) String.Join(sailsSeparator, table(i, j).Select(Function(el) el.ElementName))
        Dim rows As New List(Of String())
        ' With TWA on the first row, the rows are TWS bins; otherwise the layout is transposed,
        ' with TWS across.
        If bFirstRowTWA Then
            rows.Add({"TWS\TWA"}.Concat(iTwa.Select(Function(j) CStr(twaBins(j)))).ToArray())
            For Each i In iTws
                rows.Add({CStr(twsBins(i))}.Concat(iTwa.Select(Function(j) cell(i, j))).ToArray())
            Next
        Else
            rows.Add({"TWA\TWS"}.Concat(iTws.Select(Function(i) CStr(twsBins(i)))).ToArray())
            For Each j In iTwa
                rows.Add({CStr(twaBins(j))}.Concat(iTws.Select(Function(i) cell(i, j))).ToArray())
            Next
        End If
        Return rows
    End Function

    ''' <summary>The crossover table as a text file, its bins and layout from BinSettingsForm.</summary>
    Public Sub ExportAsTextFile()
        Using dlg As New BinSettingsForm
            ' When there is a polar, its TWS and TWA lists are offered as the default bins.
            If HasPolar Then
                dlg._twsBinValues = cBSPPolar.TWS
                dlg._twaBinValues = cBSPPolar.TWAi(0)
            End If
            If dlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            sfdSaveFile.Filter = "Text file (*.txt)|*.txt|CSV file (*.csv)|*.csv"
            If sfdSaveFile.ShowDialog() <> DialogResult.OK Then Exit Sub
            ' Both dialogs must be confirmed before anything is computed. The table is then
            ' written with the chosen field separator and can be opened afterwards.
            Dim table = CrossoverTable(dlg._twsBinValues, dlg._twaBinValues, dlg.GetBinPercentage(), dlg.chkAllowCrossover.Checked)
            Dim rows = CrossoverTableRows(dlg._twsBinValues, dlg._twaBinValues, table, dlg.GetFirstRowTwa(), dlg.GetTwsAsc(), dlg.GetTwaAsc(), dlg.GetSailsSeparator())
            File.WriteAllLines(sfdSaveFile.FileName, rows.Select(Function(r) String.Join(dlg.GetFieldSeparator(), r)))
            If dlg.chkOpenFile.Checked Then OpenNotepad(sfdSaveFile.FileName)
        End Using
    End Sub

    ''' <summary>
    ''' The crossover table as an Excel workbook, its bins and look from WindBinsForm: sail names
    ''' and/or colours in the cells, a legend, a note in the cells of the polar's targets, comments.
    ''' </summary>
    Public Sub ExportAsExcelFile()
        Using dlg As New WindBinsForm
            If HasPolar Then
                dlg.TwsBinValues = cBSPPolar.TWS
                dlg.TwaBinValues = cBSPPolar.TWAi(0)
            End If
            If dlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            sfdSaveFile.Filter = "Excel workbook (*.xlsx)|*.xlsx"
            If sfdSaveFile.ShowDialog() <> DialogResult.OK Then Exit Sub
            WriteCrossoverWorkbook(sfdSaveFile.FileName, dlg)
            OpenExcel(sfdSaveFile.FileName)
        End Using
    End Sub

    Friend Sub WriteCrossoverWorkbook(ByVal FilePath As String, ByVal dlg As WindBinsForm)
        Dim tws() As Double = dlg.TwsBinValues, twa() As Double = dlg.TwaBinValues
        Dim table = CrossoverTable(tws, twa, dlg.GetBinPercentage(), dlg.GetAllowCrossoverChecked())
        Dim rows = CrossoverTableRows(tws, twa, table, dlg.GetFirstRowTwaChecked(), dlg.GetTwsAscChecked(), dlg.GetTwaAscChecked(), dlg.GetSailsSeparator())
        Using pck As New OfficeOpenXml.ExcelPackage()
            Dim ws = pck.Workbook.Worksheets.Add("Crossover")
            For r As Integer = 0 To rows.Count - 1
                For c As Integer = 0 To rows(r).Length - 1
                    Dim cellText As String = rows(r)(c)
                    Dim xl = ws.Cells(r + 1, c + 1)
                    ' Headers always get text; inner cells get names only when names are to be
                    ' shown.
                    If r = 0 OrElse c = 0 OrElse dlg.GetDisplayNameChecked() Then xl.Value = cellText
                    ' A filled inner cell takes the colour of its first element, the one with the
                    ' largest share, found by splitting on the sails separator.
                    If r = 0 OrElse c = 0 OrElse cellText = "" OrElse Not dlg.GetDisplayColourChecked() Then Continue For
                    Dim first As String = cellText.Split({dlg.GetSailsSeparator()}, StringSplitOptions.None)(0)
                    xl.Style.Fill.PatternType = OfficeOpenXml.Style.ExcelFillStyle.Solid
                    xl.Style.Fill.BackgroundColor.SetColor(elementsByName(first).Colour)
                Next
            Next
            ' Target notes need an upwind target; the downwind target is optional.
            If dlg.GetAddNoteChecked() AndAlso HasPolar AndAlso Not IsNothing(cBSPPolar.UpTWATarget) Then
                For Each t In tws
                    AddTargetNote(ws, rows, t, cBSPPolar.UpTWATarget.Eval(t), twa, dlg.GetFirstRowTwaChecked(), "Upwind target")
                    If Not IsNothing(cBSPPolar.DnTWATarget) Then AddTargetNote(ws, rows, t, cBSPPolar.DnTWATarget.Eval(t), twa, dlg.GetFirstRowTwaChecked(), "Downwind target")
                Next
            End If
            ' The legend goes two columns to the right of the table, one coloured row per element,
            ' and only when colours are shown.
            Dim col As Integer = rows(0).Length + 2
            If dlg.GetDisplayLegendChecked() AndAlso dlg.GetDisplayColourChecked() Then
                Dim r As Integer = 1
                For Each el In elementsByName.Values
                    ws.Cells(r, col).Value = el.ElementName
                    ws.Cells(r, col).Style.Fill.PatternType = OfficeOpenXml.Style.ExcelFillStyle.Solid
                    ws.Cells(r, col).Style.Fill.BackgroundColor.SetColor(el.Colour)
                    r += 1
                Next
            End If
            ' Comments go one blank row below the table.
            If dlg.GetComments() <> "" Then ws.Cells(rows.Count + 2, 1).Value = dlg.GetComments()
            pck.SaveAs(New FileInfo(FilePath))
        End Using
    End Sub

    ''' <summary>A note in the cell of TWS bin tws holding the target angle targetTwa.</summary>
    Private Sub AddTargetNote(ws As OfficeOpenXml.ExcelWorksheet, rows As List(Of String()), tws As Double, targetTwa As Double, twaBins() As Double,
                              bFirstRowTWA As Boolean, text As String)
        Dim bounds() As Double = GetTWABinBounds(twaBins)
        ' Finds the TWA bin holding the target. A target outside every bin gives index 0, the
        ' first bin.
        Dim j As Integer = Enumerable.Range(0, twaBins.Length).FirstOrDefault(Function(k) targetTwa >= bounds(k) AndAlso targetTwa < bounds(k + 1))
        ' The cell is found by matching header text, so both keys are formatted with CStr, as in
        ' CrossoverTableRows.
        Dim sTws As String = CStr(tws), sTwa As String = CStr(twaBins(j))
        For r As Integer = 1 To rows.Count - 1
            For c As Integer = 1 To rows(0).Length - 1
                Dim rowKey As String = rows(r)(0), colKey As String = rows(0)(c)
                If (bFirstRowTWA AndAlso rowKey = sTws AndAlso colKey = sTwa) OrElse (Not bFirstRowTWA AndAlso rowKey = sTwa AndAlso colKey = sTws) Then
                    ' A cell that already holds a comment keeps it, so the first note added wins.
                    If IsNothing(ws.Cells(r + 1, c + 1).Comment) Then ws.Cells(r + 1, c + 1).AddComment(text, strUserName)
                End If
            Next
        Next
    End Sub
    Public Sub ExportToAdrena()
        sfdSaveFile.Filter = "Adrena crossover (*.txt)|*.txt"
        If sfdSaveFile.ShowDialog() <> DialogResult.OK Then Exit Sub
        File.WriteAllLines(sfdSaveFile.FileName, ControlPointsTable(vbTab))
    End Sub

    ''' <summary>The three graphs side by side, as drawn on screen.</summary>
    Public Function GetScreenShot() As Bitmap
        Dim graphs() As ScatterGraph = {grTrueWind, grPolar, grAppWind}
        ' The width is the sum and the height the largest of the three graphs, each counted as at
        ' least one pixel, so the bitmap is never empty. A graph with no size leaves a one-pixel
        ' gap.
        Dim w As Integer = graphs.Sum(Function(g) Math.Max(1, g.Width)), h As Integer = graphs.Max(Function(g) Math.Max(1, g.Height))
        Dim bm As New Bitmap(w, h)
        Dim x As Integer = 0
        For Each g In graphs
            If g.Width > 0 AndAlso g.Height > 0 Then g.DrawToBitmap(bm, New Rectangle(x, 0, g.Width, g.Height))
            x += Math.Max(1, g.Width)
        Next
        Return bm
    End Function
    Private Sub pdPrint_PrintPage(sender As Object, e As Printing.PrintPageEventArgs) Handles pdPrintTrueWind.PrintPage
        Using bm As Bitmap = GetScreenShot()
            Dim r As Rectangle = e.MarginBounds
            ' One scale for both directions fits the picture inside the margins without
            ' distortion; 1500 x 400 into 650 x 900 scales by 650/1500.
            Dim scale As Double = Math.Min(r.Width / bm.Width, r.Height / bm.Height)
            e.Graphics.DrawImage(bm, r.Left, r.Top, CInt(bm.Width * scale), CInt(bm.Height * scale))
        End Using
    End Sub
    Public Sub mnuPrint_Click()
        prdPrintDialog.Document = pdPrintTrueWind
        If prdPrintDialog.ShowDialog() = DialogResult.OK Then pdPrintTrueWind.Print()
    End Sub
    Public Sub mnuPrintPreview_Click()
        ppdPrintPreviewDialog.Document = pdPrintTrueWind
        ppdPrintPreviewDialog.ShowDialog()
    End Sub
    Public Sub mnuPageSetup_Click()
        psdPageSetupDialog.Document = pdPrintTrueWind
        psdPageSetupDialog.ShowDialog()
    End Sub
#End Region

#Region "Settings and RenraNex"
    ''' <summary>Saves the panel and option settings to the init file.</summary>
    Public Sub WriteInitFile()
        ' With no init file path, nothing is written.
        If strInitFilePath = "" Then Exit Sub
        Try
            Dim root As New XElement("crossoverchartsettings",
                                     New XElement("elementspanel", ElementsPanelVisible), New XElement("linespanel", LinesPanelVisible),
                                     New XElement("infopanel", InfoPanelVisible), New XElement("polar", strPolarFilePath, New XAttribute("type", tpPolarType.ToString)))
            ' The host keeps its own settings in the same file: only this element is replaced.
            Dim doc As XDocument = If(File.Exists(strInitFilePath), XDocument.Load(strInitFilePath), Nothing)
            ' If there is no file, or the file's root is this settings element, the file is
            ' replaced outright. Otherwise only this child is swapped inside the host's document.
            If doc Is Nothing OrElse doc.Root.Name = root.Name Then
                root.Save(strInitFilePath)
            Else
                doc.Root.Elements(root.Name).Remove()
                doc.Root.Add(root)
                doc.Save(strInitFilePath)
            End If
        Catch ex As Exception
            ' A failure is only written to the log file, with no message box.
            If Not IsNothing(eh) Then eh.Message("Error while writing " & strInitFilePath & ": " & ex.Message, clErrorHandling.MessageTypeEnum.LogFileOnly)
        End Try
    End Sub
    Public Sub ucCrossoverChart_Finalize()
        ' Stops the live link before saving the settings, then unlocks and closes the Options form
        ' that InitializeUserControl locked.
        Live_StopDataTimer()
        WriteInitFile()
        If Not IsNothing(_optionsForm) Then
            _optionsForm.Locked = False
            _optionsForm.Close()
        End If
    End Sub
    Public Sub EnableRenraNexProject()
        bRenraNexEnabled = True
        tsRenraNex.Visible = True
    End Sub
    Public Sub AutoConfigureRenraNex()
        ' Both this call and the toolbar button only ask the host to act, through RenraNexProject.
        RaiseEvent RenraNexProject()
    End Sub
    Private Sub tsRenraNex_Click(sender As Object, e As EventArgs) Handles tsRenraNex.Click
        RaiseEvent RenraNexProject()
    End Sub
#End Region

End Class
End Namespace
