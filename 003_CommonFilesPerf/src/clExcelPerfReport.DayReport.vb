' Writes a one-day summary of performance data onto an EPPlus worksheet, working from the top of
' the sheet downwards. The sheet gets a title, the boat and the data window, the wrapped
' description, configuration properties, sails and weights, and the daily comment sections. It
' ends with a statistics block: BSP/TWS/TWD ranges, recorded, GPS, racing, testing and phase
' times, and distance travelled. A single counter, rowNo, tracks the next row, and each block
' saves its first row in rowTop so a thick frame can be drawn once the block's height is known.
' Any exception is reported through eh and makes the function return False, and cells already
' written stay on the sheet.
Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesUtil
Imports CommonFilesUtil.JalneRel
Imports OfficeOpenXml
Imports Excel = OfficeOpenXml.Style

Partial Public Class clExcelPerfReport

#Region "Report Utilities"
    ''' <summary>
    ''' Output the basic day information to the Daily Comments Sheet.
    ''' </summary>
    ''' <param name="d">The full PerformanceObjects.clData object.</param>
    ''' <param name="dtFrom">The date/time of the starting point for this report.</param>
    ''' <param name="dtTo">The date/time of the ending point for this report.</param>
    ''' <param name="ws">The EPP worksheet object to process.</param>
    Public Function PerfReport_DayReport(d As clData, dtFrom As Date, dtTo As Date, ws As ExcelWorksheet) As Boolean
        Dim dtStart As Date, dtEnd As Date
        Dim rowNo As Integer, rowTop As Integer
        ' LineLength is the wrap width passed to SplitSentence for every free-text block.
        Dim duration As Long, LineLength As Integer = 80
        Dim i As Integer, iLines() As String, iRow As Integer, rc As Integer, row As Integer, col As Integer
        ' totalSecs is reused in turn for GPS, racing, testing and phase time. totalMeters is
        ' filled in the GPS loop and only written out at the very end.
        Dim dtNext As Date, totalSecs As Integer, totalMeters As Double
        Dim temp As Single
        Dim indexFrom As Integer, indexTo As Integer
        Try
            ' Forces en-US so the day and month abbreviations and the number text come out in
            ' English. The culture is not restored, so it stays on the calling thread after
            ' return.
            System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")

            ' Column A holds the bold, right-aligned labels and column B their values.
            ws.Column(1).Style.Font.Bold = True
            ws.Column(1).Style.HorizontalAlignment = Excel.ExcelHorizontalAlignment.Right
            ws.Column(2).Style.HorizontalAlignment = Excel.ExcelHorizontalAlignment.Left

            ' B1 first receives today's date so AutoFitColumns sizes column B to that short text.
            ' The longer title then overwrites it, and column B is never autofitted again.
            ws.Cells("B1").Value = Format(Now, "ddd dd-MMM-yyyy")
            ws.Cells("B1").Style.Numberformat.Format = "@"
            ws.Cells("B1").AutoFitColumns()
            ws.Cells("B1").Value = "Raw Performance Data: " & d.BoatDay.dtDate.ToString("ddd dd-MMM-yyyy")
            ws.Cells("B1").Style.Font.Size = 14

            ' Row 2 stays empty between the title and the first block.
            rowNo = 3
            rowTop = rowNo

            ws.Cells("A" & rowNo).Value = "Boat Name"
            ws.Cells("B" & rowNo).Value = d.BoatDay.BoatName
            rowNo = rowNo + 1
            ws.Cells("A" & rowNo).Value = "Location"
            ws.Cells("B" & rowNo).Value = d.BoatDay.Location
            rowNo = rowNo + 1
            ws.Cells("A" & rowNo).Value = "Day Type"
            ws.Cells("B" & rowNo).Value = d.BoatDay.DayTypeStr.Replace("*Pre-Reg", ".. PreRegular")
            rowNo = rowNo + 1
            ws.Cells("A" & rowNo).Value = "Data exists between"
            ' The window bounds are written as formatted strings with the text format "@", so
            ' Excel keeps them as text rather than converting them to dates.
            ws.Cells("B" & rowNo).Value = dtFrom.ToString("dd-MMM-yyyy HH:mm:ss")
            ws.Cells("B" & rowNo).Style.Numberformat.Format = "@"
            rowNo = rowNo + 1
            ws.Cells("A" & rowNo).Value = "to"
            ws.Cells("B" & rowNo).Value = dtTo.ToString("dd-MMM-yyyy HH:mm:ss")
            ws.Cells("B" & rowNo).Style.Numberformat.Format = "@"
            ' Frames the five header rows (3 to 7) across columns A to C.
            ws.Cells(rowTop, 1, rowNo, 3).Style.Border.BorderAround(Excel.ExcelBorderStyle.Thick)

            ' Line feeds are removed and the text is split on carriage returns, so CRLF and CR
            ' breaks each start a new element. A bare LF joins the two lines. An empty description
            ' yields a single empty element.
            iLines = Strings.Split(d.BoatDay.BoatDayDescription.Replace(Chr(10), ""), Chr(13), -1)
            If Not IsNothing(iLines) Then
                Select Case iLines.Count
                    Case Is > 0
                        ' The description is written only when its first line has text, so a
                        ' description that begins with a blank line is skipped entirely.
                        If Not String.IsNullOrEmpty(iLines(0)) Then
                            rowNo = rowNo + 2
                            rowTop = rowNo

                            ws.Cells("A" & rowNo).Value = "Boat Day Description"

                            rc = UBound(iLines)
                            For i = 0 To rc
                                ' SplitSentence returns up to LineLength characters for one row
                                ' and must shorten iLines(i) through its third argument. This loop
                                ' ends only when that argument becomes empty. Empty lines produce
                                ' no rows at all.
                                Do Until iLines(i) = ""
                                    ws.Cells("B" & rowNo).Value = SplitSentence(iLines(i), LineLength, iLines(i))
                                    rowNo = rowNo + 1
                                Loop
                            Next

                            ' Steps back from the unused row after the last written line, so the
                            ' frame below ends on text.
                            rowNo = rowNo - 1
                        End If
                End Select
            End If
            ' With no description, rowTop is still 3 and rowNo still 7, so this redraws the header
            ' frame wider, across A to D.
            ws.Cells(rowTop, 1, rowNo, XLLetterToNumber("D")).Style.Border.BorderAround(Excel.ExcelBorderStyle.Thick)
            rowNo = rowNo + 2
            rowTop = rowNo

            ' Writes every boat-day property name in B and its value in C, leaving out the
            ' UseBoatDayConfig entry.
            If Not IsNothing(d.BoatDayConfig) Then
                If d.BoatDayConfig.HasBoatDayProperties Then
                    ws.Cells("A" & rowNo).Value = "Configuration details"
                    iLines = d.BoatDayConfig.GetAllBoatDayProperties
                    For iRow = 0 To UBound(iLines)
                        If iLines(iRow) <> "UseBoatDayConfig" Then
                            ws.Cells("B" & rowNo).Value = iLines(iRow)
                            ws.Cells("C" & rowNo).Value = d.BoatDayConfig.GetBoatDayValue(iLines(iRow))
                            ws.Cells("B" & rowNo & ":C" & rowNo).Style.HorizontalAlignment = Excel.ExcelHorizontalAlignment.Center
                            rowNo = rowNo + 1
                        End If
                    Next
                End If
            End If
            ' rowNo - 1 is the last property row written.
            DrawXLFrame(ws, rowTop, 1, rowNo - 1, XLLetterToNumber("C"), Excel.ExcelBorderStyle.Thick, System.Drawing.Color.Black)
            ' If no property was written, rowTop still equals rowNo, so two rows are skipped;
            ' otherwise rowNo is already past the block and one is enough. For example, properties
            ' on rows 10 to 12 leave rowNo at 13, and Sails lands on 14. With no properties, rowNo
            ' is 10 and Sails lands on 12.
            rowNo = rowNo + 1 + IIf(rowTop = rowNo, 1, 0)

            ' The Sails row is always labelled, but its value is filled only when daily comments
            ' exist.
            ws.Cells("A" & rowNo).Value = "Sails used"
            If Not IsNothing(d.BoatDay.DailyComments) Then
                ws.Cells("B" & rowNo).Value = d.BoatDay.DailyComments.SailsUsed.Replace("*Pre-Reg", ".. PreRegular")
            End If
            DrawXLFrame(ws, rowNo, 1, rowNo, XLLetterToNumber("D"), Excel.ExcelBorderStyle.Thick, System.Drawing.Color.Black)

            ' The weight block appears only when crew, extra crew, extra and sail weights add up
            ' to more than zero. A missing sail list counts as 0.
            If (d.CrewList.TotalCrewWeight + d.CrewList.ExtraCrewWeight + d.BoatDay.ExtraWeight + If(IsNothing(d.SailList), 0, d.SailList.TotalWeight)) > 0 Then
                rowNo = rowNo + 2
                rowTop = rowNo

                ws.Cells("A" & rowNo).Value = "Crew Weight"
                ' A nonzero crew-list id selects the computed crew total; otherwise the boat day's
                ' own CrewWeight is shown, and the Extra Crew Weight row is left out.
                If d.CrewList.idCrewList <> 0 Then
                    ws.Cells("B" & rowNo).Value = Math.Round(d.CrewList.TotalCrewWeight, 1)
                Else
                    ws.Cells("B" & rowNo).Value = d.BoatDay.CrewWeight
                End If
                rowNo = rowNo + 1
                If d.CrewList.idCrewList <> 0 Then
                    ws.Cells("A" & rowNo).Value = "Extra Crew Weight"
                    ws.Cells("B" & rowNo).Value = Math.Round(d.CrewList.ExtraCrewWeight, 1)
                    rowNo = rowNo + 1
                End If
                ws.Cells("A" & rowNo).Value = "Sail Weight"
                If Not IsNothing(d.SailList) Then
                    ws.Cells("B" & rowNo).Value = Math.Round(d.SailList.TotalWeight, 1)
                Else
                    ' The "XXX" text counts as nothing in the SUM below, because Excel's SUM
                    ' ignores text cells in a range.
                    ws.Cells("B" & rowNo).Value = "XXX"
                End If
                rowNo = rowNo + 1
                ws.Cells("A" & rowNo).Value = "Extra Weight"
                ws.Cells("B" & rowNo).Value = d.BoatDay.ExtraWeight
                rowNo = rowNo + 1
                ws.Cells("A" & rowNo).Value = "Total Weight"
                ' The total sums every weight row above it, four or five rows depending on the
                ' crew list. For example, with a crew list and rowTop 14, values fill B14 to B18
                ' and B19 gets =SUM(B14:B18).
                ws.Cells("B" & rowNo).Formula = "=SUM(B" & rowTop & ":B" & (rowNo - 1) & ")"
                ws.Cells("B" & rowNo).Style.Fill.PatternType = Excel.ExcelFillStyle.Solid
                ws.Cells("B" & rowNo).Style.Fill.BackgroundColor.SetColor(System.Drawing.Color.MistyRose)
                DrawXLFrame(ws, rowTop, 1, rowNo, XLLetterToNumber("B"), Excel.ExcelBorderStyle.Thick, System.Drawing.Color.Black)
            End If
            ' Leaves one blank row after the weights, or after the Sails row when no weight block
            ' was written.
            rowNo = rowNo + 2
            rowTop = rowNo

            Dim BlockRowNo As Integer

            ' BlockRowNo holds the first row of the current comment section. When a section's text
            ' gives no rows (for example, a text made only of LF characters), rowNo still equals
            ' BlockRowNo. It is then advanced by one so the next label does not overwrite this
            ' one.
            BlockRowNo = rowNo
            If Not IsNothing(d.BoatDay.DailyComments) Then
                If d.BoatDay.DailyComments.DayComments <> "" Then
                    ws.Cells("A" & rowNo).Value = "Day Comments"
                    BlockRowNo = rowNo

                    iLines = Strings.Split(d.BoatDay.DailyComments.DayComments.Replace(Chr(10), ""), Chr(13), -1)
                    If Not IsNothing(iLines) Then
                        rc = UBound(iLines)
                        For i = 0 To rc
                            Do Until iLines(i) = ""
                                ws.Cells("B" & rowNo).Value = SplitSentence(iLines(i), LineLength, iLines(i))
                                rowNo = rowNo + 1
                            Loop
                        Next
                    End If
                    If BlockRowNo = rowNo Then rowNo = rowNo + 1
                End If
                ' Comment sections follow one another with no blank row between them, each using
                ' the same split-and-wrap steps.
                If d.BoatDay.DailyComments.PerformanceComments <> "" Then
                    ws.Cells("A" & rowNo).Value = "Performance Comments"
                    BlockRowNo = rowNo

                    iLines = Strings.Split(d.BoatDay.DailyComments.PerformanceComments.Replace(Chr(10), ""), Chr(13), -1)
                    If Not IsNothing(iLines) Then
                        rc = UBound(iLines)
                        For i = 0 To rc
                            Do Until iLines(i) = ""
                                ws.Cells("B" & rowNo).Value = SplitSentence(iLines(i), LineLength, iLines(i))
                                rowNo = rowNo + 1
                            Loop
                        Next
                    End If
                    If BlockRowNo = rowNo Then rowNo = rowNo + 1
                End If
                If d.BoatDay.DailyComments.SailsComments <> "" Then
                    ws.Cells("A" & rowNo).Value = "Sail Comments"
                    BlockRowNo = rowNo

                    iLines = Strings.Split(d.BoatDay.DailyComments.SailsComments.Replace(Chr(10), ""), Chr(13), -1)
                    If Not IsNothing(iLines) Then
                        rc = UBound(iLines)
                        For i = 0 To rc
                            Do Until iLines(i) = ""
                                ws.Cells("B" & rowNo).Value = SplitSentence(iLines(i), LineLength, iLines(i))
                                rowNo = rowNo + 1
                            Loop
                        Next
                    End If
                    If BlockRowNo = rowNo Then rowNo = rowNo + 1
                End If
                If d.BoatDay.DailyComments.ElectronicsComments <> "" Then
                    ws.Cells("A" & rowNo).Value = "Electronics Comments"
                    BlockRowNo = rowNo

                    iLines = Strings.Split(d.BoatDay.DailyComments.ElectronicsComments.Replace(Chr(10), ""), Chr(13), -1)
                    If Not IsNothing(iLines) Then
                        rc = UBound(iLines)
                        For i = 0 To rc
                            Do Until iLines(i) = ""
                                ws.Cells("B" & rowNo).Value = SplitSentence(iLines(i), LineLength, iLines(i))
                                rowNo = rowNo + 1
                            Loop
                        Next
                    End If
                    If BlockRowNo = rowNo Then rowNo = rowNo + 1
                End If
                If d.BoatDay.DailyComments.CalibrationComments <> "" Then
                    ' BlockRowNo can still equal rowNo here only if none of the four earlier
                    ' sections was written, since each of them ends past BlockRowNo. In that case
                    ' one blank row is inserted before the calibration label.
                    If BlockRowNo = rowNo Then rowNo = rowNo + 1
                    ws.Cells("A" & rowNo).Value = "Calibration Comments"
                    BlockRowNo = rowNo

                    iLines = Strings.Split(d.BoatDay.DailyComments.CalibrationComments.Replace(Chr(10), ""), Chr(13), -1)
                    If Not IsNothing(iLines) Then
                        rc = UBound(iLines)
                        For i = 0 To rc
                            Do Until iLines(i) = ""
                                ws.Cells("B" & rowNo).Value = SplitSentence(iLines(i), LineLength, iLines(i))
                                rowNo = rowNo + 1
                            Loop
                        Next
                    End If
                    If BlockRowNo = rowNo Then rowNo = rowNo + 1

                    ' A Calibration Quality row always follows the calibration comments, whether
                    ' or not they produced any text rows.
                    ws.Cells("A" & rowNo).Value = "Calibration Quality"
                    ws.Cells("B" & rowNo).Value = CStr(d.BoatDay.DailyComments.CalibrationQuality)
                    rowNo = rowNo + 1
                End If

                If d.BoatDay.DailyComments.TechnicalProblems <> "" Then
                    ws.Cells("A" & rowNo).Value = "Technical Problems"
                    BlockRowNo = rowNo

                    iLines = Strings.Split(d.BoatDay.DailyComments.TechnicalProblems.Replace(Chr(10), ""), Chr(13), -1)
                    If Not IsNothing(iLines) Then
                        rc = UBound(iLines)
                        For i = 0 To rc
                            Do Until iLines(i) = ""
                                ws.Cells("B" & rowNo).Value = SplitSentence(iLines(i), LineLength, iLines(i))
                                rowNo = rowNo + 1
                            Loop
                        Next
                    End If
                    If BlockRowNo = rowNo Then rowNo = rowNo + 1
                End If

                ' Frames every comment section from rowTop to the last row used, across A to D.
                ' This happens only when daily comments exist.
                DrawXLFrame(ws, rowTop, 1, rowNo - 1, XLLetterToNumber("D"), Excel.ExcelBorderStyle.Thick, System.Drawing.Color.Black)
                rowNo = rowNo + 1
                rowTop = rowNo

                ' The weather rows start one row below the framed comments and get no frame of
                ' their own, because rowTop is reset again before the statistics block.
                If d.BoatDay.DailyComments.WeatherForecast <> "" Then
                    ws.Cells("A" & rowNo).Value = "Weather Forecast"
                    BlockRowNo = rowNo

                    iLines = Strings.Split(d.BoatDay.DailyComments.WeatherForecast.Replace(Chr(10), ""), Chr(13), -1)
                    If Not IsNothing(iLines) Then
                        rc = UBound(iLines)
                        For i = 0 To rc
                            Do Until iLines(i) = ""
                                ws.Cells("B" & rowNo).Value = SplitSentence(iLines(i), LineLength, iLines(i))
                                rowNo = rowNo + 1
                            Loop
                        Next
                    End If
                    If BlockRowNo = rowNo Then rowNo = rowNo + 1
                End If
                If d.BoatDay.DailyComments.WeatherComments <> "" Then
                    ws.Cells("A" & rowNo).Value = "Weather Comments"
                    BlockRowNo = rowNo

                    iLines = Strings.Split(d.BoatDay.DailyComments.WeatherComments.Replace(Chr(10), ""), Chr(13), -1)
                    If Not IsNothing(iLines) Then
                        rc = UBound(iLines)
                        For i = 0 To rc
                            If iLines(i) <> "" Then
                                Do Until iLines(i) = ""
                                    ws.Cells("B" & rowNo).Value = SplitSentence(iLines(i), LineLength, iLines(i))
                                    rowNo = rowNo + 1
                                Loop
                            End If
                        Next
                    End If
                    If BlockRowNo = rowNo Then rowNo = rowNo + 1
                End If
            End If

            ' The statistics block begins on the next free row with no blank row before it; if
            ' daily comments are missing, that row is the one set after the weight block.
            rowTop = rowNo

            ws.Cells("A" & rowNo).Value = "Breakdown Times"
            ws.Cells("C" & rowNo).Value = "Min"
            ws.Cells("D" & rowNo).Value = "Average"
            ws.Cells("E" & rowNo).Value = "Max"
            rowNo = rowNo + 1
            ' BSP and TWS are rounded to one decimal, and TWD to whole degrees.
            ws.Cells("B" & rowNo).Value = "BSP (units)"
            ws.Cells("C" & rowNo).Value = Math.Round(d.BoatDay.BSP_min, 1)
            ws.Cells("D" & rowNo).Value = Math.Round(d.BoatDay.BSP_avg, 1)
            ws.Cells("E" & rowNo).Value = Math.Round(d.BoatDay.BSP_max, 1)
            rowNo = rowNo + 1
            ws.Cells("B" & rowNo).Value = "TWS (knots)"
            ws.Cells("C" & rowNo).Value = Math.Round(d.BoatDay.TWS_min, 1)
            ws.Cells("D" & rowNo).Value = Math.Round(d.BoatDay.TWS_avg, 1)
            ws.Cells("E" & rowNo).Value = Math.Round(d.BoatDay.TWS_max, 1)
            rowNo = rowNo + 1
            ws.Cells("B" & rowNo).Value = "TWD (degb)"
            ws.Cells("C" & rowNo).Value = Math.Round(d.BoatDay.TWD_min, 0)
            ws.Cells("D" & rowNo).Value = Math.Round(d.BoatDay.TWD_avg, 0)
            ws.Cells("E" & rowNo).Value = Math.Round(d.BoatDay.TWD_max, 0)

            ' The "0" format applies to the BSP and TWS rows only, so a stored 6.4 displays as 6.
            ' Underlining covers the same two rows, and italics cover all three.
            ws.Cells(String.Format("C{0}:E{1}", rowNo - 2, rowNo - 1)).Style.Numberformat.Format = "0"
            ws.Cells(String.Format("B{0}:B{1}", rowNo - 2, rowNo)).Style.Font.Italic = True
            ws.Cells(String.Format("B{0}:B{1}", rowNo - 2, rowNo)).Style.Font.Bold = True
            ws.Cells(String.Format("C{0}:E{1}", rowNo - 2, rowNo)).Style.Font.Italic = True
            ws.Cells(String.Format("C{0}:E{1}", rowNo - 2, rowNo - 1)).Style.Font.UnderLine = True
            ' Alignment runs from the Breakdown Times header row down to the TWD row.
            ws.Cells(String.Format("B{0}:B{1}", rowTop, rowNo)).Style.HorizontalAlignment = Excel.ExcelHorizontalAlignment.Right
            ws.Cells(String.Format("C{0}:E{1}", rowTop, rowNo)).Style.HorizontalAlignment = Excel.ExcelHorizontalAlignment.Center

            rowNo = rowNo + 1
            ws.Cells("A" & rowNo).Value = "Recorded Duration"

            ' The window length in seconds is the denominator for every percentage below. A zero
            ' window makes those Double divisions give infinity or NaN instead of raising an
            ' error.
            duration = DateDiff(DateInterval.Second, dtFrom, dtTo)

            ws.Cells("B" & rowNo).Value = SecondsToDaysHourMinuteSecondsString(CInt(duration))
            ' The elapsed-hours format [h]:mm:ss is applied only when the returned text lacks the
            ' XXX marker. The same check is repeated for each duration row.
            If Not ws.Cells("B" & rowNo).Value.ToString.Contains("XXX") Then
                ws.Cells("B" & rowNo).Style.Numberformat.Format = "[h]:mm:ss"
            End If
            ws.Cells("B" & rowNo).Style.HorizontalAlignment = Excel.ExcelHorizontalAlignment.Center

            rowNo = rowNo + 1
            ws.Cells("A" & rowNo).Value = "GPS Available"

            ' The loop takes consecutive point pairs (i-1, i) between the two indices found for
            ' the window's ends. If indexTo is not greater than indexFrom, no pair is visited and
            ' both totals stay 0.
            indexFrom = d.DataPoints.GetClosestPointIndexAfter(dtFrom)
            indexTo = d.DataPoints.GetClosestPointIndexBefore(dtTo)
            totalSecs = 0
            totalMeters = 0
            For i = indexFrom + 1 To indexTo
                ' The time between a pair counts as GPS time only when the later point's quality
                ' exceeds 80. For example, points 2 s apart with quality 90 at point i add 2 s.
                If d.DataPoints.Value(i, "GPS_Quality_Indicator") > 80 Then
                    totalSecs = totalSecs + DateDiff(DateInterval.Second, d.DataPoints.DateTime(i - 1), d.DataPoints.DateTime(i))
                End If
                ' Distance is added for every pair, whatever its quality; the range between points
                ' is converted to metres by NM_TO_METERS.
                totalMeters = totalMeters + LatLong.RangeBetweenPoints(d.DataPoints.gps(i - 1), d.DataPoints.gps(i)) * NM_TO_METERS
            Next
            ws.Cells("B" & rowNo).Value = SecondsToDaysHourMinuteSecondsString(totalSecs)
            If Not ws.Cells("B" & rowNo).Value.ToString.Contains("XXX") Then
                ws.Cells("B" & rowNo).Style.Numberformat.Format = "[h]:mm:ss"
            End If
            ' Shows the share of the window, so 5400 s of GPS time in a 7200 s window is 0.75 and
            ' displays as 75%.
            ws.Cells("C" & rowNo).Value = totalSecs / duration
            ws.Cells("C" & rowNo).Style.Numberformat.Format = "0%"
            ws.Cells("B" & rowNo & ":C" & rowNo).Style.HorizontalAlignment = Excel.ExcelHorizontalAlignment.Center

            ' Racing time adds each start gun to the next finish inside the window. A later gun
            ' replaces an earlier unmatched one, and a finish with no gun before it is ignored.
            ' The Exit For assumes Events.Ev is in time order.
            If d.HasEvents(PerformanceObjects.EventTypeEnum.RaceStartGun) Then
                rowNo = rowNo + 1
                ws.Cells("A" & rowNo).Value = "Racing"
                totalSecs = 0
                Dim startGun As Date = Nothing
                For i = 0 To d.Events.Ev.Length - 1
                    If d.Events.Ev(i).DateTime >= dtFrom Then
                        If d.Events.Ev(i).DateTime > dtTo Then
                            Exit For
                        End If
                        If d.Events.Ev(i).EventType = EventTypeEnum.RaceStartGun Then
                            startGun = d.Events.Ev(i).DateTime
                        ElseIf d.Events.Ev(i).EventType = EventTypeEnum.RaceFinish Then
                            ' A Date set to Nothing holds its minimum value, so this comparison
                            ' checks whether a start gun has been seen since the last finish.
                            If startGun <> Nothing Then
                                totalSecs = totalSecs + DateDiff(DateInterval.Second, startGun, d.Events.Ev(i).DateTime)
                                startGun = Nothing
                            End If
                        End If
                    End If
                Next
                ws.Cells("B" & rowNo).Value = SecondsToDaysHourMinuteSecondsString(totalSecs)
                If Not ws.Cells("B" & rowNo).Value.ToString.Contains("XXX") Then
                    ws.Cells("B" & rowNo).Style.Numberformat.Format = "[h]:mm:ss"
                End If
                ws.Cells("C" & rowNo).Value = totalSecs / duration
                ws.Cells("C" & rowNo).Style.Numberformat.Format = "0%"
                ws.Cells("B" & rowNo & ":C" & rowNo).Style.HorizontalAlignment = Excel.ExcelHorizontalAlignment.Center
            End If

            ' Testing time uses the same pairing as racing, between StartTesting and StopTesting
            ' events. Its row is written whenever such an event exists, even if the total is zero.
            If d.HasEvents(PerformanceObjects.EventTypeEnum.StartTesting) Then
                rowNo = rowNo + 1
                ws.Cells("A" & rowNo).Value = "Taking Data"
                totalSecs = 0
                Dim startTest As Date = Nothing
                For i = 0 To d.Events.Ev.Length - 1
                    If d.Events.Ev(i).DateTime >= dtFrom Then
                        If d.Events.Ev(i).DateTime > dtTo Then
                            Exit For
                        End If
                        If d.Events.Ev(i).EventType = EventTypeEnum.StartTesting Then
                            startTest = d.Events.Ev(i).DateTime
                        ElseIf d.Events.Ev(i).EventType = EventTypeEnum.StopTesting Then
                            If startTest <> Nothing Then
                                totalSecs = totalSecs + DateDiff(DateInterval.Second, startTest, d.Events.Ev(i).DateTime)
                                startTest = Nothing
                            End If
                        End If
                    End If
                Next
                ws.Cells("B" & rowNo).Value = SecondsToDaysHourMinuteSecondsString(totalSecs)
                If Not ws.Cells("B" & rowNo).Value.ToString.Contains("XXX") Then
                    ws.Cells("B" & rowNo).Style.Numberformat.Format = "[h]:mm:ss"
                End If
                ws.Cells("C" & rowNo).Value = totalSecs / duration
                ws.Cells("C" & rowNo).Style.Numberformat.Format = "0%"
                ws.Cells("B" & rowNo & ":C" & rowNo).Style.HorizontalAlignment = Excel.ExcelHorizontalAlignment.Center
            End If

            Dim ph As New List(Of clPhase)

            ' Adds the durations of phases made onboard whose start lies in the window; each
            ' Duration is treated as seconds by the formatter. Unlike the racing and testing rows,
            ' this row appears only when the total is above zero.
            If d.HasPhases Then
                totalSecs = 0
                For i = 0 To d.Phases.Ph.Length - 1
                    If d.Phases.Ph(i).PhaseMadeOnboard Then
                        If d.Phases.Ph(i).StartTime >= dtFrom Then
                            ' Stops at the first phase starting after dtTo, which assumes
                            ' Phases.Ph is ordered by start time.
                            If d.Phases.Ph(i).StartTime > dtTo Then
                                Exit For
                            End If
                            totalSecs = totalSecs + d.Phases.Ph(i).Duration
                        End If
                    End If
                Next
                If totalSecs > 0 Then
                    rowNo = rowNo + 1
                    ws.Cells("A" & rowNo).Value = "Phases"
                    ws.Cells("B" & rowNo).Value = SecondsToDaysHourMinuteSecondsString(totalSecs)
                    If Not ws.Cells("B" & rowNo).Value.ToString.Contains("XXX") Then
                        ws.Cells("B" & rowNo).Style.Numberformat.Format = "[h]:mm:ss"
                    End If
                    ws.Cells("C" & rowNo).Value = totalSecs / duration
                    ws.Cells("C" & rowNo).Style.Numberformat.Format = "0%"
                    ws.Cells("B" & rowNo & ":C" & rowNo).Style.HorizontalAlignment = Excel.ExcelHorizontalAlignment.Center
                End If
            End If

            rowNo = rowNo + 1
            ws.Cells("A" & rowNo).Value = "Total Distance"
            ' Distance is written as text with a unit suffix, so 1234.567 m appears as "1234.57 m"
            ' and is not a number in Excel.
            ws.Cells("B" & rowNo).Value = Math.Round(totalMeters, 2) & " m"
            ws.Cells("B" & rowNo).Style.HorizontalAlignment = Excel.ExcelHorizontalAlignment.Center

            ' Frames the whole statistics block, from the Breakdown Times header to the distance
            ' row, across A to E.
            DrawXLFrame(ws, rowTop, 1, rowNo, XLLetterToNumber("E"), Excel.ExcelBorderStyle.Thick, System.Drawing.Color.Black)

            ' Columns A, C, D and E are autofitted; B keeps the width set from the date text in
            ' B1.
            ws.Column(1).AutoFit()
            ws.Column(3).AutoFit()
            ws.Column(4).AutoFit()
            ws.Column(5).AutoFit()

            Return True
        Catch ex As Exception
            ' Errors are passed to the shared handler with the Information message type, and the
            ' caller learns of the failure only from the False return.
            eh.Message("Error outputting DAY REPORT: " & ex.Message, clErrorHandling.MessageTypeEnum.Information)
            Return False
        End Try
    End Function

#End Region

End Class
