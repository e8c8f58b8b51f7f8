Imports CommonFilesPerf.PerformanceObjects

''' <summary>
''' clDataPoints is made of pieces that name its point store differently; they must all read and
''' write the same points.
''' </summary>
Public Class DataPointsTests
    ''' <summary>
    ''' One point per phase (FillFromPhases): the phase averages, race numbers and times are read
    ''' back through the other pieces' accessors, and a port phase gets a negative TWA.
    ''' </summary>
    <Fact>
    Public Sub PointsFilledFromPhasesReadBackThroughEveryPiece()
        Dim pvs As Dictionary(Of String, clPerfVariable) = Nothing
        Dim dp = ThreePoints(pvs)
        Assert.Equal(3, dp.NumDataPoints)
        Assert.Equal({#6/15/2024 10:00:00 AM#, #6/15/2024 10:10:00 AM#, #6/15/2024 10:20:00 AM#}, Enumerable.Range(0, 3).Select(Function(i) dp.DateTime(i)).ToArray)
        Assert.Equal({10.0, 11.0, 12.0}, Enumerable.Range(0, 3).Select(Function(i) CDbl(dp.Value(i, "TWS"))).ToArray)
        Assert.Equal({40.0, -41.0, 42.0}, Enumerable.Range(0, 3).Select(Function(i) CDbl(dp.Value(i, "TWA"))).ToArray)
        Assert.Equal({1, 2, 3}, Enumerable.Range(0, 3).Select(Function(i) dp.RaceNum(i)).ToArray)
        Assert.Equal(1, dp.GetClosestPointIndexBefore(#6/15/2024 10:15:00 AM#))
    End Sub

    ''' <summary>
    ''' No phases fill nothing, so the fill reports failure.
    ''' </summary>
    <Fact>
    Public Sub FillFromNoPhasesFails()
        Dim dp As New CommonFilesPerf.clDataPoints(New Dictionary(Of String, clPerfVariable), New CommonFilesUtil.clErrorHandling)
        Dim err As String = ""
        Assert.False(dp.FillFromPhases(Nothing, Nothing, Nothing, Nothing, False, False, err))
        Assert.Equal(0, dp.NumDataPoints)
    End Sub

    ''' <summary>
    ''' Without a handler passed in, the crossover run reports through the data points' own one:
    ''' a crossover variable whose group has no element is skipped and the run succeeds.
    ''' </summary>
    <Fact>
    Public Sub CrossoverRunWithoutHandlerSkipsAnUndefinedGroup()
        Dim pvs As Dictionary(Of String, clPerfVariable) = Nothing
        Dim dp = ThreePoints(pvs)
        Dim err As String = ""
        Dim xo As New Dictionary(Of String, clPerfVariable) From {{"XO", New clPerfVariable With {.Name = "XO", .CalculationType = CalculatedPerfVarType.Crossover, .CalculationFormula = "Group1"}}}
        Assert.True(dp.ComputeCrossoverVariables_NotThread(xo, New List(Of CommonFilesUtil.clCrossoverElement), err, Nothing), err)
    End Sub

    Private Shared Function ThreePoints(ByRef pvs As Dictionary(Of String, clPerfVariable)) As CommonFilesPerf.clDataPoints
        pvs = New Dictionary(Of String, clPerfVariable)
        For Each n In {"TWS", "TWA"}
            pvs.Add(n, New clPerfVariable With {.Name = n, .VariableType = PerfVarTypeEnum.Scalar, .Decimals = 1})
        Next
        Dim phs As New List(Of clPhase)
        For i = 0 To 2
            Dim ph As New clPhase(#6/15/2024 10:00:00 AM#.AddMinutes(10 * i), #6/15/2024 10:02:00 AM#.AddMinutes(10 * i), pvs)
            ph.Average("TWS") = 10 + i
            ph.Average("TWA") = 40 + i
            ph.RaceNum = i + 1
            ph.PhaseTack = If(i = 1, TackEnum.Port, TackEnum.Stbd)
            phs.Add(ph)
        Next
        Dim dp As New CommonFilesPerf.clDataPoints(pvs, New CommonFilesUtil.clErrorHandling)
        Dim err As String = ""
        Assert.True(dp.FillFromPhases(phs.ToArray, Nothing, Nothing, Nothing, False, False, err), err)
        Return dp
    End Function

    ''' <summary>
    ''' Each row of the raw data file has the header's columns, also when the boat configuration
    ''' asked for is missing.
    ''' </summary>
    <Fact>
    Public Sub RawDataFileRowsKeepTheHeaderColumns()
        Dim pvs As Dictionary(Of String, clPerfVariable) = Nothing
        Dim dp = ThreePoints(pvs)
        Dim d As New clData(New CommonFilesUtil.clErrorHandling) With {.dcPerfVars = pvs}
        Dim p = IO.Path.Combine(IO.Path.GetTempPath(), "CommonFilesPerfTests_raw.csv")
        Assert.True(d.SaveRawDataFile(p, dp, {"TWS", "TWA"}, False, False, False, True, Nothing, False, True, "HH:mm:ss"))
        Dim lines = IO.File.ReadAllLines(p)
        Assert.Equal(4, lines.Length)
        Assert.Equal("10:10:00,11,-41", lines(2))
        Assert.All(lines, Sub(l) Assert.Equal(3, l.Split(","c).Length))
    End Sub

    ''' <summary>
    ''' The sail stats count the time on port tack, where the true wind angle is negative.
    ''' </summary>
    <Fact>
    Public Sub SailStatsSplitPortAndStarboardByWindAngle()
        Dim pvs As Dictionary(Of String, clPerfVariable) = Nothing
        Dim d As New clData(New CommonFilesUtil.clErrorHandling) With {.DataPoints = ThreePoints(pvs), .dcPerfVars = pvs}
        d.BoatDay.DayStart = #6/15/2024 10:00:00 AM#
        d.BoatDay.DayStop = #6/15/2024 10:20:00 AM#
        Dim err As String = ""
        Dim st = d.ComputeSailingStats(False, 36000, New clEvents, Nothing, Nothing, err)
        Assert.Equal("", err)
        Assert.Equal(1 / 6, st.Single.FlightHoursPort, 6)
        Assert.Equal(1 / 6, st.Single.FlightHoursStbd, 6)
    End Sub

    ''' <summary>
    ''' A mark rounding after a straight leg: the rotation runs from the first point turning at
    ''' 1 deg/s or more before the rounding to the last one turning after it.
    ''' </summary>
    <Fact>
    Public Sub MarkRoundingRotationAfterAStraightLeg()
        Dim pvs As New Dictionary(Of String, clPerfVariable)
        For Each n In {"Heading", "TWA", "Rudder"}
            pvs.Add(n, New clPerfVariable With {.Name = n, .VariableType = PerfVarTypeEnum.Scalar, .Decimals = 2})
        Next
        Dim t0 = #6/15/2024 10:00:00 AM#
        Dim phs As New List(Of clPhase)
        For i = 0 To 29
            ' Straight at 0 deg, a turn of 10 deg/s from 10 s to 18 s, then straight at 80 deg.
            Dim ph As New clPhase(t0.AddSeconds(i), t0.AddSeconds(i + 1), pvs)
            ph.Average("Heading") = 10 * Math.Min(Math.Max(i - 10, 0), 8)
            ph.Average("TWA") = 45
            ph.Average("Rudder") = 0
            phs.Add(ph)
        Next
        Dim dp As New CommonFilesPerf.clDataPoints(pvs, New CommonFilesUtil.clErrorHandling)
        Dim err As String = ""
        Assert.True(dp.FillFromPhases(phs.ToArray, Nothing, Nothing, Nothing, False, False, err), err)
        Dim mr As New clMarkRounding With {.DateTime = t0.AddSeconds(14), .iBefore0 = 2, .iAfter1 = 27}
        Assert.Equal("", mr.Rotation_Calculations(dp))
        Assert.Equal({-5, 5}, {mr.TimeStartRotation, mr.TimeEndRotation})
    End Sub

    ''' <summary>
    ''' A manual entry logged before the updated range still holds in it until the next entry.
    ''' </summary>
    <Fact>
    Public Sub ManualEntryLoggedBeforeTheRangeHoldsInIt()
        Dim pvs As Dictionary(Of String, clPerfVariable) = Nothing
        Dim dp = ThreePoints(pvs)
        Dim man As New Dictionary(Of String, clPerfVariable) From {{"TWS", New clPerfVariable With {.Name = "TWS", .VariableType = PerfVarTypeEnum.Scalar, .CalculationType = CalculatedPerfVarType.ManualEntry, .DefaultValue = "0"}}}
        Dim evs As New clEvents
        evs.Add({New clEvent With {.DateTime = #6/15/2024 9:55:00 AM#, .EventType = EventTypeEnum.ManualEntry, .Attribute = "TWS:15,"},
                 New clEvent With {.DateTime = #6/15/2024 10:15:00 AM#, .EventType = EventTypeEnum.ManualEntry, .Attribute = "TWS:18,"}})
        dp.UpdateManualEntryValues(evs, #6/15/2024 10:05:00 AM#, #6/15/2024 10:20:00 AM#, man)
        Assert.Equal({10.0, 15.0, 18.0}, Enumerable.Range(0, 3).Select(Function(i) CDbl(dp.Value(i, "TWS"))).ToArray)
    End Sub

    ''' <summary>
    ''' A reversed time range, or one without points, clones to an empty set.
    ''' </summary>
    <Fact>
    Public Sub CloneOfNoPointsIsEmpty()
        Dim pvs As Dictionary(Of String, clPerfVariable) = Nothing
        Dim dp = ThreePoints(pvs)
        Assert.Equal(0, dp.Clone(#6/15/2024 10:20:00 AM#, #6/15/2024 10:00:00 AM#).NumDataPoints)
        Assert.Equal(0, dp.Clone(#6/15/2024 11:00:00 AM#, #6/15/2024 11:10:00 AM#, pvs).NumDataPoints)
    End Sub

    ''' <summary>
    ''' Below 90 degrees elevation the tracking correction comes from the elevation table and its
    ''' slope from the slope table: 45.3 deg elevation against a correction of 45.1 leaves 0.2.
    ''' </summary>
    <Fact>
    Public Sub TrackingCorrectionFromElevationTableAndSlopeFromSlopeTable()
        Dim pvs As New Dictionary(Of String, clPerfVariable)
        For Each n In {"ElevAngl", "Azimuth", "MeasAddAtt", "AcTrkCorr", "AcTrkUncert", "AcTrkCorrSlope", "AcTrkSlUncer", "MeasEdgeclRad", "MeasEdgeclRdUn",
                       "CorrEdgeclRad", "AcTrkEdgeRef", "CorrEdgeclRdUn", "BackCorr", "BackCorrUn", "UncorrFrBackRad", "UncorrFrBackUn", "CorrFrBackRad", "CorrFrBackUn"}
            pvs.Add(n, New clPerfVariable With {.Name = n, .VariableType = PerfVarTypeEnum.Scalar, .Decimals = 2, .CalculationType = If(n = "UncorrFrBackRad", CalculatedPerfVarType.ReadInLog, CalculatedPerfVarType.Formula)})
        Next
        Dim dp As New CommonFilesPerf.clDataPoints(pvs, New CommonFilesUtil.clErrorHandling)
        dp.InitializeDatapoints(1)
        dp.InitializeDatapoint(0, #6/15/2024 10:00:00 AM#)
        dp.Value(0, "ElevAngl") = 45.3
        dp.Value(0, "Azimuth") = 10.0
        dp.Value(0, "MeasAddAtt") = 2.5
        dp.Value(0, "UncorrFrBackRad") = 2.0
        Dim elev As New CommonFilesUtil.JalneRel.clInterpLine(CommonFilesUtil.JalneRel.InterpolationTypeEnum.Linear)
        elev.XYData({0.0, 360.0}, {45.1, 45.1})
        Dim slope As New CommonFilesUtil.JalneRel.clInterpLine(CommonFilesUtil.JalneRel.InterpolationTypeEnum.Linear)
        slope.XYData({0.0, 360.0}, {2.0, 2.0})
        Dim calc = GetType(CommonFilesPerf.clDataPoints).GetMethod("CalcCorrectedRatios", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Assert.Equal(0, calc.Invoke(dp, {Nothing, elev, slope, elev, slope, 0.0, 0.0}))
        Assert.Equal({45.1, 0.2, 2.0, 125.0}, {"AcTrkCorr", "AcTrkUncert", "AcTrkCorrSlope", "MeasEdgeclRad"}.Select(Function(n) CDbl(dp.Value(0, n))).ToArray)
    End Sub
    ''' <summary>
    ''' The sails hoisted before the last point are still up at it.
    ''' </summary>
    <Fact>
    Public Sub SailsUpHoldToTheLastPoint()
        Dim pvs As Dictionary(Of String, clPerfVariable) = Nothing
        Dim dp = ThreePoints(pvs)
        Dim evs As New clEvents
        evs.Add(New clEvent With {.DateTime = #6/15/2024 10:05:00 AM#, .EventType = EventTypeEnum.SailsUp, .Attribute = "M1,J2,,"})
        dp.UpdateSails(evs, #6/15/2024 10:00:00 AM#, #6/15/2024 10:20:00 AM#)
        Assert.Equal({"", "J2", "J2"}, Enumerable.Range(0, 3).Select(Function(i) dp.SailsUp(i).Headsail).ToArray)
    End Sub
    ''' <summary>
    ''' Separate latitude and longitude fields in signed decimal degrees, without hemisphere
    ''' letters: a southern and western position keeps its signs.
    ''' </summary>
    <Fact>
    Public Sub SignedDecimalLatLonFieldsKeepTheirSigns()
        Dim dp As New CommonFilesPerf.clDataPoints(New Dictionary(Of String, clPerfVariable), New CommonFilesUtil.clErrorHandling)
        Dim err As String = ""
        Dim gps = dp.GetGPSFromArray({"10:00:00", "-33.5", "-70.25"}, False, False, Nothing, New clPerfVariable With {.PositionInLog = 1}, New clPerfVariable With {.PositionInLog = 2}, err)
        Assert.Equal("", err)
        Assert.Equal({-33.5, -70.25}, {gps.Lat, gps.Lon})
    End Sub
    ''' <summary>
    ''' The reference bearing of the over-ground minus the through-water velocity (speeds and
    ''' bearings as s15667/s70744 and s15707/s77660) lies opposite that difference, as in the
    ''' neighbouring quadrants: 6 kn over ground and 5 kn through the water, both at 0 deg, give 180;
    ''' 1 kn over ground at 90 deg with no speed through the water gives 270.
    ''' </summary>
    <Theory>
    <InlineData(6.0, 0.0, 5.0, 0.0, 180.0)>
    <InlineData(1.0, 90.0, 0.0, 0.0, 270.0)>
    Public Sub BearingRefLiesOppositeTheDifferenceVector(sog As Double, cog As Double, stw As Double, hdg As Double, expected As Double)
        Dim pvs As New Dictionary(Of String, clPerfVariable)
        For Each n In {"s15707", "s77660", "s15667", "s70744", "s78695", "s80274"}
            pvs.Add(n, New clPerfVariable With {.Name = n, .VariableType = PerfVarTypeEnum.Scalar, .Decimals = 1})
        Next
        Dim dp As New CommonFilesPerf.clDataPoints(pvs, New CommonFilesUtil.clErrorHandling)
        dp.InitializeDatapoints(1)
        dp.InitializeDatapoint(0, #6/15/2024 10:00:00 AM#)
        dp.Value(0, "s15667") = sog : dp.Value(0, "s70744") = cog : dp.Value(0, "s15707") = stw : dp.Value(0, "s77660") = hdg
        Dim calc = GetType(CommonFilesPerf.clDataPoints).GetMethod("CalcBearingRefVariables", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Assert.Equal(0, calc.Invoke(dp, {True, False}))
        Assert.Equal(expected, CDbl(dp.Value(0, "s78695")))
    End Sub

    ''' <summary>
    ''' Points appended to an empty set are found by their time.
    ''' </summary>
    <Fact>
    Public Sub PointsAppendedToAnEmptySetAreFoundByTime()
        Dim pvs As Dictionary(Of String, clPerfVariable) = Nothing
        Dim src = ThreePoints(pvs)
        Dim dp As New CommonFilesPerf.clDataPoints(pvs, New CommonFilesUtil.clErrorHandling)
        Dim err As String = ""
        Assert.True(dp.AppendNewDatapoints(src, err), err)
        Assert.Equal(1, dp.GetPtIndexFromDateTime(#6/15/2024 10:10:00 AM#))
    End Sub

    ''' <summary>
    ''' Appended points take their own positions and values, and leave the source's as they were.
    ''' </summary>
    <Fact>
    Public Sub AppendedPointsHaveTheirOwnPositionAndValues()
        Dim pvs As Dictionary(Of String, clPerfVariable) = Nothing
        Dim src = ThreePoints(pvs)
        Dim dp As New CommonFilesPerf.clDataPoints(pvs, New CommonFilesUtil.clErrorHandling)
        dp.InitializeDatapoints(1)
        dp.InitializeDatapoint(0, #6/15/2024 9:00:00 AM#)
        Dim err As String = ""
        Assert.True(dp.AppendNewDatapoints(src, err), err)
        dp.Value(1, "TWS") = 20.0
        Assert.Equal({1, 2, 3}, Enumerable.Range(1, 3).Select(Function(i) dp.Index(i)).ToArray)
        Assert.Equal({0, 10.0}, {src.Index(0), CDbl(src.Value(0, "TWS"))})
    End Sub
End Class
