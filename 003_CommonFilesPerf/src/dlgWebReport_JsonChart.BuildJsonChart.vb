Imports CommonFilesUtil
Imports MySqlConnector
Imports TenTec.Windows.iGridLib

Partial Public Class dlgWebReport_JsonChart
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Any exception thrown while building is caught below and returned as a failed result, so
    ''' callers check the returned flag rather than catching exceptions.
    ''' </summary>
    Private Async Function BuildJsonChartAsync() As Task(Of ej)
        Dim result As ej
        Try
            ' The three variables are added if absent because true_heading_deg and TWD_deg are
            ' named below as the boat's heading and TWD variables, and tws_kts is used as filler
            ' for the time graphs.
            Dim options As CommonFilesUtil.WebReport.JsonChartUIOptions = Me.eaj
            If Not options.HasVariable("tws_kts") Then
                options.variables.Add(New CommonFilesUtil.WebReport.JsonChartOptions_Variable("tws_kts", False, False))
            End If
            If Not options.HasVariable("true_heading_deg") Then
                options.variables.Add(New CommonFilesUtil.WebReport.JsonChartOptions_Variable("true_heading_deg", False, False))
            End If
            If Not options.HasVariable("TWD_deg") Then
                options.variables.Add(New CommonFilesUtil.WebReport.JsonChartOptions_Variable("TWD_deg", False, False))
            End If
            Dim jsonChart As New CommonFilesUtil.WebReport.JsonChart()
            ' The start is snapped to the step grid and, if RoundSeconds lands before Me.ead,
            ' moved one step later so no output time comes before the requested start; for example
            ' with a 5 s step, a rounded 10:00:00 for 10:00:02 becomes 10:00:05.
            Dim stepSeconds As Integer = Me.eaf
            Dim startTime As System.DateTime = modUtilities.RoundSeconds(Me.ead, stepSeconds)
            If (System.DateTime.Compare(startTime, Me.ead) < 0) Then
                startTime = startTime.AddSeconds(CDbl(stepSeconds))
            End If
            ' The end is handled the mirror way, stepped back one step if rounding put it after
            ' Me.eae, so the last grid time is not past the requested end.
            Dim endTime As System.DateTime = modUtilities.RoundSeconds(Me.eae, stepSeconds)
            If (System.DateTime.Compare(endTime, Me.eae) > 0) Then
                endTime = endTime.AddSeconds(CDbl((0 - stepSeconds)))
            End If
            ' The requested display time is replaced by the start when it falls outside the grid
            ' range, then snapped to the grid itself.
            Dim dateTime As System.DateTime = Me.aqk
            If ((System.DateTime.Compare(dateTime, startTime) < 0) OrElse (System.DateTime.Compare(dateTime, endTime) > 0)) Then
                dateTime = startTime
            End If
            dateTime = modUtilities.RoundSeconds(dateTime, stepSeconds)
            ' If snapping moved the display time before the start, it is replaced by the grid
            ' point one step after the start.
            If (System.DateTime.Compare(dateTime, startTime) < 0) Then
                While (System.DateTime.Compare(dateTime, startTime) < 0)
                    dateTime = startTime.AddSeconds(CDbl(stepSeconds))
                End While
            ElseIf (System.DateTime.Compare(dateTime, endTime) > 0) Then
                While (System.DateTime.Compare(dateTime, endTime) > 0)
                    dateTime = startTime.AddSeconds(CDbl((0 - stepSeconds)))
                End While
            End If
            jsonChart.title = Me.txtTitle.Text
            jsonChart.comments = Me.txtComments.Text
            ' All times in the chart are written as Unix epoch values via ToUnixEpoch.
            jsonChart.displayattime = New System.Nullable(Of Double)(modUtilities.ToUnixEpoch(dateTime))
            jsonChart.defaultdatafreq_seconds = New System.Nullable(Of Double)(CDbl(stepSeconds))
            ' Interpolation may bridge gaps of up to five data steps; a 10 s step allows 50 s.
            jsonChart.maxinterpolationstep_seconds = New System.Nullable(Of Double)(CDbl((stepSeconds * 5)))
            ' Centre and ranges are rounded to 7 decimal places to keep the JSON short.
            jsonChart.chartcentrelatlon = New Double() {Math.Round(Me.aqp.Lat, 7), Math.Round(Me.aqp.Lon, 7)}
            jsonChart.range_lat_nm = New System.Nullable(Of Double)(Math.Round(Me.aqn, 7))
            jsonChart.range_lon_nm = New System.Nullable(Of Double)(Math.Round(Me.aqo, 7))
            jsonChart.timestampsvisible = New System.Nullable(Of Boolean)(options.timestampsvisible)
            jsonChart.timestampsstep_seconds = options.timestampsstep_seconds
            jsonChart.userelativetime = New System.Nullable(Of Boolean)(options.timestampsrelative)
            ' The relative-to time is snapped to the grid and reused later as the zero point for
            ' SessionTime values, whether or not relative timestamps are on.
            Dim timestampsrelativeToDate As System.DateTime = modUtilities.RoundSeconds(Me.dtpTimerRelativeTo.Value, stepSeconds)
            ' Without relative timestamps, times are reported relative to the grid start instead
            ' of the picker value.
            If options.timestampsrelative Then
                jsonChart.timestamps_relativeto = New System.Nullable(Of Double)(modUtilities.ToUnixEpoch(timestampsrelativeToDate))
            Else
                jsonChart.timestamps_relativeto = New System.Nullable(Of Double)(modUtilities.ToUnixEpoch(startTime))
            End If
            ' North-up is written as direction 0; otherwise the custom orientation value is
            ' converted to an integer.
            If Me.rdbChartOrientation_NorthUp.Checked Then
                jsonChart.chartupdir = New System.Nullable(Of Integer)(0)
            Else
                jsonChart.chartupdir = New System.Nullable(Of Integer)(System.Convert.ToInt32(Me.numChartOrientation_Custom.Value))
            End If
            jsonChart.drawboatsatscale = New System.Nullable(Of Boolean)(options.drawboatatscale)
            jsonChart.boatsizepixels = New System.Nullable(Of Double)(CDbl(options.drawboatfixedsize_pixels))
            If options.gridlinesvisible Then
                jsonChart.gridlinesvisible = New System.Nullable(Of Boolean)(False)
                jsonChart.gridlinesorientation = New System.Nullable(Of Double)(System.Convert.ToDouble(Me.numGridLines_Alignto.Value))
                ' With no unit chosen, item 1 of the unit list is selected so the Select Case
                ' below has a unit to read.
                If (Me.cboGridlines_Step_units.SelectedIndex = -1) Then
                    Me.cboGridlines_Step_units.SelectedIndex = CInt("1")
                End If
                ' The spacing is entered in the chosen unit and converted to metres: yards times
                ' 0.9144, boat lengths times the boat length in feet times about 0.3048, nm times
                ' 1852. Any other unit text leaves the number as entered. For example, 2 nm
                ' becomes 3704 m.
                jsonChart.gridlinesspacing_m = New System.Nullable(Of Double)(System.Convert.ToDouble(Me.numGridlines_Step.Value))
                Select Case Me.cboGridlines_Step_units.Text
                    Case "yards"
                        jsonChart.gridlinesspacing_m = 0.9144 * jsonChart.gridlinesspacing_m
                    Case "boatlengths"
                        jsonChart.gridlinesspacing_m = Me.aqq.boatlength_ft * 0.3047999902464003 * jsonChart.gridlinesspacing_m
                    Case "nm"
                        jsonChart.gridlinesspacing_m = 1852.0# * jsonChart.gridlinesspacing_m
                End Select
            Else
                jsonChart.gridlinesvisible = New System.Nullable(Of Boolean)(False)
            End If
            ' The main boat's hull, colour and name come from Me.aqq; its label is also the boat
            ' name used for the display panels below.
            Dim item As New CommonFilesUtil.WebReport.WRBoatData()
            item.label = Me.aqq.boatName
            item.labelvisible = New System.Nullable(Of Boolean)(False)
            item.hullcolour = modUtilities.ToHtmlColour(Me.aqq.colour)
            item.hulllength_ft = New System.Nullable(Of Double)(Me.aqq.boatlength_ft)
            item.hullwidth_ft = New System.Nullable(Of Double)(Me.aqq.boatwidth_ft)
            item.ismonohull = New System.Nullable(Of Boolean)(Me.aqq.isMonoHull)
            ' These names match the variables guaranteed at the top of the method.
            item.headingvariable = "true_heading_deg"
            item.twdvariable = "TWD_deg"
            item.trackthickness = New System.Nullable(Of Double)(options.trackthickness)
            ' SessionTime is added first when relative timestamps or the timer display are on; its
            ' values are computed from the relative-to time, not read from the samples.
            If (options.timestampsrelative Or options.displays_showtimer) Then
                Dim clPerfData As CommonFilesUtil.WebReport.BoatPerfData = New CommonFilesUtil.WebReport.BoatPerfData() With {.label = "SessionTime", .type = "MeanVariable", .units = "sec", .decimals = New System.Nullable(Of Integer)(1), .values = New System.Collections.Generic.List(Of Double)()}
                item.perfdata.Add(clPerfData)
            End If
            ' Each chosen variable is looked up in Me.aqf by name, and only numeric ones get a
            ' data series. The series type starts as MeanVariable, and angle variables are marked
            ' Angle180 or Angle360, which later selects angular averaging and range wrapping.
            For Each current As CommonFilesUtil.WebReport.JsonChartOptions_Variable In options.variables
                Dim clPerfVariable As CommonFilesPerf.PerformanceObjects.clPerfVariable = Me.aqf(current.name)
                If clPerfVariable.IsNumeric() Then
                    Dim clPerfData2 As CommonFilesUtil.WebReport.BoatPerfData = New CommonFilesUtil.WebReport.BoatPerfData() With {.label = clPerfVariable.Name, .type = "MeanVariable", .units = clPerfVariable.Units, .decimals = New System.Nullable(Of Integer)(clPerfVariable.Decimals), .values = New System.Collections.Generic.List(Of Double)()}
                    If (clPerfVariable.VariableType = CommonFilesPerf.PerformanceObjects.PerfVarTypeEnum.Angle180) Then
                        clPerfData2.type = "Angle180"
                    End If
                    If (clPerfVariable.VariableType = CommonFilesPerf.PerformanceObjects.PerfVarTypeEnum.Angle360) Then
                        clPerfData2.type = "Angle360"
                    End If
                    item.perfdata.Add(clPerfData2)
                End If
            Next
            ' firstIndex is the sample just before the first window's start, half a step before
            ' the start time; lastIndex is the sample just before the end time. Both scan indices
            ' begin at firstIndex.
            Dim firstIndex As Integer = Me.aqe.GetClosestPointIndexBefore(startTime.AddSeconds(CDbl((0 - stepSeconds)) / 2))
            Dim lastIndex As Integer = Me.aqe.GetClosestPointIndexBefore(endTime)
            Dim time As System.DateTime = startTime
            Dim startIndex As Integer = firstIndex
            Dim endIndex As Integer = firstIndex
            ' Two averagers are reused for every window and reset before each use: linear for
            ' MeanVariable series, angular for the angle series.
            Dim meanAverage As New CommonFilesUtil.JalneRel.clAverage(CommonFilesUtil.JalneRel.VariableTypeEnum.Linear)
            Dim angleAverage As New CommonFilesUtil.JalneRel.clAverage(CommonFilesUtil.JalneRel.VariableTypeEnum.Angle)
            ' The distance series is only built when Me.aqx exists and reports valid; yards are
            ' shown with 0 decimals, other units with 1.
            Dim adistAverage As CommonFilesUtil.WebReport.BoatPerfData = Nothing
            If (Not Information.IsNothing(Me.aqx) AndAlso Me.aqx.IsValid) Then
                adistAverage = New CommonFilesUtil.WebReport.BoatPerfData() With {
                    .label = String.Format("adist({0}) to descent", Me.aqx.units),
                    .type = "MeanVariable",
                    .units = Me.aqx.units,
                    .decimals = IIf((Me.aqx.units = "yards"), 0, 1),
                    .values = New System.Collections.Generic.List(Of Double)()
                }
            End If
            ' Each grid time t owns the window from t minus half a step up to, but not including,
            ' t plus half a step; with a 10 s step, t = 10:00:10 covers 10:00:05 up to 10:00:15.
            Do While (System.DateTime.Compare(time, endTime) <= 0)
                ' Progress is reported when startIndex is a multiple of 100, as the percentage of
                ' the index range from firstIndex to lastIndex passed so far.
                If (startIndex Mod 100 = 0) Then
                    Me.aro(CInt(100 * (startIndex - firstIndex) / (lastIndex - firstIndex)))
                End If
                ' startIndex moves forward to the first sample at or after the window start, but
                ' never beyond lastIndex.
                While startIndex <= lastIndex - 1 AndAlso System.DateTime.Compare(Me.aqe.DateTime(startIndex), time.AddSeconds(CDbl((0 - stepSeconds)) / 2)) < 0
                    startIndex += 1
                End While
                ' If the first sample at or after the window start lies beyond the window end,
                ' or no sample remains at or after the window start, this step has no data and
                ' is skipped without output.
                If System.DateTime.Compare(Me.aqe.DateTime(startIndex), time.AddSeconds(CDbl(stepSeconds) / 2)) >= 0 OrElse System.DateTime.Compare(Me.aqe.DateTime(startIndex), time.AddSeconds(CDbl((0 - stepSeconds)) / 2)) < 0 Then
                    ' An empty step advances the time without adding any timestamp or values, so
                    ' output timestamps can have gaps.
                    time = time.AddSeconds(CDbl(stepSeconds))
                Else
                    ' endIndex grows while the next sample is still before the window end, so the
                    ' window's samples are startIndex through endIndex inclusive.
                    endIndex = startIndex
                    While endIndex <= lastIndex - 1 AndAlso System.DateTime.Compare(Me.aqe.DateTime((endIndex + 1)), time.AddSeconds(CDbl(stepSeconds) / 2)) < 0
                        endIndex += 1
                    End While
                    ' The timestamp is the grid time, not a sample time. The position is taken
                    ' from the middle sample by integer division: indices 40 to 43 give sample 41.
                    item.timestamps.Add(modUtilities.ToUnixEpoch(time))
                    item.gpslat.Add(Me.aqe.gps((startIndex + endIndex) \ 2).Lat)
                    item.gpslon.Add(Me.aqe.gps((startIndex + endIndex) \ 2).Lon)
                    ' The distance uses the position just added, with Me.aqx's pin, rc and units
                    ' and the hull length. It is stored in a separate series that joins
                    ' item.perfdata only after the loop, so the per-variable loop below never
                    ' tries to read it from Me.aqe by label.
                    If Not Information.IsNothing(adistAverage) Then
                        Dim latLon As New JalneRel.LatLong.PointLatLon(item.gpslat(item.gpslat.Count - 1), item.gpslon(item.gpslon.Count - 1))
                        Dim pin As JalneRel.LatLong.PointLatLon = Me.aqx.pin
                        Dim rc As JalneRel.LatLong.PointLatLon = Me.aqx.rc
                        Dim units As String = Me.aqx.units
                        Dim hullLength As System.Nullable(Of Double) = item.hulllength_ft
                        Dim value As Double = Me.ard(latLon, pin, rc, units, hullLength.Value)
                        adistAverage.values.Add(Math.Round(value, 2))
                    End If
                    ' Each series gets exactly one value per emitted timestamp, NaN when it has no
                    ' data, so every values list stays aligned with item.timestamps.
                    If (item.perfdata.Count > 0) Then
                        For Each clPerfData3 As CommonFilesUtil.WebReport.BoatPerfData In item.perfdata
                            If (clPerfData3.label = "SessionTime") Then
                                ' SessionTime is the whole seconds from the relative-to time to t,
                                ' and is negative for steps before that time.
                                clPerfData3.values.Add(CDbl(DateDiff(DateInterval.Second, timestampsrelativeToDate, time, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)))
                            Else
                                ' A single-sample window copies that sample rounded to the series'
                                ' decimals, or NaN if the sample is flagged NaN.
                                If (startIndex = endIndex) Then
                                    If Me.aqe.IsNan(startIndex, clPerfData3.label) Then
                                        clPerfData3.values.Add(Double.NaN)
                                    Else
                                        clPerfData3.values.Add(Math.Round(Me.aqe.Value(startIndex, clPerfData3.label), clPerfData3.decimals.Value))
                                    End If
                                Else
                                    ' For several samples the averager is chosen by series type:
                                    ' MeanVariable uses the linear one, and Angle180 and Angle360
                                    ' use the angular one. NaN samples are skipped, and a window
                                    ' whose samples are all NaN yields NaN.
                                    Dim clAverage2 As CommonFilesUtil.JalneRel.clAverage = CType(IIf((clPerfData3.type = "MeanVariable"), meanAverage, angleAverage), CommonFilesUtil.JalneRel.clAverage)
                                    clAverage2.Reset()
                                    For j As Integer = startIndex To endIndex
                                        If Not Me.aqe.IsNan(j, clPerfData3.label) Then
                                            clAverage2.AddValue(CDbl(Me.aqe.Value(j, clPerfData3.label)))
                                        End If
                                    Next
                                    Dim value4 As Double = Double.NaN
                                    If clAverage2.NumPoints > 0 Then
                                        value4 = clAverage2.GetAverage()
                                        ' The angular average is wrapped into the series' range
                                        ' before rounding.
                                        If clPerfData3.type = "Angle180" Then
                                            value4 = JalneRel.Angles.Angle180(value4)
                                        End If
                                        If clPerfData3.type = "Angle360" Then
                                            value4 = JalneRel.Angles.Angle360(value4)
                                        End If
                                        value4 = Math.Round(value4, CInt(clPerfData3.decimals))
                                    End If
                                    clPerfData3.values.Add(value4)
                                End If
                            End If
                        Next
                    End If
                    ' The next window's scan starts from this window's last sample; the advance
                    ' loop above then steps past it, since it lies before the next window's start.
                    startIndex = endIndex
                    time = time.AddSeconds(CDbl(stepSeconds))
                End If
            Loop
            ' The distance series is appended last, after all per-variable series.
            If Not Information.IsNothing(adistAverage) Then
                item.perfdata.Add(adistAverage)
            End If
            ' Progress is reset to 0 once resampling is done.
            Me.aro(0)
            ' Each annotation's timestamp is snapped to the grid. Only those within start and end
            ' are kept, with the snapped time written back to the label before it is added.
            If (Me.chkExport_Annotations.Checked AndAlso (Me.aqr.Count > 0)) Then
                item.annotations = New System.Collections.Generic.List(Of CommonFilesUtil.WebReport.WRPointLabel)()
                For index As Integer = 0 To Me.aqr.Count - 1
                    Dim dateTime2 As System.DateTime = modUtilities.RoundSeconds(modUtilities.FromUnixEpoch(Me.aqr(index).timestamp.Value), stepSeconds)
                    If (System.DateTime.Compare(dateTime2, startTime) >= 0) AndAlso (System.DateTime.Compare(dateTime2, endTime) <= 0) Then
                        Dim wRPointLabel As CommonFilesUtil.WebReport.WRPointLabel = Me.aqr(index)
                        wRPointLabel.timestamp = New System.Nullable(Of Double)(modUtilities.ToUnixEpoch(dateTime2))
                        item.annotations.Add(wRPointLabel)
                    End If
                Next
            End If
            ' Events are requested for the grid range with the staysail and mainsail ignore flags;
            ' an empty or missing list leaves item.perfevents unset.
            If Me.chkExport_Events.Checked Then
                Dim perfEvents As System.Collections.Generic.List(Of CommonFilesUtil.WebReport.BoatPerfEvents) = Me.ard(startTime, endTime, stepSeconds, Me.chkIgnoreStaysails.Checked, Me.chkIgnoreMainsails.Checked)
                If Not Information.IsNothing(perfEvents) Then
                    If (perfEvents.Count > 0) Then
                        item.perfevents = perfEvents
                    End If
                End If
            End If
            ' Tack and gybe events are merged with any events already present, then the whole list
            ' is re-sorted by timestamp so both sources interleave in time order.
            If Me.chkExport_TackGybes.Checked Then
                Dim perfEvents As System.Collections.Generic.List(Of CommonFilesUtil.WebReport.BoatPerfEvents) = Me.ard(startTime, endTime, stepSeconds, Me.eai)
                If (Not Information.IsNothing(perfEvents) AndAlso (perfEvents.Count > 0)) Then
                    If Information.IsNothing(item.perfevents) Then
                        item.perfevents = New System.Collections.Generic.List(Of CommonFilesUtil.WebReport.BoatPerfEvents)()
                    End If
                    item.perfevents.AddRange(perfEvents.ToArray())
                    item.perfevents = (From pevent In item.perfevents Order By pevent.timestamp).ToList()
                End If
            End If
            ' The main boat is added before any other boat, so it is boats(0).
            jsonChart.boats.Add(item)
            ' Other boats are included only when Me.aql is set and the checkbox is ticked. Each is
            ' built by an Me.ard overload over the same grid, options and relative-to time, and a
            ' boat that reports an error string or returns Nothing is left out without notice.
            If Me.aql Then
                If Me.chkOtherboats.Checked Then
                    Dim listOthers As System.Collections.Generic.List(Of CommonFilesPerf.dlgWebReport_JsonChart.OtherBoat) = Me.aqw
                    Dim bCount As Boolean = If((listOthers Is Nothing), False, (listOthers.Count > 0))
                    If bCount Then
                        For Each otherBoat As CommonFilesPerf.dlgWebReport_JsonChart.OtherBoat In Me.aqw
                            Dim errorstring As String = ""
                            Dim wRBoatData As CommonFilesUtil.WebReport.WRBoatData = Me.ard(otherBoat, startTime, endTime, options, stepSeconds, timestampsrelativeToDate, errorstring)
                            If String.IsNullOrEmpty(errorstring) Then
                                If Not Information.IsNothing(wRBoatData) Then
                                    wRBoatData.labelvisible = New System.Nullable(Of Boolean)(False)
                                    jsonChart.boats.Add(wRBoatData)
                                End If
                            End If
                        Next
                    End If
                End If
            End If
            ' Date, time and timer panels come first, each bound to the main boat; the displays
            ' list is created on first use.
            If options.displays_showdate Then
                If Information.IsNothing(jsonChart.displays) Then
                    jsonChart.displays = New System.Collections.Generic.List(Of CommonFilesUtil.WebReport.JsonChart_BoatAndVariable)()
                End If
                jsonChart.displays.Add(New CommonFilesUtil.WebReport.JsonChart_BoatAndVariable() With {.variable = "DateNowStr", .boat = Me.aqq.boatName})
            End If
            If options.displays_showtime Then
                If Information.IsNothing(jsonChart.displays) Then
                    jsonChart.displays = New System.Collections.Generic.List(Of CommonFilesUtil.WebReport.JsonChart_BoatAndVariable)()
                End If
                jsonChart.displays.Add(New CommonFilesUtil.WebReport.JsonChart_BoatAndVariable() With {.variable = "TimeNowStr", .boat = Me.aqq.boatName})
            End If
            If options.displays_showtimer Then
                If Information.IsNothing(jsonChart.displays) Then
                    jsonChart.displays = New System.Collections.Generic.List(Of CommonFilesUtil.WebReport.JsonChart_BoatAndVariable)()
                End If
                jsonChart.displays.Add(New CommonFilesUtil.WebReport.JsonChart_BoatAndVariable() With {.variable = "SessionTime", .boat = Me.aqq.boatName})
            End If
            ' Before each variable the loop stops once eight or more panels exist. Inside the
            ' other-boats loop the count is checked after each add, so a variable's panels for
            ' other boats stop at the point the count reaches eight.
            For Each current7 As CommonFilesUtil.WebReport.JsonChartOptions_Variable In options.variables
                If (current7.name <> "SessionTime") Then
                    If Not Information.IsNothing(jsonChart.displays) AndAlso (jsonChart.displays.Count >= 8) Then
                        Exit For
                    End If
                    If current7.display.HasValue Then
                        If current7.display.Value Then
                            If Information.IsNothing(jsonChart.displays) Then
                                jsonChart.displays = New System.Collections.Generic.List(Of CommonFilesUtil.WebReport.JsonChart_BoatAndVariable)()
                            End If
                            jsonChart.displays.Add(New CommonFilesUtil.WebReport.JsonChart_BoatAndVariable() With {.variable = current7.name, .boat = Me.aqq.boatName})
                            If Me.chkOtherboats.Checked AndAlso Me.chkOtherboats_displays.Checked Then
                                Dim list4 As System.Collections.Generic.List(Of CommonFilesUtil.WebReport.WRBoatData) = jsonChart.boats
                                ' Every boat whose label differs from the main boat's name gets a
                                ' panel for the same variable.
                                For Each item In list4
                                    If item.label <> Me.aqq.boatName Then
                                        jsonChart.displays.Add(New CommonFilesUtil.WebReport.JsonChart_BoatAndVariable() With {.variable = current7.name, .boat = item.label})
                                        If (jsonChart.displays.Count >= 8) Then
                                            Exit For
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    End If
                End If
            Next
            ' A variable is graphed only if marked for graphing, not SessionTime, present in
            ' Me.aqf and numeric.
            Dim graphableVariables As System.Collections.Generic.List(Of String) = New System.Collections.Generic.List(Of String)()
            For Each current8 As CommonFilesUtil.WebReport.JsonChartOptions_Variable In options.variables
                If current8.graph.HasValue Then
                    If current8.graph.Value Then
                        If (current8.name <> "SessionTime") Then
                            If Me.aqf.ContainsKey(current8.name) AndAlso Me.aqf(current8.name).IsNumeric() Then
                                graphableVariables.Add(current8.name)
                            End If
                        End If
                    End If
                End If
            Next
            ' With three or fewer chosen variables, TWA_deg/tws_kts pairs are appended until
            ' there are at least five entries. For example, 1 chosen gives 1 → 3 → 5 entries,
            ' 0 gives 0 → 2 → 4 → 6, and 2 gives 2 → 4 → 6.
            If (graphableVariables.Count <= 3) Then
                While (graphableVariables.Count <= 4)
                    graphableVariables.Add("TWA_deg")
                    graphableVariables.Add("tws_kts")
                End While
            End If
            ' In single-boat mode two graphs are made from entries 0 and 1, then 2 and 3; the
            ' padding above or four or more chosen variables ensures those four entries exist. In
            ' multi-boat mode each of the two graphs shows one variable, entries 0 and 1, across
            ' all boats.
            If Not (Me.chkOtherboats.Checked And Me.chkOtherboats_displays.Checked) Then
                For i2 As Integer = 0 To 1
                    If Information.IsNothing(jsonChart.timegraphs) Then
                        jsonChart.timegraphs = New System.Collections.Generic.List(Of CommonFilesUtil.WebReport.JsonChart_TimeGraph)()
                    End If
                    jsonChart.timegraphs.Add(New CommonFilesUtil.WebReport.JsonChart_TimeGraph() With {
                        .ismultiboat = False,
                        .variables = New System.Collections.Generic.List(Of String)() From {graphableVariables((2 * i2)), graphableVariables(((2 * i2) + 1))}
                    })
                Next i2
            Else
                For i3 As Integer = 0 To 1
                    If Information.IsNothing(jsonChart.timegraphs) Then
                        jsonChart.timegraphs = New System.Collections.Generic.List(Of CommonFilesUtil.WebReport.JsonChart_TimeGraph)()
                    End If
                    jsonChart.timegraphs.Add(New CommonFilesUtil.WebReport.JsonChart_TimeGraph() With {
                        .ismultiboat = True,
                        .variables = New System.Collections.Generic.List(Of String)() From {graphableVariables(i3)}
                    })
                Next i3
            End If
            ' Marks and lines are copied only when non-empty, otherwise the chart's fields keep
            ' their constructed values.
            Dim listMarks As System.Collections.Generic.List(Of CommonFilesUtil.WebReport.WRPoint) = Me.aqu
            If (If((listMarks Is Nothing), False, (listMarks.Count > 0))) Then
                jsonChart.marks = Me.aqu
            End If
            Dim listLines As System.Collections.Generic.List(Of CommonFilesUtil.WebReport.WRLine) = Me.aqv
            If (If((listLines Is Nothing), False, (listLines.Count > 0))) Then
                jsonChart.lines = Me.aqv
            End If
            ' On success the result carries True, the chart and an empty message.
            result = New dlgWebReport_JsonChart.ej(True, jsonChart, "")
        Catch ex As System.Exception
            ' On any exception the result carries False, no chart and the exception's message.
            result = New dlgWebReport_JsonChart.ej(False, Nothing, ex.Message)
        End Try
        Return result
    End Function
End Class
