' Event handlers and helper types for a chart web-report dialog. The handlers keep dependent
' controls enabled in step with their checkboxes and radio buttons, and wrap the degree spinners
' between 0 and 359. They also manage the order and selection of rows in the variable grid, edit
' the event and tack/gybe colour maps, and save or load option presets as indented JSON. The
' shared flags isLoading and isUpdating stop handlers from reacting while the form is being filled
' in code. Option changes go to RefreshOptions, and changes to output frequency or tack/gybe
' spacing go to RecalculateData. The nested classes carry the initial settings, boat properties
' and chart results that the dialog works with.
Imports CommonFilesUtil
Imports CommonFilesUtil.JalneRel
Imports CommonFilesUtil.JalneRel.LatLong
Imports CommonFilesPerf.PerformanceObjects
Imports TenTec.Windows.iGridLib
Imports Newtonsoft.Json
Imports CommonFilesUtil.WebReport
Imports System.IO

Partial Public Class dlgWebReport_JsonChart
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Guard flags read by the handlers below. The gridlines, other-boats and Options_Changed
    ''' handlers check both flags, but the two combo-box handlers check only isLoading, so they
    ''' still recalculate while isUpdating is set.
    ''' </summary>
    Private isLoading As Boolean
    Private isUpdating As Boolean
    Private errorHandler As clErrorHandling
    ''' <summary>
    ''' Variable lookup keyed by name. It supplies the full list for the selection dialog and the
    ''' IsNumeric test that locks the graph column.
    ''' </summary>
    Private dcPerfVars As Dictionary(Of String, clPerfVariable)
    ''' <summary>
    ''' Only loading a preset updates this folder; the save dialog starts in it but does not change
    ''' it.
    ''' </summary>
    Private presetFolder As String
    Private settingsFile As String
    ''' <summary>
    ''' Colour maps edited through dlgEditColourMapping. Event colours are keyed by event type name.
    ''' </summary>
    Private eventColours As Dictionary(Of String, Color)
    Private tackGybeColours As Dictionary(Of String, Color)

    ''' <summary>
    ''' Turns the range and bearing from lineStart into flat x/y offsets (x from sine, y from
    ''' cosine) for both the point and lineEnd, then takes the perpendicular distance to the line
    ''' through the origin. Note the parameter order: lineEnd comes before lineStart. Any exception
    ''' returns NaN.
    ''' </summary>
    Private Function DistanceFromLine(pt As PointLatLon, lineEnd As PointLatLon, lineStart As PointLatLon, units As String, boatLength_ft As Double) As Double
        Try
            Dim rbLine As Double() = LatLong.RangeBearingRadBetweenPoints(lineStart, lineEnd)
            Dim rbPt As Double() = LatLong.RangeBearingRadBetweenPoints(lineStart, pt)
            Dim xLine As Double = rbLine(0) * Math.Sin(rbLine(1))
            Dim yLine As Double = rbLine(0) * Math.Cos(rbLine(1))
            Dim xPt As Double = rbPt(0) * Math.Sin(rbPt(1))
            Dim yPt As Double = rbPt(0) * Math.Cos(rbPt(1))
            Dim dist As Double = Geometry.DistToLine(xPt, yPt, 0, 0, xLine, yLine)
            ' The sign of Geometry.AngleRad between the point vector and the line vector decides
            ' the sign of the result, so points on the two sides of the line get opposite signs.
            If Geometry.AngleRad(New PointF(CSng(xPt), CSng(yPt)), New PointF(CSng(xLine), CSng(yLine))) > 0 Then
                dist = -dist
            End If
            ' Range is scaled as nautical miles: times 1852 for metres, times 6076.12 for feet.
            ' Example: 0.01 gives 18.5 m, or 61 ft for any other units string, or 1.2 with
            ' "boatlengths" and a 50 ft boat. A boat length of zero produces an infinite value
            ' rather than an exception, because double division does not throw.
            If units = "m" Then
                dist = Math.Round(dist * 1852, 1)
            Else
                dist *= 6076.12
                If units = "boatlengths" Then
                    dist = Math.Round(dist / boatLength_ft, 1)
                Else
                    dist = Math.Round(dist, 0)
                End If
            End If
            Return dist
        Catch ex As Exception
            Return Double.NaN
        End Try
    End Function

    ''' <summary>
    ''' Can be called from any thread. Off the UI thread it re-invokes itself through Invoke and
    ''' returns. On the UI thread it clamps the value to 0–100, and any failure to set the value is
    ''' ignored.
    ''' </summary>
    Private Sub SetProgress(percent As Integer)
        If prbProgressBar.InvokeRequired Then
            prbProgressBar.Invoke(New MethodInvoker(Sub() SetProgress(percent)))
            Return
        End If
        Try
            If percent < 0 Then percent = 0
            If percent > 100 Then percent = 100
            prbProgressBar.Value = percent
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Close()
    End Sub

    ''' <summary>
    ''' While Locked is true, closing is turned into hiding. The current ChartUIOptions are written
    ''' to settingsFile, the close is cancelled and the form stays alive for reuse. A failed write
    ''' is ignored and the form is hidden anyway. When Locked is false the form closes normally
    ''' without saving.
    ''' </summary>
    Private Sub dlgWebReport_JsonChart_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If Locked Then
            Try
                Dim opts As JsonChartUIOptions = ChartUIOptions
                File.WriteAllText(settingsFile, JsonConvert.SerializeObject(opts, Formatting.Indented))
            Catch ex As Exception
            End Try
            e.Cancel = True
            Me.Hide()
        End If
    End Sub

    Private Sub btnClearComments_Click(sender As Object, e As EventArgs) Handles btnClearComments.Click
        txtComments.Clear()
    End Sub

    ''' <summary>
    ''' Deserialises the chosen JSON file into JsonChartUIOptions and assigns it to ChartUIOptions
    ''' so the UI takes the values. Read or parse failures are reported through errorHandler as an
    ''' error message.
    ''' </summary>
    Private Sub mnuLoadPreset_Click(sender As Object, e As EventArgs) Handles mnuLoadPreset.Click
        Dim ofd As New OpenFileDialog
        If Not String.IsNullOrEmpty(presetFolder) Then
            ofd.InitialDirectory = presetFolder
        End If
        ofd.Title = "Load preset"
        ofd.Filter = "Preset files (*.json)|*.json"
        If ofd.ShowDialog() <> DialogResult.Cancel Then
            ' The folder is remembered before the file is parsed, so it is kept even if loading
            ' fails.
            presetFolder = Path.GetDirectoryName(ofd.FileName)
            Try
                Dim opts As JsonChartUIOptions = JsonConvert.DeserializeObject(Of JsonChartUIOptions)(File.ReadAllText(ofd.FileName))
                ChartUIOptions = opts
            Catch ex As Exception
                errorHandler.Message(String.Format("{0}: Error loading preset file. {1}", "Web Report", ex.Message), clErrorHandling.MessageTypeEnum.ErrorMsg)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Serialises the current ChartUIOptions to indented JSON at the chosen path. Any I/O failure
    ''' is reported through errorHandler.
    ''' </summary>
    Private Sub mnuSavePreset_Click(sender As Object, e As EventArgs) Handles mnuSavePreset.Click
        Dim sfd As New SaveFileDialog
        If Not String.IsNullOrEmpty(presetFolder) Then
            sfd.InitialDirectory = presetFolder
        End If
        sfd.Title = "Save preset"
        sfd.Filter = "Preset files (*.json)|*.json"
        If sfd.ShowDialog() <> DialogResult.Cancel Then
            Dim fileName As String = sfd.FileName
            Try
                If File.Exists(fileName) Then
                    File.Delete(fileName)
                End If
                Dim json As String = JsonConvert.SerializeObject(ChartUIOptions, Formatting.Indented)
                File.WriteAllText(fileName, json)
            Catch ex As Exception
                errorHandler.Message(String.Format("{0}: Error saving preset file. {1}", "Web Report", ex.Message), clErrorHandling.MessageTypeEnum.ErrorMsg)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Unchecking the relative-time option also clears Show Timer, so a timer can only be shown
    ''' when there is a reference time.
    ''' </summary>
    Private Sub chkTimeStamps_Relativeto_CheckedChanged(sender As Object, e As EventArgs) Handles chkTimeStamps_Relativeto.CheckedChanged
        dtpTimerRelativeTo.Enabled = chkTimeStamps_Relativeto.Checked
        chkDisplays_ShowTimer.Enabled = chkTimeStamps_Relativeto.Checked
        If Not chkTimeStamps_Relativeto.Checked Then
            chkDisplays_ShowTimer.Checked = False
        End If
    End Sub

    Private Sub rdbChartOrientation_CheckedChanged(sender As Object, e As EventArgs) Handles rdbChartOrientation_Custom.CheckedChanged, rdbChartOrientation_NorthUp.CheckedChanged
        numChartOrientation_Custom.Enabled = rdbChartOrientation_Custom.Checked
    End Sub

    ''' <summary>
    ''' Makes the spinner wrap around: below 0 becomes 359 and above 359 becomes 0. This only
    ''' triggers if the control's Minimum and Maximum admit values just outside 0–359. Setting Value
    ''' re-raises ValueChanged, but the new value is in range, so the chain stops.
    ''' </summary>
    Private Sub numChartOrientation_Custom_ValueChanged(sender As Object, e As EventArgs) Handles numChartOrientation_Custom.ValueChanged
        If numChartOrientation_Custom.Value < 0 Then
            numChartOrientation_Custom.Value = 359
        End If
        If numChartOrientation_Custom.Value > 359 Then
            numChartOrientation_Custom.Value = 0
        End If
    End Sub

    Private Sub rdbDrawBoat_CheckedChanged(sender As Object, e As EventArgs) Handles rdbDrawBoat_Fixedsize.CheckedChanged, rdbDrawBoat_AtScale.CheckedChanged
        numDrawBoat_Fixedsize_pix.Enabled = rdbDrawBoat_Fixedsize.Checked
    End Sub

    ''' <summary>
    ''' Outside loading and updating, any change ends with the checkbox unchecked and both it and
    ''' the panel disabled. Unchecking re-enters this handler, which applies the same settings
    ''' again.
    ''' </summary>
    Private Sub chkGridlinesVisible_CheckedChanged(sender As Object, e As EventArgs) Handles chkGridlinesVisible.CheckedChanged
        If Not (isLoading Or isUpdating) Then
            pnlGridLines.Enabled = chkGridlinesVisible.Checked
            chkGridlinesVisible.Checked = False
            chkGridlinesVisible.Enabled = False
            pnlGridLines.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Same wrap-around between 0 and 359 as the chart orientation spinner.
    ''' </summary>
    Private Sub numGridLines_Alignto_ValueChanged(sender As Object, e As EventArgs) Handles numGridLines_Alignto.ValueChanged
        If numGridLines_Alignto.Value < 0 Then
            numGridLines_Alignto.Value = 359
        End If
        If numGridLines_Alignto.Value > 359 Then
            numGridLines_Alignto.Value = 0
        End If
    End Sub

    ''' <summary>
    ''' Acts only on the first selected row; the top row stays where it is.
    ''' </summary>
    Private Sub btnMoveVarUp_Click(sender As Object, e As EventArgs) Handles btnMoveVarUp.Click
        If igVars.SelectedRows.Count <> 0 Then
            If igVars.SelectedRows(0).Index <> 0 Then
                igVars.Rows(igVars.SelectedRows(0).Index).Move(igVars.SelectedRows(0).Index - 1)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Acts only on the first selected row; the bottom row stays where it is.
    ''' </summary>
    Private Sub btnMoveVarDn_Click(sender As Object, e As EventArgs) Handles btnMoveVarDn.Click
        If igVars.SelectedRows.Count <> 0 Then
            If igVars.SelectedRows(0).Index <> igVars.Rows.Count - 1 Then
                igVars.Rows(igVars.SelectedRows(0).Index).Move(igVars.SelectedRows(0).Index + 2)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the variable grid from the selection dialog's result. Rows that were already in the
    ''' grid keep their order and flags, and newly chosen names are added after them. Names dropped
    ''' in the dialog disappear.
    ''' </summary>
    Private Sub btnSelectVariables_Click(sender As Object, e As EventArgs) Handles btnSelectVariables.Click
        Dim allVars As New List(Of String)
        allVars.AddRange(dcPerfVars.Keys.ToArray())
        allVars.Sort()
        Dim selectedVars As New List(Of String)
        Dim dcVars As New Dictionary(Of String, JsonChartOptions_Variable)
        If igVars.Rows.Count > 0 Then
            ' Snapshots the current rows in grid order. Names must be unique, since Dictionary.Add
            ' throws on a duplicate key.
            For r As Integer = 0 To igVars.Rows.Count - 1
                selectedVars.Add(CStr(igVars.Rows(r).Cells("colName").Value))
                dcVars.Add(CStr(igVars.Rows(r).Cells("colName").Value), New JsonChartOptions_Variable(CStr(igVars.Rows(r).Cells("colName").Value), CBool(igVars.Rows(r).Cells("colDisplay").Value), CBool(igVars.Rows(r).Cells("colGraph").Value)))
            Next
        End If
        Dim dlg As New dlgSelectFromList(allVars, selectedVars, False, False, "Select variables")
        dlg.StartPosition = FormStartPosition.CenterParent
        If dlg.ShowDialog() <> DialogResult.Cancel Then
            Dim newSelection As List(Of String) = dlg.SelectedItems
            igVars.BeginUpdate()
            igVars.Rows.Clear()
            Dim added As New List(Of String)
            ' Iterating the old order, not the dialog's order, keeps the user's manual arrangement
            ' of the rows.
            For Each varName As String In selectedVars
                If newSelection.Contains(varName) Then
                    Dim v As JsonChartOptions_Variable = dcVars(varName)
                    With igVars.Rows.Add()
                        .Cells("colName").Value = v.name
                        ' Unset flags are stored back as False so the cells always get a Boolean.
                        If Not v.display.HasValue Then
                            v.display = False
                        End If
                        If Not v.graph.HasValue Then
                            v.graph = False
                        End If
                        .Cells("colDisplay").Value = v.display.Value
                        .Cells("colGraph").Value = v.graph.Value
                        If dcPerfVars.ContainsKey(v.name) Then
                            ' Non-numeric variables cannot be graphed, so their graph cell is
                            ' locked, disabled and cleared. Names not in dcPerfVars are left
                            ' graphable.
                            If Not dcPerfVars(v.name).IsNumeric() Then
                                .Cells("colGraph").ReadOnly = iGBool.[True]
                                .Cells("colGraph").Enabled = iGBool.[False]
                                .Cells("colGraph").Value = False
                            End If
                        End If
                        ' Read-only graph cells are painted in the control colour so they look
                        ' greyed out.
                        .Cells("colGraph").BackColor = IIf(.Cells("colGraph").ReadOnly = iGBool.[True], SystemColors.Control, SystemColors.Window)
                    End With
                    added.Add(varName)
                End If
            Next
            ' Newly chosen variables are added in the dialog's order with both flags off.
            ' Non-numeric ones get the same lock, but their value is already False.
            For Each varName As String In newSelection
                If Not added.Contains(varName) Then
                    With igVars.Rows.Add()
                        .Cells("colName").Value = varName
                        .Cells("colDisplay").Value = False
                        .Cells("colGraph").Value = False
                        If dcPerfVars.ContainsKey(varName) Then
                            If Not dcPerfVars(varName).IsNumeric() Then
                                .Cells("colGraph").ReadOnly = iGBool.[True]
                                .Cells("colGraph").Enabled = iGBool.[False]
                            End If
                        End If
                        .Cells("colGraph").BackColor = IIf(.Cells("colGraph").ReadOnly = iGBool.[True], SystemColors.Control, SystemColors.Window)
                    End With
                End If
            Next
            ' The name column is auto-sized to its content but capped at 370 pixels.
            igVars.Cols("colDisplay").Width = 60
            igVars.Cols("colGraph").Width = 60
            igVars.Cols("colName").AutoWidth()
            If igVars.Cols("colName").Width > 370 Then
                igVars.Cols("colName").Width = 370
            End If
            igVars.EndUpdate()
        End If
    End Sub

    ''' <summary>
    ''' Shared change handler. It skips refreshes during programmatic loading or updating, so
    ''' filling many controls does not call RefreshOptions repeatedly.
    ''' </summary>
    Private Sub Options_Changed(sender As Object, e As EventArgs)
        If Not (isLoading Or isUpdating) Then
            RefreshOptions()
        End If
    End Sub

    Private Sub chkExport_CheckedChanged(sender As Object, e As EventArgs) Handles chkExport_Events.CheckedChanged, chkExport_TackGybes.CheckedChanged
        gpEvents.Enabled = chkExport_Events.Checked
        gpTackGybes.Enabled = chkExport_TackGybes.Checked
    End Sub

    ''' <summary>
    ''' The dialog shows only real event types: "None", "Unknown" and "Other" are left out, and the
    ''' rest are sorted by name. Afterwards a colour is written back only when its key names an
    ''' EventTypeEnum value already in eventColours. Keys added in the dialog are ignored. Nothing
    ''' happens if no keys remain after filtering.
    ''' </summary>
    Private Sub btnEvents_EditColourMapping_Click(sender As Object, e As EventArgs) Handles btnEvents_EditColourMapping.Click
        Dim mapping As Dictionary(Of String, Color)
        Dim dlg As dlgEditColourMapping
        If eventColours.Count <> 0 Then
            mapping = New Dictionary(Of String, Color)
            For Each key As String In eventColours.Keys
                If key <> "None" Then
                    If key <> "Unknown" Then
                        If key <> "Other" Then
                            If Not mapping.ContainsKey(key.ToString()) Then
                                mapping.Add(key.ToString(), eventColours(key))
                            End If
                        End If
                    End If
                End If
            Next
            If mapping.Count <> 0 Then
                ' OrderBy followed by ToDictionary hands the dialog its entries in alphabetical
                ' key order.
                mapping = mapping.OrderBy(Function(kv) kv.Key).ToDictionary(Function(kv) kv.Key, Function(kv) kv.Value)
                dlg = New dlgEditColourMapping
                dlg.Mapping = mapping
                If dlg.ShowDialog() <> DialogResult.Cancel Then
                    mapping = dlg.Mapping
                    For Each evtType As EventTypeEnum In [Enum].GetValues(GetType(EventTypeEnum))
                        If mapping.ContainsKey(evtType.ToString()) Then
                            If eventColours.ContainsKey(evtType.ToString()) Then
                                If eventColours(evtType.ToString()) <> mapping(evtType.ToString()) Then
                                    eventColours(evtType.ToString()) = mapping(evtType.ToString())
                                End If
                            End If
                        End If
                    Next
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Passes a copy of every tack/gybe colour to the dialog and writes back changed colours. The
    ''' indexer read means every key the dialog returns must already exist in tackGybeColours.
    ''' </summary>
    Private Sub btnTackGybeColourMap_Click(sender As Object, e As EventArgs) Handles btnTackGybeColourMap.Click
        Dim mapping As Dictionary(Of String, Color)
        Dim dlg As dlgEditColourMapping
        If tackGybeColours.Count <> 0 Then
            mapping = New Dictionary(Of String, Color)
            For Each key As String In tackGybeColours.Keys
                If Not mapping.ContainsKey(key) Then
                    mapping.Add(key, tackGybeColours(key))
                End If
            Next
            If mapping.Count <> 0 Then
                dlg = New dlgEditColourMapping
                dlg.Mapping = mapping
                If dlg.ShowDialog() <> DialogResult.Cancel Then
                    mapping = dlg.Mapping
                    For Each key As String In mapping.Keys
                        If tackGybeColours(key) <> mapping(key.ToString()) Then
                            tackGybeColours(key) = mapping(key.ToString())
                        End If
                    Next
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Changing the minimum time between tacks/gybes recomputes the data unless the form is
    ''' loading.
    ''' </summary>
    Private Sub cboTackGybe_MinTimeBetween_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboTackGybe_MinTimeBetween.SelectedIndexChanged
        If Not isLoading Then
            RecalculateData()
        End If
    End Sub

    Private Sub cboOutputFreq_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboOutputFreq.SelectedIndexChanged
        If Not isLoading Then
            RecalculateData()
        End If
    End Sub

    ''' <summary>
    ''' Disabling the other-boats group also clears its display and graph options, so nothing for
    ''' other boats stays selected while the group is off.
    ''' </summary>
    Private Sub chkOtherboats_CheckedChanged(sender As Object, e As EventArgs) Handles chkOtherboats.CheckedChanged
        If Not (isLoading Or isUpdating) Then
            gpOtherboats.Enabled = chkOtherboats.Checked
            If Not gpOtherboats.Enabled Then
                chkOtherboats_displays.Checked = False
                chkOtherboats_graphs.Checked = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' True when the name is a key of dcPerfVars.
    ''' </summary>
    Private ReadOnly Property HasVariable(name As String) As Boolean
        Get
            Return dcPerfVars.Keys.Contains(name)
        End Get
    End Property

    Public Class Gridlines
        Public visible As Boolean
        Public orientation As Integer
        Public step_ As Integer
        Public stepunits As String
    End Class
    ''' <summary>
    ''' Default boat dimensions and colour used when no properties are supplied: a 50 ft by 20 ft
    ''' blue monohull named "Unknown".
    ''' </summary>
    Public Class BoatProps
        Public boatName As String = "Unknown"
        Public colour As Color = Color.Blue
        Public boatlength_ft As Double = 50.0
        Public boatwidth_ft As Double = 20.0
        Public isMonoHull As Boolean = True
    End Class
    ''' <summary>
    ''' Each other boat carries its own datapoints and variable dictionary, separate from the main
    ''' boat's dcPerfVars.
    ''' </summary>
    Public Class OtherBoat
        Public boatName As String
        Public boatProps As New BoatProps
        Public Datapoints As clDataPoints
        Public dcPerfVar As New Dictionary(Of String, clPerfVariable)
    End Class
    Public Structure StartLineCalculations
        Public pin As PointLatLon
        Public rc As PointLatLon
        Public units As String
        ''' <summary>
        ''' Valid only when both pin and rc are present and not empty; a missing or empty end makes
        ''' it False.
        ''' </summary>
        Public ReadOnly Property IsValid As Boolean
            Get
                If IsNothing(Me.pin) Then Return False
                If Me.pin.IsEmpty Then Return False

                If IsNothing(Me.rc) Then Return False
                If Me.rc.IsEmpty Then Return False

                Return True
            End Get
        End Property
    End Structure
    ''' <summary>
    ''' Bundle of initial values for the dialog. The display flags are nullable, with Nothing
    ''' meaning not specified. The chart range defaults to 1 NM both north-south and east-west.
    ''' </summary>
    Public Class InitSettings
        Public title As String = ""
        Public comments As String = ""
        Public timeFrom As DateTime
        Public timeTo As DateTime

        Public timerRelativeTo As DateTime
        Public timeAtBoat As DateTime
        Public displays_showdate As Boolean? = Nothing
        Public displays_showtime As Boolean? = Nothing
        Public displays_showtimer As Boolean? = Nothing
        Public chartUpDir As Double

        Public bmpScreenshot As Bitmap = Nothing
        Public northSouthRangeNM As Double = 1.0
        Public eastWestRangeNM As Double = 1.0
        Public gpsChartCentre As PointLatLon

        Public gridlines As New Gridlines

        Public boatProps As New BoatProps
        Public isMultiBoat As Boolean = False
        Public annotations As New List(Of WRPointLabel)

        Public BoatEvents As clEvents

        Public tackGybes As New List(Of TackJibeTuple)

        Public marks As New List(Of WRPoint)
        Public lines As New List(Of WRLine)

        Public otherBoats As New List(Of OtherBoat)

        Public startlineCalcs As StartLineCalculations
    End Class

    ''' <summary>
    ''' Outcome of building a chart. It holds a success flag, the chart itself and a message for the
    ''' caller.
    ''' </summary>
    Private Structure JsonChartResult
        Public success As Boolean
        Public chart As JsonChart
        Public message As String
        Public Sub New(success As Boolean, chart As JsonChart, message As String)
            Me.success = success
            Me.message = message
            Me.chart = chart
        End Sub
    End Structure
End Class
