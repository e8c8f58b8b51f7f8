Imports System.IO
Imports OfficeOpenXml
Imports CommonFilesPerf
Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesUtil

''' <summary>
''' clExcelPerfReport's reports on a small data set built through 003's own classes, the workbook
''' read back with EPPlus: each label stands over its value.
''' </summary>
Public Class ExcelReportCellsTests
    ''' <summary>
    ''' The error-checking report lists the sail sets of each TWS/TWA bin in a grid under its title,
    ''' and gives each manual-entry variable a sheet with its phase values in the same grid.
    ''' </summary>
    <Fact>
    Public Sub ErrorCheckingReportHasSailGridAndManualVariableSheet()
        ' Waves is a one-decimal scalar with manual-entry calculation, and the summary ties that
        ' type to its own sheet. The same instance goes into the phase dictionary and into the
        ' hashtable handed to the report.
        Dim waves As New clPerfVariable With {.Name = "Waves", .VariableType = PerfVarTypeEnum.Scalar, .CalculationType = CalculatedPerfVarType.ManualEntry, .Decimals = 1}
        Dim pvs As New Dictionary(Of String, clPerfVariable) From {{"Waves", waves}}
        Dim phs As New clPhases(pvs)
        ' Each tuple is (TWS bin, TWA bin, headsail, Waves average). The two phases sit in
        ' diagonal bins (10, 40) and (14, 150), so the assertions check only B5 and C6 and leave
        ' the other two grid cells alone.
        For Each p In {(10.0, 40.0, "J1", 0.5), (14.0, 150.0, "A2", 1.5)}
            Dim ph As New clPhase(#6/15/2024 10:00:00 AM#, #6/15/2024 10:02:00 AM#, pvs) With {.TWS_Bin = p.Item1, .TWA_Bin = p.Item2}
            ph.SailsUp.Mainsail = "M1"
            ph.SailsUp.Headsail = p.Item3
            ' Averages 0.5 and 1.5 fit the one decimal of Waves, so they read back as the strings
            ' "0.5" and "1.5" in the Waves grid.
            ph.Average("Waves") = p.Item4
            phs.Add(ph)
        Next
        Dim err As String = ""
        ' The bin arrays match the phase bins exactly, so each phase has a row and a column to
        ' land in. An empty return means failure, and err then holds the reason used as the
        ' assertion message.
        Dim file = New clExcelPerfReport(Nothing).CreateErrorCheckingReport(phs, {10.0, 14.0}, {40.0, 150.0}, New Hashtable From {{"Waves", waves}}, Nothing, True, True, True, err)
        Assert.True(file <> "", err)
        Try
            Using pkg As New ExcelPackage(New FileInfo(file))
                Dim ws = pkg.Workbook.Worksheets("Phases")
                Assert.Equal("Number of Records in Different Sail Sets for development purposes", ws.Cells("A3").Value)
                ' The grid header is row 4: "TWA" in A4 with the TWA bins across B4:C4, and the
                ' TWS bins down A5:A6. Phase (10, 40) gives B5 and phase (14, 150) gives C6; each
                ' holds the headsail name, not the mainsail.
                Assert.Equal({"TWA", "40", "150", "10", "J1", "14", "A2"}, {"A4", "B4", "C4", "A5", "B5", "A6", "C6"}.Select(Function(a) CStr(ws.Cells(a).Value)).ToArray)
                ws = pkg.Workbook.Worksheets("Waves")
                ' On the variable sheet the same grid starts one row higher, with the phase
                ' averages in place of the sail names.
                Assert.Equal({"TWA", "40", "150", "10", "0.5", "14", "1.5"}, {"A3", "B3", "C3", "A4", "B4", "A5", "C5"}.Select(Function(a) CStr(ws.Cells(a).Value)).ToArray)
            End Using
        Finally
            ' The Try opens only after the path is known to be non-empty, so this delete always
            ' has a real path even when an assertion inside fails.
            IO.File.Delete(file)
        End Try
    End Sub

    ''' <summary>
    ''' The day-report piece writes the breakdown labels in italics and goes on to the duration,
    ''' the GPS time and the distance in metres.
    ''' </summary>
    <Fact>
    Public Sub DayReportWritesBreakdownDurationAndDistance()
        Dim d As New clData(New clErrorHandling)
        d.BoatDay.BoatName = "Boat1"
        d.BoatDay.dtDate = #6/15/2024#
        Dim gq As New clPerfVariable With {.Name = "GPS_Quality_Indicator", .VariableType = PerfVarTypeEnum.Scalar}
        ' The only variable defined is GPS_Quality_Indicator, so the data points carry that column
        ' plus their built-in GPS fields.
        d.DataPoints = New clDataPoints(New Dictionary(Of String, clPerfVariable) From {{gq.Name, gq}}, New clErrorHandling)
        d.DataPoints.InitializeDatapoints(3)
        For i = 0 To 2
            ' The points fall 30 minutes apart, at 10:00, 10:30 and 11:00, all inside the 10:00 to
            ' 12:00 window passed to the day report.
            d.DataPoints.InitializeDatapoint(i, #6/15/2024 10:00:00 AM#.AddMinutes(30 * i))
            d.DataPoints.Value(i, gq.Name) = 95
            ' Latitude steps by 1/60 degree per point, two steps in all, which is two arcminutes
            ' or 2 × 1852 = 3704 m; the range check on the distance rests on this.
            d.DataPoints.GPS_N(i) = 45 + i / 60    ' one minute of latitude, about a nautical mile
            ' Longitude is held fixed, so the whole distance runs north-south along the meridian.
            d.DataPoints.GPS_E(i) = -1
        Next
        Using pkg As New ExcelPackage()
            Dim ws = pkg.Workbook.Worksheets.Add("Day")
            Assert.True(New clExcelPerfReport(Nothing).PerfReport_DayReport(d, #6/15/2024 10:00:00 AM#, #6/15/2024 12:00:00 PM#, ws))
            ' Only the first 40 rows of column A are searched for the section title, and every
            ' later check is an offset from the row found.
            Dim row = Enumerable.Range(1, 40).First(Function(r) CStr(ws.Cells(r, 1).Value) = "Breakdown Times")
            Assert.Equal("TWD (degb)", ws.Cells(row + 3, 2).Value)
            Assert.True(ws.Cells(row + 3, 2).Style.Font.Italic)
            Assert.Equal({"Recorded Duration", "GPS Available", "Total Distance"}, {4, 5, 6}.Select(Function(k) CStr(ws.Cells(row + k, 1).Value)).ToArray)
            Assert.Equal(0.5, CDbl(ws.Cells(row + 5, 3).Value))
            ' The distance cell is text with a " m" suffix. The suffix is stripped and the number
            ' parsed with CDbl under the current culture, then checked against the 3704 m worked
            ' out above.
            Dim metres = CDbl(CStr(ws.Cells(row + 6, 2).Value).Replace(" m", ""))
            Assert.InRange(metres, 3700, 3710)
        End Using
    End Sub

    ''' <summary>
    ''' The tack/jibe report titles the sheet with the boat and the day, writes one row per valid
    ''' tack under its headers and centres the used columns.
    ''' </summary>
    <Fact>
    Public Sub TackJibeReportWritesTackUnderHeaders()
        Dim tjs As New clTackJibes
        ' One valid tack with 20 s of data before it and 30 s after; these two numbers reappear as
        ' "20" and "30" under Time.
        Dim tj As New clTackJibe With {.DateTime = #6/15/2024 10:30:00 AM#, .IsTack = True, .IsValidCalib = True, .TimeBeforeSeconds = 20, .TimeAfterSeconds = 30}
        tj.SailsUp.Headsail = "J1"
        ' Each tack and jibe in these tests gets an empty variable dictionary before any value is
        ' set on it.
        tj.dcPerfVars = New Dictionary(Of String, clPerfVariable)
        tj.ValueBefore("BSP") = 7.2
        tj.ValueAfter("BSP") = 6.1
        tjs.Add(tj)
        Dim err As String = ""
        ' The sheet title joins the boat name and the day, formatted month/day/year, as the A1
        ' check expects.
        Dim file = New clExcelPerfReport(Nothing).CreateTackJibesReport(New clBoatDay With {.BoatName = "Boat1", .dtDate = #6/15/2024#}, tjs, modUtilities.DistanceUnitsEnum.m, err)
        Assert.True(file <> "", err)
        Try
            Using pkg As New ExcelPackage(New FileInfo(file))
                Dim ws = pkg.Workbook.Worksheets("Tacks-Jibes")
                Assert.Equal("Boat1 on 06/15/2024", ws.Cells("A1").Value)
                ' The layout is three rows deep: section titles in row 3 (Tacks in A, Time in L,
                ' BSPs in O), sub-headers in row 4, and the first manoeuvre in row 5. The headsail
                ' is in B5, the times in L5:M5, and BSP before and after in O5:P5.
                Assert.Equal({"Tacks", "From Tack", "J1", "Time", "Before", "20", "After", "30", "BSPs", "7.2", "6.1"},
                             {"A3", "B4", "B5", "L3", "L4", "L5", "M4", "M5", "O3", "O5", "P5"}.Select(Function(a) CStr(ws.Cells(a).Value)).ToArray)
                Assert.Equal(Style.ExcelHorizontalAlignment.Center, ws.Cells("O5").Style.HorizontalAlignment)
            End Using
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

    ''' <summary>
    ''' The VMG-target report writes the TWS header, then each target row over its recorded row:
    ''' TWA, BSP and VMG (target BSP times the cosine of target TWA).
    ''' </summary>
    <Fact>
    Public Sub VmgTargetReportLabelsStandOverValues()
        Dim tws = {6.0, 10.0}
        ' Both targets interpolate linearly over TWS 6 and 10: TWA goes from 45 to 42 and BSP from
        ' 6 to 7.
        Dim twaTarget As New JalneRel.clInterpLine(JalneRel.InterpolationTypeEnum.Linear)
        twaTarget.XYData(tws, {45.0, 42.0})
        Dim bspTarget As New JalneRel.clInterpLine(JalneRel.InterpolationTypeEnum.Linear)
        bspTarget.XYData(tws, {6.0, 7.0})
        Dim err As String = ""
        ' The recorded arrays per TWS are TWA {44, 43}, BSP {5.9, 7.1} and VMG {4.2, 5.2}; the
        ' assertions read only the first TWS column.
        Dim file = New clExcelPerfReport(Nothing).CreateVmgTargetExcelReport(True, bspTarget, twaTarget, tws, {44.0, 43.0}, {5.9, 7.1}, {4.2, 5.2}, 0, 1, 2, True, {"a", "b"}, 1, err)
        Assert.True(file <> "", err)
        Try
            Using pkg As New ExcelPackage(New FileInfo(file))
                Dim ws = pkg.Workbook.Worksheets(1)
                ' Rows 2 to 8 each become "label=value" from columns A and B, so both the labels
                ' and their order are checked in one comparison.
                Dim rows = Enumerable.Range(2, 7).Select(Function(r) ws.Cells(r, 1).Value & "=" & ws.Cells(r, 2).Value).ToArray
                ' Target VMG at TWS 6 is 6 × cos 45° = 6 × 0.7071 = 4.2426, shown as 4.24. The
                ' recorded values are copied as given.
                Assert.Equal({"TWS=6", "Target TWA=45", "TWA=44", "Target BSP=6", "BSP=5.9", "Target VMG=4.24", "VMG=4.2"}, rows)
            End Using
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

    ''' <summary>
    ''' The tack/jibe report's angle range is the turn through the true wind: |TWA before| +
    ''' |TWA after| for a tack, 360 less both for a jibe.
    ''' </summary>
    <Fact>
    Public Sub TackJibeReportTakesAngleRangeFromTwa()
        Dim tjs As New clTackJibes
        ' Each tuple is (IsTack, TWA before, TWA after). The tack gives |−42| + |44| = 86; the
        ' jibe gives 360 − (150 + 160) = 50.
        For Each m In {(True, -42.0, 44.0), (False, 150.0, -160.0)}
            Dim tj As New clTackJibe With {.DateTime = #6/15/2024 10:30:00 AM#, .IsTack = m.Item1, .IsValidCalib = True}
            tj.dcPerfVars = New Dictionary(Of String, clPerfVariable)
            tj.ValueBefore("TWA") = m.Item2
            tj.ValueAfter("TWA") = m.Item3
            tj.ValueBefore("AWS") = 15
            tj.ValueAfter("AWS") = 14
            tjs.Add(tj)
        Next
        Dim err As String = ""
        Dim file = New clExcelPerfReport(Nothing).CreateTackJibesReport(New clBoatDay With {.BoatName = "Boat1"}, tjs, modUtilities.DistanceUnitsEnum.m, err)
        Assert.True(file <> "", err)
        Try
            Using pkg As New ExcelPackage(New FileInfo(file))
                Dim ws = pkg.Workbook.Worksheets("Tacks-Jibes")
                ' The scan covers rows 1 to 20 and columns 1 to 80, row by row, for any header
                ' matching "* Angle Range" under VB's Like. Each match gives the number two rows
                ' below it, so the expected order follows the scan order.
                Dim ranges = Enumerable.Range(1, 20).SelectMany(Function(r) Enumerable.Range(1, 80).Where(Function(c) CStr(ws.Cells(r, c).Value) Like "* Angle Range").Select(Function(c) CDbl(ws.Cells(r + 2, c).Value))).ToArray
                Assert.Equal({86.0, 50.0}, ranges)
            End Using
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

    ''' <summary>
    ''' The tack/jibe report's rotation section writes the rotation's timespan and the TWA at its end
    ''' under their headers.
    ''' </summary>
    <Fact>
    Public Sub TackJibeReportWritesRotationTimespanAndEndTwa()
        Dim tjs As New clTackJibes
        ' The rotation runs from −3 s to 4 s around the manoeuvre, so its timespan is 4 − (−3) =
        ' 7, and the TWA at its end is 38.
        Dim tj As New clTackJibe With {.DateTime = #6/15/2024 10:30:00 AM#, .IsTack = True, .IsValidCalib = True, .TimeStartRotation = -3, .TimeEndRotation = 4, .TWAEndOfRotation = 38}
        tj.dcPerfVars = New Dictionary(Of String, clPerfVariable)
        tjs.Add(tj)
        Dim err As String = ""
        Dim file = New clExcelPerfReport(Nothing).CreateTackJibesReport(New clBoatDay With {.BoatName = "Boat1"}, tjs, modUtilities.DistanceUnitsEnum.m, err)
        Assert.True(file <> "", err)
        Try
            Using pkg As New ExcelPackage(New FileInfo(file))
                Dim ws = pkg.Workbook.Worksheets("Tacks-Jibes")
                ' "Rotation" is looked up in row 3. Its Timespan and TWA end columns sit two and
                ' three columns to the right of it, with sub-headers in row 4 and values in row 5.
                Dim c = Enumerable.Range(1, 80).First(Function(x) CStr(ws.Cells(3, x).Value) = "Rotation")
                ' SelectMany walks row 4 and then row 5, two cells each, so the headers come first
                ' in the expected array and the values after.
                Assert.Equal({"Timespan", "TWA end", "7", "38"}, {"4", "5"}.SelectMany(Function(r) {2, 3}.Select(Function(k) CStr(ws.Cells(CInt(r), c + k).Value))).ToArray)
            End Using
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

    ''' <summary>
    ''' The tack/jibe report's Time column gives each manoeuvre its own time of day.
    ''' </summary>
    <Fact>
    Public Sub TackJibeReportWritesEachManoeuvresTimeOfDay()
        Dim tjs As New clTackJibes
        For Each t In {#6/15/2024 10:30:00 AM#, #6/15/2024 2:45:00 PM#}
            ' The two tacks differ only in time of day, so any mix-up of rows or a shared time
            ' would show up in A5 and A6.
            tjs.Add(New clTackJibe With {.DateTime = t, .IsTack = True, .IsValidCalib = True, .dcPerfVars = New Dictionary(Of String, clPerfVariable)})
        Next
        Dim err As String = ""
        Dim file = New clExcelPerfReport(Nothing).CreateTackJibesReport(New clBoatDay With {.BoatName = "Boat1"}, tjs, modUtilities.DistanceUnitsEnum.m, err)
        Assert.True(file <> "", err)
        Try
            Using pkg As New ExcelPackage(New FileInfo(file))
                Dim ws = pkg.Workbook.Worksheets("Tacks-Jibes")
                ' The cells hold OLE Automation date numbers; FromOADate turns them back into
                ' DateTime values for an exact comparison.
                Assert.Equal({#6/15/2024 10:30:00 AM#, #6/15/2024 2:45:00 PM#}, {"A5", "A6"}.Select(Function(a) DateTime.FromOADate(CDbl(ws.Cells(a).Value))).ToArray)
            End Using
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

    ''' <summary>
    ''' The per-sail report puts each sail of a bin on its own line of the bin's cell, the sail with the
    ''' most time first.
    ''' </summary>
    <Fact>
    Public Sub PerSailReportPutsEachSailOfABinOnItsOwnLine()
        ' The same 1×1 arrays serve all three statistics. J2's 1.25 beats J1's 0.5, so J2 must
        ' come first even though the sail list names J1 first.
        Dim stats As New Dictionary(Of String, Double(,)) From {{"J1", {{0.5}}}, {"J2", {{1.25}}}}
        Dim colours As New Dictionary(Of String, Color) From {{"J1", Color.Red}, {"J2", Color.Blue}}
        Dim err As String = ""
        Dim file = New clExcelPerfReport(Nothing).CreateTWSTWA_PerSail_Report({"J1", "J2"}, colours, stats, stats, stats, {10.0}, {40.0}, False, "Sails", "hours", True, True, True, err)
        Assert.True(file <> "", err)
        Try
            Using pkg As New ExcelPackage(New FileInfo(file))
                Dim ws = pkg.Workbook.Worksheets("Bin Reports")
                ' The whole used range is searched for one cell holding "name value" per sail,
                ' with the sails joined by a bare LF.
                Assert.Contains("J2 1.25" & vbLf & "J1 0.5", ws.Cells(ws.Dimension.Address).Select(Function(c) CStr(c.Value)))
            End Using
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

    ''' <summary>
    ''' The data-stats report with no charting data returns no path and tells the caller why.
    ''' </summary>
    <Fact>
    Public Sub DataStatsReportWithoutDataGivesItsError()
        Dim err As String = ""
        ' Passing Nothing for the data must give back an empty path and a non-empty err, with no
        ' exception thrown.
        Assert.Equal("", New clExcelPerfReport(Nothing).CreateDataStatsReport(Nothing, err))
        Assert.NotEqual("", err)
    End Sub

    ''' <summary>
    ''' The sail usage report writes a sail's last hoist in 24-hour time.
    ''' </summary>
    <Fact>
    Public Sub SailStatsReportWritesAfternoonHoistIn24HourTime()
        Dim jibs As New clSailType With {.Name = "Jibs", .Group = SailGroupEnum.Headsail}
        Dim sails As New clSailList
        sails.AddSail(New clSail With {.SailName = "J1", .SailType = jibs})
        ' The hoist spans 12:30 to 14:30. The last-hoist cell must show the end time on the
        ' 24-hour clock in year-month-day order.
        Dim stats As New clSailStats With {.SailName = "J1", .TotalFlightHours = 2, .FromDateTime = #6/15/2024 12:30:00 PM#, .ToDateTime = #6/15/2024 2:30:00 PM#}
        Dim err As String = ""
        Dim file = New clExcelPerfReport(Nothing).CreateSailStatsReport("Boat1", #6/15/2024#, #6/15/2024#, {stats}, sails, {jibs}, False, err)
        Assert.True(file <> "", err)
        Try
            Using pkg As New ExcelPackage(New FileInfo(file))
                Dim ws = pkg.Workbook.Worksheets(1)
                ' Column headers sit in row 4 and the first sail in row 5, so the last-hoist
                ' column is found by its text rather than fixed.
                Dim col = Enumerable.Range(1, 20).First(Function(c) CStr(ws.Cells(4, c).Value) = "Last Hoist time")
                Assert.Equal("J1", ws.Cells(5, 1).Value)
                Assert.Equal("2024-06-15 14:30", ws.Cells(5, col).Value)
            End Using
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

    ''' <summary>
    ''' Each summary row of the calibration sheet averages the detail column under its own header,
    ''' an extra variable's rounded to its decimals, and works out the VMG less BspOut and VMG over
    ''' BspOut columns from its averages.
    ''' </summary>
    <Fact>
    Public Sub CalibrationSheetSummaryAveragesEachColumnUnderItsHeader()
        Dim pvs As New Dictionary(Of String, clPerfVariable)
        For Each n In {"Twa", "Tws", "VMG", "BspOut", "Hdg", "CoG", "Heel"}
            pvs.Add(n, New clPerfVariable With {.Name = n, .VariableType = PerfVarTypeEnum.Scalar, .Decimals = 1})
        Next
        ' The outer array is indexed by SailingModeEnum value, and each filled mode holds three
        ' lists indexed by TackEnum. Only four of the nine slots are filled; the rest stay
        ' Nothing.
        Dim phases(8)() As List(Of clPhase)
        For Each m In {SailingModeEnum.Upwind, SailingModeEnum.Reaching, SailingModeEnum.BroadReaching, SailingModeEnum.Downwind}
            phases(m) = {New List(Of clPhase), New List(Of clPhase), New List(Of clPhase)}
        Next
        Dim opts As New clCalibrationReportOptions With {.PHs = New clPhases(pvs), .ShowRaceLeg = False, .dcPerfVar = pvs, .ExtraBSPCalibVars = New List(Of String) From {"Heel"}}
        ' Two upwind port phases. Their VMG averages are 5 and 5.5 (mean 5.25) and their BspOut
        ' averages are 6 and 6.6 (mean 6.3). Hdg and CoG cross north, at 350/355 and 10/14.
        For Each v In {New Double() {40, 12, 5, 6, 350, 355, 10}, New Double() {42, 14, 5.5, 6.6, 10, 14, 21}}
            Dim ph As New clPhase(#6/15/2024 10:00:00 AM#, #6/15/2024 10:02:00 AM#, pvs) With {.PhaseTack = TackEnum.Port}
            For i = 0 To 6
                ph.Average(pvs.Keys(i)) = v(i)
            Next
            phases(SailingModeEnum.Upwind)(TackEnum.Port).Add(ph)
            opts.PHs.Add(ph)
        Next
        Using pkg As New ExcelPackage()
            Dim ws = pkg.Workbook.Worksheets.Add("Calibration")
            ' WriteCalibrationSheet is non-public, so it is reached by reflection on a fresh
            ' report instance, with an empty string list as its last argument.
            GetType(clExcelPerfReport).GetMethod("WriteCalibrationSheet", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(New clExcelPerfReport(Nothing), {ws, phases, opts, New List(Of String)})
            ' EPPlus's own calculation reads a formula without its leading "=".
            For Each c In ws.Cells(ws.Dimension.Address).Where(Function(x) x.Formula.StartsWith("="))
                c.Formula = c.Formula.Substring(1)
            Next
            ' Calculate fills in the summary row's formula results so they can be read as values
            ' below.
            ws.Calculate()
            Dim col = Function(h As String) Enumerable.Range(1, 20).First(Function(c) CStr(ws.Cells(1, c).Value) = h)
            ' Row 1 holds the headers and row 2 the summary. Detail rows are found from row 3 down
            ' by "Port" in the Angle out column; exactly two are expected.
            Dim rows = Enumerable.Range(3, 20).Where(Function(r) CStr(ws.Cells(r, col("Angle out")).Value) = "Port").ToArray
            Assert.Equal(2, rows.Length)
            For Each h In {"Twa", "Tws", "VMG", "BspOut", "Hdg", "CoG", "Leeway", "Heel"}
                Assert.Equal(rows.Average(Function(r) CDbl(ws.Cells(r, col(h)).Value)), CDbl(ws.Cells(2, col(h)).Value), 6)
            Next
            Dim vmg = CDbl(ws.Cells(2, col("VMG")).Value), bspOut = CDbl(ws.Cells(2, col("BspOut")).Value)
            ' The summary's VMG less BspOut is 5.25 − 6.3 = −1.05.
            Assert.Equal(vmg - bspOut, CDbl(ws.Cells(2, col("Gross angle error (start-end)")).Value), 6)
            ' The summary's VMG over BspOut is 5.25 / 6.3 = 0.8333.
            Assert.Equal(vmg / bspOut, CDbl(ws.Cells(2, col("Vmg out")).Value), 6)
            ' The first detail row gives 5 / 6 = 0.8333 as well, since the second row's 5.5 / 6.6
            ' has the same ratio.
            Assert.Equal(5.0 / 6.0, CDbl(ws.Cells(rows(0), col("Vmg out")).Value), 6)
        End Using
    End Sub

    ''' <summary>
    ''' Options with no extra-variable list give a whole calibration sheet, ending at Leeway.
    ''' </summary>
    <Fact>
    Public Sub CalibrationSheetIsWrittenWithoutAnExtraVariableList()
        Dim pvs As New Dictionary(Of String, clPerfVariable)
        For Each n In {"Twa", "Tws", "VMG", "BspOut", "Hdg", "CoG"}
            pvs.Add(n, New clPerfVariable With {.Name = n, .VariableType = PerfVarTypeEnum.Scalar, .Decimals = 1})
        Next
        Dim phases(8)() As List(Of clPhase)
        For Each m In {SailingModeEnum.Upwind, SailingModeEnum.Reaching, SailingModeEnum.BroadReaching, SailingModeEnum.Downwind}
            phases(m) = {New List(Of clPhase), New List(Of clPhase), New List(Of clPhase)}
        Next
        ' With no extra-variable list, Leeway is the last column, in M (13).
        Dim opts As New clCalibrationReportOptions With {.PHs = New clPhases(pvs), .ShowRaceLeg = False, .dcPerfVar = pvs, .ExtraBSPCalibVars = Nothing}
        Dim ph As New clPhase(#6/15/2024 10:00:00 AM#, #6/15/2024 10:02:00 AM#, pvs) With {.PhaseTack = TackEnum.Port}
        For i = 0 To 5
            ' The averages are Twa 10, Tws 11, VMG 12, BspOut 13, Hdg 14 and CoG 15, by insertion
            ' order.
            ph.Average(pvs.Keys(i)) = 10 + i
        Next
        phases(SailingModeEnum.Upwind)(TackEnum.Port).Add(ph)
        opts.PHs.Add(ph)
        Using pkg As New ExcelPackage()
            Dim ws = pkg.Workbook.Worksheets.Add("Calibration")
            GetType(clExcelPerfReport).GetMethod("WriteCalibrationSheet", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(New clExcelPerfReport(Nothing), {ws, phases, opts, New List(Of String)})
            Assert.Equal("Leeway", ws.Cells(1, 13).Value)
            ' −1 in the detail row equals Hdg 14 less CoG 15. Row 7 is where the only detail row
            ' lands here.
            Assert.Equal(-1.0, ws.Cells(7, 13).Value)
            ' The summary formula averages M7:M7, just the single detail row.
            Assert.Equal("=AVERAGE(M7:M7)", ws.Cells(2, 13).Formula)
        End Using
    End Sub

    ''' <summary>
    ''' A phase with no average for a variable leaves its cells blank (Leeway too, for Hdg or CoG),
    ''' as does an extra variable that is not defined, and each later value of the phase's detail
    ''' row stays under its own header.
    ''' </summary>
    <Theory>
    <InlineData("CBSP")>
    <InlineData("Hdg")>
    <InlineData("CoG")>
    <InlineData("Heel")>
    Public Sub CalibrationSheetKeepsLaterColumnsPastANaNAverage(nanVar As String)
        Dim pvs As New Dictionary(Of String, clPerfVariable)
        For Each n In {"Twa", "Tws", "CBSP", "VMG", "BspOut", "Hdg", "CoG", "Heel", "Trim"}
            ' Only CBSP and Heel are marked as having a sign that depends on tack.
            pvs.Add(n, New clPerfVariable With {.Name = n, .VariableType = PerfVarTypeEnum.Scalar, .Decimals = 1, .SignDependsOnTack = (n = "CBSP" Or n = "Heel")})
        Next
        Dim phases(8)() As List(Of clPhase)
        For Each m In {SailingModeEnum.Upwind, SailingModeEnum.Reaching, SailingModeEnum.BroadReaching, SailingModeEnum.Downwind}
            phases(m) = {New List(Of clPhase), New List(Of clPhase), New List(Of clPhase)}
        Next
        ' "Gone" is not among the defined variables, and Trim comes after it, so Trim's column
        ' shows whether the missing name pushes later values out of line.
        Dim opts As New clCalibrationReportOptions With {.PHs = New clPhases(pvs), .ShowRaceLeg = False, .dcPerfVar = pvs, .ExtraBSPCalibVars = New List(Of String) From {"Heel", "Gone", "Trim"}}
        Dim ph As New clPhase(#6/15/2024 10:00:00 AM#, #6/15/2024 10:02:00 AM#, pvs) With {.PhaseTack = TackEnum.Port}
        For i = 0 To 8
            ' Each variable gets 10 plus its position (Twa 10 up to Trim 18), except the theory's
            ' variable, which gets NaN.
            ph.Average(pvs.Keys(i)) = If(pvs.Keys(i) = nanVar, Double.NaN, 10 + i)
        Next
        phases(SailingModeEnum.Upwind)(TackEnum.Port).Add(ph)
        opts.PHs.Add(ph)
        Using pkg As New ExcelPackage()
            Dim ws = pkg.Workbook.Worksheets.Add("Calibration")
            GetType(clExcelPerfReport).GetMethod("WriteCalibrationSheet", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(New clExcelPerfReport(Nothing), {ws, phases, opts, New List(Of String)})
            Dim col = Function(h As String) Enumerable.Range(1, 20).First(Function(c) CStr(ws.Cells(1, c).Value) = h)
            Dim row = Enumerable.Range(3, 20).First(Function(r) CStr(ws.Cells(r, col("Angle out")).Value) = "Port")
            ' The variable set to NaN is left out of the checks. Every other listed value must
            ' equal the phase's own average in its own header's column.
            For Each h In {"VMG", "BspOut", "CoG", "Trim"}.Except({nanVar})
                Assert.Equal(CDbl(ph.Average(h)), CDbl(ws.Cells(row, col(h)).Value))
            Next
            ' Leeway is blank exactly when Hdg or CoG is NaN. For CBSP or Heel set to NaN, the
            ' leeway cell still holds a value.
            Assert.Equal(nanVar = "Hdg" Or nanVar = "CoG", ws.Cells(row, col("Leeway")).Value Is Nothing)
        End Using
    End Sub
End Class
