Imports System.IO
Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesUtil

''' <summary>
''' The boat-day events file as clData writes and reads it, and the rules of the event list.
''' </summary>
Public Class EventsFileTests
    Private Shared Function TempFile(name As String) As String
        Dim p = Path.Combine(Path.GetTempPath(), "CommonFilesPerfTests_" & name)
        If File.Exists(p) Then File.Delete(p)
        Return p
    End Function

    Private Shared Function Ev(t As Date, et As EventTypeEnum, attr As String, Optional comments As String = "") As clEvent
        Dim e As New clEvent With {.DateTime = t, .EventType = et}
        e.Attribute = attr
        e.Comments = comments
        Return e
    End Function

    ''' <summary>
    ''' Events given out of time order, two phases and the daily comments are saved and read back
    ''' equal, the events in time order.
    ''' </summary>
    <Fact>
    Public Sub EventsPhasesAndCommentsRoundTrip()
        Dim d As New clData(New clErrorHandling)
        d.BoatDay.BoatName = "Boat1"
        d.BoatDay.dtDate = #6/15/2024#
        d.BoatDay.DailyComments = New clDailyComments With {.DayGoals = "upwind modes", .WeatherComments = "wind & rain", .TechnicalProblems = "log <stuck>"}
        Dim evs = {Ev(#6/15/2024 11:00:00 AM#, EventTypeEnum.RaceStartGun, "1", "gun"),
                   Ev(#6/15/2024 10:00:00 AM#, EventTypeEnum.DayStart, ""),
                   Ev(#6/15/2024 10:05:00 AM#, EventTypeEnum.SailsUp, "M1:2R,J2,,"),
                   Ev(#6/15/2024 10:20:00 AM#, EventTypeEnum.ManualEntry, "TWS:12.5,"),
                   Ev(#6/15/2024 11:20:00 AM#, EventTypeEnum.RaceMark, "1", "top mark"),
                   Ev(#6/15/2024 12:00:00 PM#, EventTypeEnum.RaceFinish, "1"),
                   Ev(#6/15/2024 12:30:00 PM#, EventTypeEnum.TechnicalProblem, "log", "log stuck"),
                   Ev(#6/15/2024 5:00:00 PM#, EventTypeEnum.DayStop, "")}
        For Each e In evs
            d.Events.Add(e)
        Next
        Dim ph1 As New clPhase(#6/15/2024 10:10:00 AM#, #6/15/2024 10:12:00 AM#, Nothing) With {.Comments = "first", .SailingMode = SailingModeEnum.Upwind}
        Dim ph2 As New clPhase(#6/15/2024 11:05:00 AM#, #6/15/2024 11:06:30 AM#, Nothing) With {.Comments = "second", .SailingMode = SailingModeEnum.Downwind}
        ph2.SetPhaseType(PhaseTypeEnum.Racing)
        d.Phases.Add(ph2)
        d.Phases.Add(ph1)
        Dim p = TempFile("events.xml")
        Assert.True(d.SaveEventsFileXML(p))

        Dim r As New clData(New clErrorHandling)
        r.BoatDay.dtDate = #6/15/2024#
        Dim err As String = ""
        Dim read = r.ReadEventsFromXMLFile(p, Nothing, err)
        Assert.Equal("", err)
        Dim expected = evs.OrderBy(Function(x) x.DateTime).ToArray
        Assert.Equal(expected.Length, read.Length)
        For i = 0 To expected.Length - 1
            Assert.True(expected(i).isEqualTo(read(i)), expected(i).LabelWithAttr & " <> " & read(i).LabelWithAttr)
        Next
        Assert.Equal(2, read(1).SailsUp.MainsailReef)
        Assert.Equal(12.5, CDbl(read(2).ManualEntryVars("TWS")))

        Dim phs = r.ReadPhasesFromXMLFile(p, err)
        Assert.Equal("", err)
        Assert.Equal(2, phs.Length)
        Assert.Equal({ph1.StartTime, ph2.StartTime}, phs.Select(Function(x) x.StartTime).ToArray)
        Assert.Equal({ph1.StopTime, ph2.StopTime}, phs.Select(Function(x) x.StopTime).ToArray)
        Assert.Equal({"first", "second"}, phs.Select(Function(x) x.Comments).ToArray)
        Assert.Equal({SailingModeEnum.Upwind, SailingModeEnum.Downwind}, phs.Select(Function(x) x.SailingMode).ToArray)
        Assert.True(phs(1).HasPhaseType(PhaseTypeEnum.Racing))
        Assert.False(phs(0).HasPhaseType(PhaseTypeEnum.Racing))

        Dim dc = r.ReadDailyCommentsFromXMLFile(p, err)
        Assert.Equal("", err)
        Assert.Equal("upwind modes", dc.DayGoals)
        Assert.Equal("wind & rain", dc.WeatherComments)
        Assert.Equal("log <stuck>", dc.TechnicalProblems)

        ' A second save replaces the comments instead of adding a second copy.
        d.BoatDay.DailyComments.DayGoals = "downwind modes"
        Assert.True(d.SaveEventsFileXML(p))
        Assert.Equal("downwind modes", r.ReadDailyCommentsFromXMLFile(p, err).DayGoals)
    End Sub

    ''' <summary>
    ''' Race, leg and dog leg at a time follow the race events up to that time; sails and manual
    ''' entry values are those in force at the time.
    ''' </summary>
    <Fact>
    Public Sub LookupsFollowTheEventsUpToATime()
        Dim e As New clEvents
        e.Add({Ev(#6/15/2024 10:05:00 AM#, EventTypeEnum.SailsUp, "M1,J2,,"),
               Ev(#6/15/2024 10:20:00 AM#, EventTypeEnum.ManualEntry, "TWS:12,Crew:Bob,"),
               Ev(#6/15/2024 11:00:00 AM#, EventTypeEnum.RaceStartGun, "3"),
               Ev(#6/15/2024 11:20:00 AM#, EventTypeEnum.RaceMark, "1"),
               Ev(#6/15/2024 11:25:00 AM#, EventTypeEnum.RaceMark, "1D"),
               Ev(#6/15/2024 11:30:00 AM#, EventTypeEnum.ManualEntry, "TWS:14,"),
               Ev(#6/15/2024 11:40:00 AM#, EventTypeEnum.SailsUp, "M1,,J2,A2"),
               Ev(#6/15/2024 12:00:00 PM#, EventTypeEnum.RaceFinish, "3")})

        Assert.Equal(-1, e.GetRaceNumAtTime(#6/15/2024 10:59:00 AM#))
        Assert.Equal(3, e.GetRaceNumAtTime(#6/15/2024 11:10:00 AM#))
        Assert.Equal(1, e.GetLegAtTime(#6/15/2024 11:10:00 AM#))
        Assert.Equal(1, e.GetLegAtTime(#6/15/2024 11:21:00 AM#))
        Assert.True(e.IsDogLegAtTime(#6/15/2024 11:21:00 AM#))
        Assert.Equal(2, e.GetLegAtTime(#6/15/2024 11:26:00 AM#))
        Assert.False(e.IsDogLegAtTime(#6/15/2024 11:26:00 AM#))
        Assert.Equal(-1, e.GetRaceNumAtTime(#6/15/2024 12:01:00 PM#))

        ' A phase takes the same race and leg from the same events.
        Dim ph As New clPhase(#6/15/2024 11:22:00 AM#, #6/15/2024 11:23:00 AM#, Nothing)
        ph.UpdateRaceAndLegNum(e)
        Assert.Equal(e.GetRaceNumAtTime(ph.StartTime), ph.RaceNum)
        Assert.Equal(e.GetLegAtTime(ph.StartTime), ph.LegNum)

        Assert.True(e.GetSailsUpAtTime(#6/15/2024 10:00:00 AM#).IsEmpty)
        Assert.Equal("J2", e.GetSailsUpAtTime(#6/15/2024 11:00:00 AM#).Headsail)
        Assert.Equal("A2", e.GetSailsUpAtTime(#6/15/2024 11:50:00 AM#).Spinnaker)
        Assert.Equal({"M1", "J2", "A2"}, e.GetAllSailsUpNames())

        Assert.Null(e.GetManualEntryValuesAtDateTime(#6/15/2024 10:00:00 AM#))
        Dim mev = e.GetManualEntryValuesAtDateTime(#6/15/2024 11:35:00 AM#)
        Assert.Equal(14.0, CDbl(mev("TWS")))
        Assert.Equal("Bob", mev("Crew"))

        ' Without a DayStart or DayStop event the day has no start or stop time.
        Assert.Equal(Date.MinValue, e.GetDayStartTime())
        Assert.Equal(Date.MinValue, e.GetDayStopTime())
        e.Add(Ev(#6/15/2024 9:00:00 AM#, EventTypeEnum.DayStart, ""))
        e.Sort()
        Assert.Equal(#6/15/2024 9:00:00 AM#, e.Ev(0).DateTime)
        Assert.Equal(#6/15/2024 9:00:00 AM#, e.GetDayStartTime())
        e.RemoveEvent(#6/15/2024 9:00:00 AM#, EventTypeEnum.DayStart)
        Assert.False(e.HasDayStartEvent)
    End Sub

    ''' <summary>
    ''' Phases group by tack, then by sailing mode under each tack.
    ''' </summary>
    <Fact>
    Public Sub PhasesGroupByTackThenSailingMode()
        Dim phs As New clPhases(Nothing)
        Dim t0 = #6/15/2024 10:00:00 AM#
        Dim specs = {(TackEnum.Port, SailingModeEnum.Reaching), (TackEnum.Stbd, SailingModeEnum.Reaching), (TackEnum.Port, SailingModeEnum.Reaching),
                     (TackEnum.Port, SailingModeEnum.BroadReaching), (TackEnum.NotDefined, SailingModeEnum.Reaching)}
        For i = 0 To specs.Length - 1
            Dim ph As New clPhase(t0.AddMinutes(5 * i), t0.AddMinutes(5 * i + 2), Nothing)
            ph.PhaseTack = specs(i).Item1
            ph.SailingMode = specs(i).Item2
            phs.Add(ph)
        Next
        Dim err As String = ""
        Dim g = phs.GetGroupedPhases(PhasesGroupByEnum.Tack, PhasesGroupByEnum.SailingMode, PhasesGroupByEnum.None, err)
        Assert.Equal("", err)
        Assert.Equal(2, g("Port - Reaching").Length)
        Assert.Single(g("Port - BroadReaching"))
        Assert.Single(g("Stbd - Reaching"))
        Assert.Equal(4, g.Count)
        Assert.Equal(5, g.Values.Sum(Function(x) x.Length))

        ' No grouping gives every phase in one group.
        Dim all = phs.GetGroupedPhases(PhasesGroupByEnum.None, PhasesGroupByEnum.None, PhasesGroupByEnum.None, err)
        Assert.Single(all)
        Assert.Equal(5, all.Values.First.Length)
    End Sub

    ''' <summary>
    ''' A damaged events file gives no events and the loading message; a missing one the
    ''' file-not-found message.
    ''' </summary>
    <Fact>
    Public Sub MalformedEventsFileIsReported()
        Dim p = TempFile("bad.xml")
        File.WriteAllText(p, "<PerformanceData><Events><Ev Date=""15-Jun-24""")
        Dim d As New clData(New clErrorHandling)
        Dim err As String = ""
        Assert.Null(d.ReadEventsFromXMLFile(p, Nothing, err))
        Assert.StartsWith("Error loading the events file: ", err)
        Assert.Null(d.ReadEventsFromXMLFile(TempFile("none.xml"), Nothing, err))
        Assert.StartsWith("File not found: ", err)

        ' An event with a time that does not parse is left out and named in the message.
        File.WriteAllText(p, "<PerformanceData><Events><Ev Date=""15-Jun-24"" Time=""10:00:00.0"" Type=""DayStart"" Value="""" /><Ev Date=""15-Jun-24"" Time=""xx"" Type=""SailsUp"" Value=""M1"" /></Events></PerformanceData>")
        Dim evs = d.ReadEventsFromXMLFile(p, Nothing, err)
        Assert.Single(evs)
        Assert.StartsWith("Error reading an event: ", err)
    End Sub

    ''' <summary>
    ''' The daily comments keep their day through the events file, and merged sail lists written
    ''' with Windows line ends keep no stray carriage return.
    ''' </summary>
    <Fact>
    Public Sub DailyCommentsKeepTheirDayAndMergeSails()
        Dim d As New clData(New clErrorHandling)
        d.BoatDay.dtDate = #6/15/2024#
        d.BoatDay.DailyComments = New clDailyComments With {.dtDate = #6/15/2024#, .DayGoals = "modes"}
        Dim p = TempFile("comments.xml")
        Assert.True(d.SaveEventsFileXML(p))
        Dim err As String = ""
        Assert.Equal(#6/15/2024#, New clData(New clErrorHandling).ReadDailyCommentsFromXMLFile(p, err).dtDate)

        Dim merged = New clDailyComments With {.SailsUsed = "M1" & vbCrLf & vbTab & "J1"}.MergeWith(New clDailyComments With {.SailsUsed = "A2"})
        Assert.Equal("M1" & vbTab & "J1" & vbTab & "A2", merged.SailsUsed)
    End Sub

    ''' <summary>
    ''' A second tack/jibe save replaces the deleted list; a lone tack read at a 5 s rate gets its
    ''' timing rounded like several; a phase naming its boat is read; a save into a damaged file
    ''' reports the error.
    ''' </summary>
    <Fact>
    Public Sub TackJibesAndPhasesOfTheEventsFile()
        Dim d As New clData(New clErrorHandling)
        Dim p = TempFile("tj.xml")
        Dim err As String = ""
        Dim tj As New clTackJibe With {.DateTime = #6/15/2024 10:00:00 AM#, .IsTack = True, .TimeBeforeSeconds = 13, .TimeAfterSeconds = 20, .AvgTime = 2}
        Assert.True(d.SaveTackJibesToXMLFile(p, {tj}, {#6/15/2024 10:30:00 AM#}, err), err)
        Assert.True(d.SaveTackJibesToXMLFile(p, {tj}, {#6/15/2024 11:00:00 AM#}, err), err)
        Assert.Equal({#11:00:00 AM#.TimeOfDay}, d.ReadDeletedTackJibesFromXMLFile(p, 1, err).Select(Function(t) t.TimeOfDay))

        Dim read = d.ReadTackJibesFromXMLFile(p, Date.MinValue, Date.MinValue, Nothing, 5, err)
        Assert.Single(read)
        Assert.Equal({15, 20, 5}, {read(0).TimeBeforeSeconds, read(0).TimeAfterSeconds, read(0).AvgTime})

        d.BoatDay.dtDate = #6/15/2024#
        Assert.True(d.SavePhasesToXMLFile(p, {New clPhase(#6/15/2024 10:10:00 AM#, #6/15/2024 10:12:00 AM#, Nothing)}, err), err)
        Dim x = XDocument.Load(p)
        x.Root.Element("Phases").Element("Phase").Add(New XElement("boat", New XAttribute("value", "Boat1")))
        x.Save(p)
        Dim phs = d.ReadPhasesFromXMLFile(p, err)
        Assert.Equal("", err)
        Assert.Equal("Boat1", phs.Single.BoatName)

        File.WriteAllText(p, "<PerformanceData><Phases>")
        Assert.False(d.SavePhasesToXMLFile(p, Nothing, err))
        Assert.NotEqual("", err)
    End Sub

    ''' <summary>
    ''' The race checks: marks restart with each race, a race whose finish is missing is reported
    ''' once and the next race's finish is not a double finish, a mark out of order is reported;
    ''' a bottom mark rounding counts as a bottom mark rounding.
    ''' </summary>
    <Fact>
    Public Sub RaceChecksAndMarkRoundings()
        Dim d As New clData(New clErrorHandling)
        d.BoatDay.DayType = DayTypeEnum.Racing
        Dim t0 = #6/15/2024 10:00:00 AM#
        Dim check = Function(evs As (EventTypeEnum, String)())
                        d.Events = New clEvents
                        For i = 0 To evs.Length - 1
                            d.Events.Add(Ev(t0.AddMinutes(i), evs(i).Item1, evs(i).Item2))
                        Next
                        Return d.CheckRaceLegEvents()
                    End Function
        Assert.Equal("", check({(EventTypeEnum.RaceStartGun, "1"), (EventTypeEnum.RaceMark, "1"), (EventTypeEnum.RaceMark, "2"), (EventTypeEnum.RaceFinish, "1"),
                                (EventTypeEnum.RaceStartGun, "2"), (EventTypeEnum.RaceMark, "1"), (EventTypeEnum.RaceFinish, "2")}))
        Dim msg = check({(EventTypeEnum.RaceStartGun, "1"), (EventTypeEnum.RaceStartGun, "2"), (EventTypeEnum.RaceMark, "1"), (EventTypeEnum.RaceFinish, "2")})
        Assert.Contains("prior to previous race ending", msg)
        Assert.DoesNotContain("already been finished", msg)
        Assert.Contains("out of order", check({(EventTypeEnum.RaceStartGun, "1"), (EventTypeEnum.RaceMark, "2"), (EventTypeEnum.RaceMark, "1"), (EventTypeEnum.RaceFinish, "1")}))

        d.MarkRoundings = New clMarkRoundings
        d.MarkRoundings.Add(New clMarkRounding With {.DateTime = t0, .IsTopMark = False})
        Assert.True(d.HasMarkRoundings(False))
        Assert.False(d.HasMarkRoundings(True))
    End Sub

    ''' <summary>
    ''' A manual entry that adds a value to the one before is kept, a repeat dropped; a value picked
    ''' from a list replaces a number held under the same name. Sails missing before a mark rounding
    ''' stay flagged when sails are up after it, and updating twice gives the same message.
    ''' </summary>
    <Fact>
    Public Sub ManualEntriesAndMarkRoundingSailsFollowTheEvents()
        Dim e As New clEvents
        e.Add({Ev(#6/15/2024 10:20:00 AM#, EventTypeEnum.ManualEntry, "TWS:12,"),
               Ev(#6/15/2024 10:30:00 AM#, EventTypeEnum.ManualEntry, "TWS:12,Crew:Bob,"),
               Ev(#6/15/2024 10:40:00 AM#, EventTypeEnum.ManualEntry, "TWS:12,Crew:Bob,")})
        e.RemoveConsecutiveSameManEntry()
        Assert.Equal({#6/15/2024 10:20:00 AM#, #6/15/2024 10:30:00 AM#}, e.Ev.Select(Function(x) x.DateTime).ToArray)
        Dim mv As New clManualEntryValues
        mv("Sail") = "1"
        mv.ValueFromList("Sail") = "J2"
        Assert.Equal("J2", mv("Sail"))

        e.Add(Ev(#6/15/2024 11:00:10 AM#, EventTypeEnum.SailsUp, "M1,J2,,"))
        Dim mr As New clMarkRounding With {.DateTime = #6/15/2024 11:00:00 AM#, .AvgTime = 10, .ErrMsg = "x"}
        mr.TimeBeforeSeconds = 30
        mr.TimeAfterSeconds = 30
        Dim mrs As New clMarkRoundings With {.MR = {mr}}
        mrs.UpdateSails(e)
        mrs.UpdateSails(e)
        Assert.True(mr(MarkRoundingErrorEnum.NoSailsUp))
        Assert.Equal("No MS up before!  | x", mr.ErrMsg)
    End Sub

    ''' <summary>
    ''' Grouping levels given second and third keep both (tack, then sailing mode), and downwind
    ''' phases get a group of their own.
    ''' </summary>
    <Fact>
    Public Sub PhasesGroupByLaterLevelsAndDownwind()
        Dim phs As New clPhases(Nothing)
        Dim t0 = #6/15/2024 10:00:00 AM#
        Dim specs = {(TackEnum.Port, SailingModeEnum.Downwind), (TackEnum.Port, SailingModeEnum.Reaching), (TackEnum.Stbd, SailingModeEnum.Downwind)}
        For i = 0 To specs.Length - 1
            Dim ph As New clPhase(t0.AddMinutes(5 * i), t0.AddMinutes(5 * i + 2), Nothing)
            ph.PhaseTack = specs(i).Item1
            ph.SailingMode = specs(i).Item2
            phs.Add(ph)
        Next
        Dim err As String = ""
        Dim g = phs.GetGroupedPhases(PhasesGroupByEnum.None, PhasesGroupByEnum.Tack, PhasesGroupByEnum.SailingMode, err)
        Assert.Equal("", err)
        Assert.Equal({"Port - Reaching", "Port - Downwind", "Stbd - Downwind"}, g.Keys.ToArray)
    End Sub

    ''' <summary>
    ''' Averaging port phases only, weighted by duration: a starboard phase first in the list is
    ''' left out of the total time, the min and max and the mean deviation.
    ''' </summary>
    <Fact>
    Public Sub AveragePhaseOfOneTackIgnoresTheOtherTack()
        Dim pvs As New Dictionary(Of String, clPerfVariable)
        For Each n In {"TWS", "TWA", "BSP"}
            pvs.Add(n, New clPerfVariable With {.Name = n, .VariableType = PerfVarTypeEnum.Scalar, .Decimals = 2})
        Next
        Dim phs As New List(Of clPhase)
        Dim t0 = #6/15/2024 10:00:00 AM#
        For Each s In {(TackEnum.Stbd, 120, 8.0), (TackEnum.Port, 60, 6.0), (TackEnum.Port, 60, 10.0)}
            Dim ph As New clPhase(t0, t0.AddSeconds(s.Item2), pvs) With {.PhaseTack = s.Item1}
            t0 = t0.AddMinutes(5)
            ph.Average("TWS") = 12.0 : ph.Average("TWA") = 40.0 : ph.Average("BSP") = s.Item3
            ph.Min("BSP") = s.Item3 - 1 : ph.Max("BSP") = s.Item3 + 1 : ph.StdDev("BSP") = s.Item3 / 20
            phs.Add(ph)
        Next
        Dim err As String = ""
        Dim avg = New clPhases(pvs).GetAvgPhase(phs.ToArray, pvs, TackEnum.Port, {8.0, 12.0, 16.0}, {40.0, 90.0, 150.0}, Nothing, True, False, "", True, err)
        Assert.Equal("", err)
        Assert.Equal(2, avg.NumPhInAvg)
        Assert.Equal({8.0, 5.0, 11.0, 0.4}, {CDbl(avg.Average("BSP")), avg.Min("BSP"), avg.Max("BSP"), Math.Round(avg.StdDev("BSP"), 6)})
    End Sub

    ''' <summary>
    ''' A phase starting shortly before the gun of the next race, after an earlier race finished,
    ''' belongs to that next race (leg 0), as before the first race of the day.
    ''' </summary>
    <Fact>
    Public Sub PhaseBeforeTheNextGunAfterAFinishTakesTheNextRace()
        Dim e As New clEvents
        e.Add({Ev(#6/15/2024 10:00:00 AM#, EventTypeEnum.RaceStartGun, "1"),
               Ev(#6/15/2024 10:50:00 AM#, EventTypeEnum.RaceFinish, "1"),
               Ev(#6/15/2024 11:00:00 AM#, EventTypeEnum.RaceStartGun, "2")})
        Dim ph As New clPhase(#6/15/2024 10:57:00 AM#, #6/15/2024 10:59:00 AM#, Nothing)
        ph.UpdateRaceAndLegNum(e)
        Assert.Equal(2, ph.RaceNum)
        Assert.Equal(0, ph.LegNum)
    End Sub

    ''' <summary>
    ''' A mainsail alone is labelled by its name only, without a separator for the missing sails.
    ''' </summary>
    <Fact>
    Public Sub SailsLabelOfAMainsailAloneHasNoSeparator()
        Assert.Equal("M1", New clSailsUp With {.Mainsail = "M1"}.Label(True, True, False))
    End Sub

    ''' <summary>
    ''' In the upwind VMG bins, a table variable whose second predictor has no average in a group
    ''' stays without a value instead of being looked up at zero.
    ''' </summary>
    <Fact>
    Public Sub VmgBinTableVariableWithoutPredictorStaysEmpty()
        Dim t As New clPerfVarFromTable With {.TableType = clPerfVarFromTable.TableTypeEnum.Table2D, .PredictVarNames = {"TWS", "Heel"}, .PredictVarAbs = {False, False},
                                              .Table2D = {New Double() {1, 2}, New Double() {3, 4}}}
        t.PredictVarValues2D = {New Double() {8, 16}, New Double() {0, 30}}
        Dim err As String = ""
        Assert.True(t.InitializeInterpolation(err), err)
        Dim pvs As New Dictionary(Of String, clPerfVariable)
        For Each n In {"TWS", "TWA", "TWAbs", "BSP", "Heel"}
            pvs.Add(n, New clPerfVariable With {.Name = n, .VariableType = PerfVarTypeEnum.Scalar, .Decimals = 2})
        Next
        pvs.Add("HeelTarget", New clPerfVariable With {.Name = "HeelTarget", .VariableType = PerfVarTypeEnum.Scalar, .Decimals = 2, .CalculationType = CalculatedPerfVarType.FromTable, .PerfVarFromTable = t})
        Dim ph As New clPhase(#6/15/2024 10:00:00 AM#, #6/15/2024 10:02:00 AM#, pvs) With {.SailingMode = SailingModeEnum.Upwind, .PhaseTack = TackEnum.Port, .TWS_Bin = 12}
        ph.Average("TWS") = 12.0 : ph.Average("TWA") = 40.0 : ph.Average("TWAbs") = 40.0 : ph.Average("BSP") = 7.0 : ph.Average("Heel") = Double.NaN
        Dim res = New clCommonPerfFunctions(New clErrorHandling).GetGroupedAndBinnedVmgPhases({ph}, True, {8.0, 12.0, 16.0}, Nothing, PerfConstants.PerfCriteriaEnum.BSP, pvs,
                                                                                            False, "", False, False, False, 0, 1, 0, 0, False, Nothing, False, err)
        Assert.Equal(Double.NaN, CDbl(res(1)(0).Average("HeelTarget")))
    End Sub

    <Fact>
    Public Sub RaceCoursePolygonIsAClosedOuterRing()
        Dim c As New clKmlRaceCourse With {.dblLatBot = 50.1, .dblLonBot = -1.2, .dblLatTop = 50.2, .dblLonTop = -1.1}
        Dim ring = c.ToXml_PlaceMark().Element("MultiGeometry").Element("Polygon").Element("outerBoundaryIs").Element("LinearRing")
        Assert.Equal("-1.2,50.1,0 -1.1,50.1,0 -1.1,50.2,0 -1.2,50.2,0 -1.2,50.1,0", ring.Element("coordinates").Value.Trim())
    End Sub
End Class
