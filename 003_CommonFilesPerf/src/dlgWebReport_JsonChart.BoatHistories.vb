' Builds the JSON chart series for one boat on the web report dialog: event markers (sail changes,
' testing, race marks, manual-entry changes), tack/jibe markers, and per-variable values resampled
' onto a fixed timestep. Every time is rounded or bucketed to the same step ts, so markers line up
' with the value samples. BoatHistories draws on the day's events in _Events and the colours in
' _calcColour. TackJibeHistories reads the maneuvers in _StartLineLoc. BoatData adds a
' distance-to-line series when _startLine is valid, and itimeToTimeSpan turns an interval text
' into seconds.
Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesUtil
Imports CommonFilesUtil.JalneRel
Imports CommonFilesUtil.WebReport

Partial Public Class dlgWebReport_JsonChart
    Inherits Form

    Private _Events As clEvents   'has the formated sails, tacks, manual entry changes etc for each race for the day
    ''' <summary>
    ''' TackJibeHistories stops at the first maneuver past the window end, so this list must be in
    ''' ascending time order; Nothing or an empty list yields no tack/jibe points.
    ''' </summary>
    Private _StartLineLoc As List(Of TackJibeTuple)
    ''' <summary>
    ''' BoatData adds a distance-to-start-line series only when this is set and IsValid; its pin,
    ''' pout and units feed HorizontalDistance.
    ''' </summary>
    Private _startLine As StartLineCalculations

#Region "Calculation Colours used for Histories"
    ''' <summary>
    ''' Keyed by EventType.ToString. BoatHistories adds Blue for any type not yet present, so
    ''' entries accumulate across calls, and the ManualEntry key is read directly when building
    ''' manual-entry label points.
    ''' </summary>
    Private _calcColour As Dictionary(Of String, Color)
    ''' <summary>
    ''' Read only with the keys "Tack" and "Jibe".
    ''' </summary>
    Private _startLineColour As Dictionary(Of String, Color)
#End Region

    ''' <summary>
    ''' Returns chart points for events whose rounded times fall in d..i inclusive, sorted by
    ''' timestamp. The sails-up and manual-entry states in force before d are carried in as hidden
    ''' points. Returns an empty list when there are no events or d is after i.
    ''' </summary>
    Private Function BoatHistories(d As Date, i As Date, ts As Integer, includestayail As Boolean, inclManEntryLabels As Boolean) As List(Of BoatPerfEvents)

        If IsNothing(_Events) Then Return New List(Of BoatPerfEvents)
        If _Events.HasEvents = False Then Return New List(Of BoatPerfEvents)
        If d > i Then Return New List(Of BoatPerfEvents)

        Dim sailsup_atstart As clEvent = Nothing
        'Search backwards in time for the first, formatted sails up change. This determines the staysail up of the
        'boat at the start of the time period.
        For x = 0 To _Events.Ev.Count - 1
            ' Each start-state scan overwrites with the latest qualifying event and exits at the
            ' first one rounding past d, which relies on Ev being in time order. Example: sails-up
            ' events rounding to 09:50 and 09:58 with d = 10:00 keep the 09:58 one, stamped at its
            ' rounded time.
            Dim event1 = _Events.Ev(x)
            If event1.EventType = EventTypeEnum.SailsUp Then
                If RoundSeconds(event1.DateTime, ts) < d Then
                    sailsup_atstart = event1.Copy
                    sailsup_atstart.DateTime = RoundSeconds(event1.DateTime, ts)
                    If includestayail Then sailsup_atstart.SailsUp.ClearStaysail()
                End If   'then formatted sails up event is befor the start time
                If RoundSeconds(event1.DateTime, ts) = d Then sailsup_atstart = Nothing  'if an event occurs right at the start then, sailsup_atstart defaults as nothing
                If RoundSeconds(event1.DateTime, ts) > d Then Exit For
            End If
        Next

        'Search backwards in time for the first, manual entry event. The first variables in this event are used.
        Dim manual_atstart As clEvent = Nothing
        For x = 0 To _Events.Ev.Count - 1
            Dim event1 = _Events.Ev(x)
            If event1.EventType = EventTypeEnum.ManualEntry Then
                ' Here <= also takes a manual entry that rounds exactly to d, but it is then
                ' cleared, as the main loop adds it.
                If RoundSeconds(event1.DateTime, ts) <= d Then
                    manual_atstart = event1.Copy
                    manual_atstart.DateTime = RoundSeconds(event1.DateTime, ts)
                End If
                If RoundSeconds(event1.DateTime, ts) = d Then manual_atstart = Nothing  'if an event occurs right at the start then, manual_atstart defaults as nothing
                If RoundSeconds(event1.DateTime, ts) > d Then Exit For
            End If
        Next

        'Add the events to the BoatEvents
        Dim boatevents As New clEvents

        'Events can only be repdorted at the timestep to ensure they match.
        For x = _Events.Ev.Length - 1 To 0 Step -1
            ' Walking from the last event back means that when several sails-up or manual entries
            ' round to the same step, the latest one is kept and the HasEvent checks below skip
            ' the earlier ones.
            Dim event1 = _Events.Ev(x)
            If event1.EventType = EventTypeEnum.DayStart OrElse event1.EventType = EventTypeEnum.DayStop Then Continue For
            Dim t1 = RoundSeconds(event1.DateTime, ts)
            If t1 >= d AndAlso t1 <= i Then
                If event1.EventType = EventTypeEnum.SailsUp Then
                    If boatevents.HasEvent(t1, EventTypeEnum.SailsUp) Then Continue For
                End If
                If event1.EventType = EventTypeEnum.ManualEntry Then
                    If boatevents.HasEvent(t1, EventTypeEnum.ManualEntry) Then Continue For
                End If
                Dim event2 As clEvent = event1.Copy
                If event2.EventType = EventTypeEnum.SailsUp Then
                    If includestayail = True Then
                        Dim sailsup2 = event2.SailsUp.Copy
                        sailsup2.ClearStaysail()
                        event2.SailsUp = sailsup2
                    End If
                End If
                ' The rounded time replaces the original so every point sits on the ts grid.
                event2.DateTime = t1
                boatevents.Add(event2)
            End If
        Next
        ' Start states are timed strictly before d, or are Nothing when an event rounds exactly to
        ' d, so they never duplicate an event added by the loop above.
        If Not IsNothing(sailsup_atstart) Then boatevents.Add(sailsup_atstart)
        If Not IsNothing(manual_atstart) Then boatevents.Add(manual_atstart)

        If boatevents.HasEvents = False Then Return New List(Of BoatPerfEvents)

        ' Sorting first means the two Remove calls compare time-adjacent events.
        boatevents.Sort()
        boatevents.RemoveConsecutiveSameSailsUp()
        boatevents.RemoveConsecutiveSameManEntry()

        'convert to boatperfEvent
        Dim boatlist As New List(Of BoatPerfEvents)
        For Each ev In boatevents.Ev
            ' Manual entries become per-variable label points in the second pass below. Because
            ' they are skipped here, isstate in this loop reduces to IsSailsUpEvent.
            If ev.IsManualEntryEvent Then Continue For
            If _calcColour.ContainsKey(ev.EventType.ToString) = False Then _calcColour.Add(ev.EventType.ToString, Color.Blue)
            Dim boatevent As New BoatPerfEvents
            boatevent.timestamp = ev.DateTime.ToUnixEpoch
            boatevent.isstate = ev.IsSailsUpEvent Or ev.IsManualEntryEvent
            boatevent.colour = _calcColour(ev.EventType.ToString).ToHtmlColour
            boatevent.type = ev.EventType.ToString
            boatevent.label = New WRPointLabel
            boatevent.label.colour = boatevent.colour
            ' A "(not recording)" attribute overrides the label of every event type.
            If ev.Attribute = "(not recording)" Then
                boatevent.label.text = "(not recording)"
            Else
                Select Case ev.EventType
                    Case EventTypeEnum.DayStart, EventTypeEnum.DayStop
                        boatevent.label.text = ev.EventType.ToString
                    Case EventTypeEnum.SailsUp
                        boatevent.label.text = ev.SailsUp.Label(Not inclManEntryLabels, True, Not includestayail)   'dont show auto recording on reports.
                    Case EventTypeEnum.StartTesting, EventTypeEnum.StopTesting
                        boatevent.label.text = ev.EventType.ToString
                        ' Label format, for example: Attribute "A" and Comments "B" give
                        ' "StartTesting: A, B"; Comments alone give "StartTesting: B"; neither
                        ' gives "StartTesting".
                        If String.IsNullOrEmpty(ev.Attribute) And String.IsNullOrEmpty(ev.Comments) Then Exit Select
                        boatevent.label.text &= ": "
                        If String.IsNullOrEmpty(ev.Attribute) = False Then
                            boatevent.label.text &= ev.Attribute
                        End If
                        If String.IsNullOrEmpty(ev.Comments) = False Then
                            boatevent.label.text &= If(String.IsNullOrEmpty(ev.Attribute), "", ", ") & ev.Comments
                        End If
                    Case EventTypeEnum.GoodBalance
                        boatevent.label.text = ev.EventType.ToString
                        If String.IsNullOrEmpty(ev.Attribute) And String.IsNullOrEmpty(ev.Comments) Then Exit Select
                        boatevent.label.text &= ": "
                        If String.IsNullOrEmpty(ev.Attribute) = False Then
                            boatevent.label.text &= ev.Attribute
                        End If
                        If String.IsNullOrEmpty(ev.Comments) = False Then
                            boatevent.label.text &= If(String.IsNullOrEmpty(ev.Attribute), "", ", ") & ev.Comments
                        End If

                    Case EventTypeEnum.RaceStartGun
                        ' The race number is looked up one step after the gun, inside the race it
                        ' opens; for a finish it is looked up one step before, inside the race
                        ' being finished.
                        boatevent.label.text = $"Start RC{boatevents.GetRaceNumAtTime(ev.DateTime.AddSeconds(ts))}"
                    Case EventTypeEnum.RaceFinish
                        boatevent.label.text = $"Finish RC{boatevents.GetRaceNumAtTime(ev.DateTime.AddSeconds(-ts))}"
                    Case EventTypeEnum.RaceMark
                        ' The race number is taken at the mark time, but the leg and dog-leg flag
                        ' one step earlier, i.e. for the leg that ends at this mark.
                        boatevent.label.text = $"Mark RC{boatevents.GetRaceNumAtTime(ev.DateTime)} Leg{boatevents.GetLegAtTime(ev.DateTime.AddSeconds(-ts))}{IIf(boatevents.IsDogLegAtTime(ev.DateTime.AddSeconds(-ts)), "(dog leg)", "")}"
                    Case Else
                        ' Attribute, then ", " and Comments; either one alone stands by itself,
                        ' and when both are empty the text is left unset.
                        If String.IsNullOrEmpty(ev.Attribute) = False Then boatevent.label.text = ev.Attribute
                        If String.IsNullOrEmpty(ev.Comments) = False Then
                            If String.IsNullOrEmpty(boatevent.label.text) = False Then boatevent.label.text &= ", "
                            boatevent.label.text &= ev.Comments
                        End If

                End Select
            End If

            ' Carried-in start states (before d) and states exactly at d are kept but hidden;
            ' every other point is drawn as a small cross.
            If ev.DateTime <= d AndAlso (ev.IsSailsUpEvent Or ev.IsManualEntryEvent) Then
                boatevent.hidden = True
            Else
                boatevent.pointstyle = New WRPointStyle With {.shape = "cross", .size = 5}
            End If

            boatlist.Add(boatevent)
        Next


        'Add the manual entry labels to the chart. To do this, the manual entry event needs to be converted, now is a pseudo event created just for manual entry labels.
        Dim manevent1 As clManualEntryValues = Nothing
        ' manevent1 holds the last manual-entry values that produced a non-empty change label.
        ' LabelChanges compares against it, starting from Nothing for the first entry.
        For Each ev In boatevents.Ev
            If ev.EventType <> EventTypeEnum.ManualEntry Then Continue For
            Dim manlabel = ev.ManualEntryVars.LabelChanges(manevent1)
            ' An entry with no changes is skipped and does not become the new baseline.
            If String.IsNullOrEmpty(manlabel) Then Continue For
            manevent1 = ev.ManualEntryVars

            'get the list of changes in this manual entry event
            Dim labels As String() = Split(manlabel, ";")
            Dim dcLabel As New Dictionary(Of String, String)
            ' Each piece is expected as "name: value". A piece without ": " throws on index (1),
            ' and a repeated name throws in Add; both are swallowed, so such pieces are dropped
            ' and the first value per name wins. Example: "A: 1;B: 2" gives names "A" and "B" with
            ' labels "1" and "2".
            For k = 0 To UBound(labels)
                Try
                    Dim name = Split(labels(k), ": ")(0)
                    Dim label = Split(labels(k), ": ")(1)
                    dcLabel.Add(name, label)
                Catch ex As Exception

                End Try
            Next

            If dcLabel.Count = 0 Then Continue For

            'At the time of the manual entry event, add a point for each manual changes and put the new value inside.
            For Each varname In dcLabel.Keys
                ' One point per changed variable, all at the event time, typed by the variable
                ' name rather than the event type.
                Dim boatevent As New BoatPerfEvents
                boatevent.timestamp = ev.DateTime.ToUnixEpoch
                boatevent.isstate = ev.IsSailsUpEvent Or ev.IsManualEntryEvent
                boatevent.colour = _calcColour(EventTypeEnum.ManualEntry.ToString).ToHtmlColour
                boatevent.type = varname
                boatevent.label = New WRPointLabel
                boatevent.label.text = dcLabel(varname)
                boatevent.label.colour = boatevent.colour
                If ev.DateTime <= d Then
                    boatevent.hidden = True
                Else
                    boatevent.pointstyle = New WRPointStyle With {.shape = "cross", .size = 5}
                End If
                boatlist.Add(boatevent)
            Next
        Next

        ' The two passes append out of order, so the merged list is sorted again.
        boatlist = (From lst In boatlist Order By lst.timestamp).ToList
        Return boatlist
    End Function
    ''' <summary>
    ''' Returns Tack/Jibe points for maneuvers rounded into d..i. Only one point is kept per rounded
    ''' time, and when dataperiod exceeds ts, points closer than dataperiod seconds to the last kept
    ''' one are dropped.
    ''' </summary>
    Private Function TackJibeHistories(d As Date, i As Date, ts As Integer, dataperiod As Integer) As List(Of BoatPerfEvents)
        If IsNothing(_StartLineLoc) OrElse _StartLineLoc.Count = 0 Then Return New List(Of BoatPerfEvents)
        If d > i Then Return New List(Of BoatPerfEvents)

        'Add the events to the BoatEvents
        Dim boatlist As New List(Of BoatPerfEvents)
        Dim bEv As BoatPerfEvents
        Dim prevTime = Date.MinValue
        Dim prevLabels As New List(Of Date)
        For Each maneuver In _StartLineLoc
            Dim t1 = RoundSeconds(maneuver.DateTime, ts)
            If t1 < d Then Continue For
            If t1 > i Then Exit For
            If prevLabels.Contains(t1) Then Continue For
            ' prevTime starts at Date.MinValue so the first maneuver always passes. Example: ts =
            ' 5, dataperiod = 30, maneuvers at 0, 10 and 40 s keep 0, drop 10 (10 < 30) and keep
            ' 40.
            If dataperiod <= ts OrElse DateDiff(DateInterval.Second, prevTime, t1) >= dataperiod Then

                bEv = New BoatPerfEvents
                bEv.timestamp = t1.ToUnixEpoch
                bEv.colour = _startLineColour(CStr(IIf(maneuver.isTack, "Tack", "Jibe"))).ToHtmlColour
                bEv.type = IIf(maneuver.isTack, "Tack", "Jibe").ToString
                bEv.label = New WRPointLabel
                bEv.label.text = IIf(maneuver.isTack, "Tack", "Jibe").ToString
                bEv.label.colour = _startLineColour(CStr(IIf(maneuver.isTack, "Tack", "Jibe"))).ToHtmlColour
                bEv.pointstyle = New WRPointStyle With {.shape = "cross", .size = 5}  'default events to be small points.

                boatlist.Add(bEv)
                prevLabels.Add(t1)
                prevTime = t1
            End If
        Next

        Return boatlist
    End Function
    ''' <summary>
    ''' Resamples one boat's data onto steps of ts seconds from dataStart to dataStop, producing
    ''' timestamps, gps positions and one value list per series, all of equal length. Any exception
    ''' sets errmsg and returns Nothing.
    ''' </summary>
    Private Function BoatData(d As OtherBoat, dataStart As DateTime, dataStop As DateTime, options As JsonChartUIOptions, ts As Integer, sessionStartTime As Date, ByRef errmsg As String) As WRBoatData
        Try

            Dim boatdata1 As New WRBoatData
            boatdata1.label = d.boatName
            boatdata1.hullcolour = d.boatProps.colour.ToHtmlColour
            boatdata1.headingvariable = "Course Over Ground"
            boatdata1.twdvariable = "True Wind Direction"
            boatdata1.hulllength_ft = d.boatProps.boatlength_ft
            boatdata1.hullwidth_ft = d.boatProps.boatwidth_ft
            boatdata1.ismonohull = d.boatProps.isMonoHull
            boatdata1.trackthickness = options.trackthickness
            ' When added, Session Time is the first series and is filled with elapsed seconds, not
            ' data values.
            If options.timestampsrelative = True Or options.displays_showtimer = True Then
                Dim perfData1 As New BoatPerfData
                perfData1.label = "Session Time"
                perfData1.type = "valueAxis"
                perfData1.units = "seconds"
                perfData1.decimals = 1
                perfData1.values = New List(Of Double)
                boatdata1.perfdata.Add(perfData1)
            End If


            Dim perfData As BoatPerfData
            For Each variable In options.variables
                ' Variables the boat lacks or that are not numeric are left out. The angle types
                ' set the axis type, which later selects the averaging.
                If d.dcPerfVar.ContainsKey(variable.name) Then
                    Select Case 1
                        Case Else
                            Dim perfvar = d.dcPerfVar(variable.name)
                            If perfvar.IsNumeric = False Then Continue For

                            perfData = New BoatPerfData
                            perfData.label = perfvar.Name
                            perfData.type = "valueAxis"
                            perfData.units = perfvar.Units
                            perfData.decimals = perfvar.Decimals
                            perfData.values = New List(Of Double)
                            If perfvar.VariableType = PerfVarTypeEnum.Angle180 Then perfData.type = "angle180Axis"
                            If perfvar.VariableType = PerfVarTypeEnum.Angle360 Then perfData.type = "angle360Axis"
                            boatdata1.perfdata.Add(perfData)

                    End Select
                End If
            Next
            ' The distance series is kept out of perfdata until after the loop, so the
            ' per-variable loop never processes it; its values are filled alongside each gps point
            ' instead.
            Dim perfdataStartLine As BoatPerfData = Nothing
            If Not IsNothing(_startLine) Then
                If _startLine.IsValid Then
                    perfdataStartLine = New BoatPerfData
                    perfdataStartLine.label = $"Dist to StartLine ({_startLine.units})"
                    perfdataStartLine.type = "valueAxis"
                    perfdataStartLine.units = _startLine.units
                    perfdataStartLine.decimals = IIf(_startLine.units = "ft", 0, 1)
                    perfdataStartLine.values = New List(Of Double)
                End If
            End If

            'get boat start pos
            Dim boatstart = d.Datapoints.GetClosestPointIndexBefore(dataStart.AddSeconds(-ts / 2))
            ' boatstart looks half a step before dataStart, so the first window, which opens at
            ' dataStart - ts/2, has its points in range.
            Dim boatstop = d.Datapoints.GetClosestPointIndexBefore(dataStop)

            'timestep through the race to get values for each variable at timestep
            Dim dtDataStart = dataStart
            Dim indx1 = boatstart

            Dim indx2 = boatstart

            Dim avgAngle180 As New clAverage(VariableTypeEnum.Angle180)
            Dim avgAngle360 As New clAverage(VariableTypeEnum.Angle360)

            ' Each step t covers [t - ts/2, t + ts/2). Example: ts = 10 and t = 12:00:00 cover
            ' 11:59:55 up to, but not including, 12:00:05.
            Do While dtDataStart <= dataStop
                'report progress
                If indx1 Mod 100 = 0 Then
                    ' Progress is a percentage of the index range from boatstart to boatstop.
                    reportProgress(100 * (indx1 - boatstart) / (boatstop - boatstart))
                End If

                'find the 1st point at start of the timestep
                Do While indx1 <= boatstop - 1 AndAlso d.Datapoints.DateTime(indx1) < dtDataStart.AddSeconds(-ts / 2)
                    indx1 += 1
                Loop

                'find the last point before the end of the timestep
                If d.Datapoints.DateTime(indx1) >= dtDataStart.AddSeconds(ts / 2) Then
                    'boat missing in this time range, move on to next timestep.
                    dtDataStart = dtDataStart.AddSeconds(ts)
                    ' A step with no points adds nothing to any list, so all series stay aligned
                    ' with timestamps.
                    Continue Do
                End If
                indx2 = indx1
                ' indx2 extends to the last point whose successor is still before the window end,
                ' giving the inclusive range indx1..indx2.
                Do While indx2 <= boatstop - 1 AndAlso d.Datapoints.DateTime(indx2 + 1) < dtDataStart.AddSeconds(ts / 2)
                    indx2 += 1
                Loop

                boatdata1.timestamps.Add(dtDataStart.ToUnixEpoch)
                ' The position is the point at the middle index of the window (integer division).
                ' For example, indices 10..14 give 12.
                boatdata1.gpslat.Add(d.Datapoints.gps((indx1 + indx2) \ 2).Lat)
                boatdata1.gpslon.Add(d.Datapoints.gps((indx1 + indx2) \ 2).Lon)

                If Not IsNothing(perfdataStartLine) Then
                    ' Distance from the position just added to the pin-to-pout line, in
                    ' _startLine.units.
                    Dim dist = HorizontalDistance(New LatLong.PointLatLon(boatdata1.gpslat(boatdata1.gpslat.Count - 1), boatdata1.gpslon(boatdata1.gpslon.Count - 1)), _startLine.pin, _startLine.pout, _startLine.units, boatdata1.hulllength_ft.Value)
                    perfdataStartLine.values.Add(dist)
                End If


                If boatdata1.perfdata.Count > 0 Then
                    For Each perfData In boatdata1.perfdata
                        Select Case perfData.label
                            Case "Session Time"
                                ' DateDiff counts whole seconds from sessionStartTime to the step
                                ' time.
                                perfData.values.Add(DateDiff(DateInterval.Second, sessionStartTime, dtDataStart))
                            Case Else
                                ' A single point is used as is, rounded to the series decimals, or
                                ' NaN when missing.
                                If indx1 = indx2 Then
                                    If d.Datapoints.IsNaN(indx1, perfData.label) Then
                                        perfData.values.Add(Double.NaN)
                                    Else
                                        perfData.values.Add(Math.Round(d.Datapoints.Value(indx1, perfData.label), perfData.decimals.Value))
                                    End If
                                Else
                                    ' Over several points, NaN values are skipped. Value axes take
                                    ' the arithmetic mean; angle axes are fed to clAverage and the
                                    ' result is wrapped into range by Angles.Angle180 or Angle360.
                                    ' If every point is NaN, the value is NaN.
                                    Dim avg As clAverage = IIf(perfData.type = "angle180Axis", avgAngle180, avgAngle360)
                                    avg.Reset()
                                    Dim sum As Double = 0
                                    Dim cnt As Integer = 0
                                    For j = indx1 To indx2
                                        If d.Datapoints.IsNaN(j, perfData.label) Then Continue For
                                        If perfData.type = "valueAxis" Then
                                            sum += d.Datapoints.Value(j, perfData.label)
                                            cnt += 1
                                        Else
                                            avg.AddValue(d.Datapoints.Value(j, perfData.label))
                                        End If
                                    Next
                                    Dim mean As Double = Double.NaN
                                    If cnt > 0 Then mean = Math.Round(sum / cnt, perfData.decimals.Value)
                                    If avg.NumPoints > 0 Then
                                        mean = avg.GetAverage
                                        If perfData.type = "angle180Axis" Then mean = Angles.Angle180(mean)
                                        If perfData.type = "angle360Axis" Then mean = Angles.Angle360(mean)
                                        mean = Math.Round(mean, perfData.decimals.Value)
                                    End If
                                    perfData.values.Add(mean)
                                End If
                        End Select
                    Next
                End If

                ' The next window search resumes from the last point used, so the data is scanned
                ' forward once overall.
                indx1 = indx2
                dtDataStart = dtDataStart.AddSeconds(ts)
            Loop

            If Not IsNothing(perfdataStartLine) Then boatdata1.perfdata.Add(perfdataStartLine)

            ' Resets the progress display once the boat is done.
            reportProgress(0)

            Return boatdata1
        Catch ex As Exception
            errmsg = ex.Message
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Converts interval text such as "30 seconds", "5 minutes" or "2 hours" into seconds; a bare
    ''' number counts as seconds, and empty text means 30.
    ''' </summary>
    Private Function itimeToTimeSpan(val As String) As Integer
        If String.IsNullOrEmpty(val) Then val = "30"
        Try
            Dim multiplyTimeInChart = 1
            If Not val.Contains("seconds") Then
                Select Case True
                    Case val.Contains("minutes")
                        multiplyTimeInChart = 60
                    Case val.Contains("hours")
                        multiplyTimeInChart = 3600
                End Select

            End If
            val = val.Replace("seconds", "")
            val = val.replace("hours", "")
            val = val.replace("minutes", "")
            ' Example: "5 minutes" sets the multiplier to 60, leaves "5 " after the replacements,
            ' and returns 5 * 60 = 300.
            Return CInt(val) * multiplyTimeInChart

        Catch ex As Exception
            ' Any text that does not parse yields 1 second.
            Return 1
        End Try
    End Function


End Class
