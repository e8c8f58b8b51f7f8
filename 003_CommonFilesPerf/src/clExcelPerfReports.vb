' Builds an Excel workbook with EPPlus (OfficeOpenXml) listing a boat day's tack and jibe
' maneuvers, saves it to a temporary file and returns that file's path. CreateTackJibesReport
' writes a title row and then makes two passes, one for tacks and one for jibes. Each pass asks
' the tack/jibe collection for its valid maneuvers and lays them out as a block of side-by-side
' column groups, with one data row per maneuver. A row cursor moves down the sheet between the two
' blocks, while a column cursor moves right across the groups inside a block. Failures come back
' through the ByRef err string with an empty return value rather than as an exception.
Option Explicit On
Option Strict Off
Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesUtil

Partial Public Class clExcelPerfReport


    '*************************************************************
    Public Function CreateTackJibesReport(BtD As clBoatDay, TJs As clTackJibes, _
                            uDistUnits As modUtilities.DistanceUnitsEnum, _
                            ByRef err As String) As String
        '*************************************************************
        Dim ep As OfficeOpenXml.ExcelPackage = Nothing
        ' The Try covers the whole build, so any failure ends in the Catch. That includes a null
        ' BtD, a missing property value or a failed save. The Catch disposes the package, puts the
        ' message in err and returns "", so callers must test for an empty path instead of
        ' catching exceptions.
        Try
            ' err is cleared first so that a caller who reuses the same variable sees "" after a
            ' successful run.
            err = ""
            ' iRow is the worksheet row cursor and startRange is the title row of the current
            ' block. Despite its name, startCol holds a row number: the first data row, two rows
            ' below startRange. endCol marks the last column of the group being written.
            Dim iRow As Integer
            Dim startRange As Integer
            Dim startCol As Integer
            Dim endCol As Integer

            ' Setting en-US on the current thread makes the "/" in the "MM/dd/yyyy" title format
            ' come out as a slash and gives number text a period for decimals. The setting stays
            ' in effect on this thread after the method returns.
            System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
            ' The package is saved to this path at the end, and on success the same path is the
            ' return value.
            Dim tmpFile As String = GetTmpFile("TackJibes.xlsx")
            ' The package is built in memory without a file, and nothing reaches disk until
            ' SaveAs.
            ep = New OfficeOpenXml.ExcelPackage

            'Create a workbook to contain at least one worksheet
            Dim wb As OfficeOpenXml.ExcelWorkbook = ep.Workbook
            wb.Properties.Title = BtD.BoatName & " TackJibes"

            Dim ws As OfficeOpenXml.ExcelWorksheet
            ws = wb.Worksheets.Add("Tacks-Jibes")
            iRow = 1
            ' Gives column 2 a minimum width of 20 characters, the length of the padded string,
            ' before anything is written to it.
            ws.Column(2).AutoFit("   Different Tack   ".Length)

            ' Row 1 holds the title with the boat name and date. FirstColumn is used as a column
            ' letter with the row number appended, and the following iRow += 2 leaves row 2 blank
            ' so the first block starts on row 3.
            ws.Cells(FirstColumn & iRow).Value = BtD.BoatName & " on " & Format(BtD.dtDate, "MM/dd/yyyy")
            ws.Cells(FirstColumn & iRow).Style.Font.Size = 14
            ws.Cells(FirstColumn & iRow).Style.Font.Bold = True
            iRow += 2

            ' With no maneuvers at all, one message goes on row 3 and control jumps straight to
            ' the closing formatting and save, so the file still has its title and a message.
            ' OrElse reads TJs.TJ only when TJs exists, and reads its Length only when the array
            ' exists.
            If IsNothing(TJs) OrElse IsNothing(TJs.TJ) OrElse TJs.TJ.Length = 0 Then
                ws.Cells(FirstColumn & iRow).Value = "No tacks / jibes found in this data"
                GoTo NextDisk
            End If

            ' Pass 1 builds the block titled Tacks and pass 2 the block titled Jibes, both with
            ' the same layout. GetValidTackJibes receives True on pass 1 and False on pass 2.
            For TackJibeLoop As Integer = 1 To 2
                Dim validTJs() As clTackJibe = TJs.GetValidTackJibes(TackJibeLoop = 1)
                ' A pass with no valid maneuvers writes one message line with a blank row above it
                ' and moves iRow two rows down. For example, with no tacks starting from row 3,
                ' the message lands on row 4 and the jibes block starts on row 5.
                If IsNothing(validTJs) OrElse validTJs.Length = 0 Then
                    iRow += 1
                    ws.Cells(FirstColumn & iRow).Value = "No " & IIf(TackJibeLoop = 1, "Tacks", "Jibes") & " found matching these filters"
                    iRow += 1
                    Continue For
                End If

                ' Each block puts its group titles on startRange, its column headers on startRange
                ' + 1 and its data from startCol = startRange + 2. A block starting on row 3, for
                ' example, has headers on row 4 and data from row 5. The "n:n" addresses below
                ' make both of those whole rows bold.
                startRange = iRow
                startCol = startRange + 2
                ws.Cells(FirstColumn & startRange).Value = IIf(TackJibeLoop = 1, "Tacks", "Jibes")
                ws.Cells(FirstColumn & startRange).Style.Font.Size = 12
                ws.Cells(startRange & ":" & startRange).Style.Font.Bold = True
                ws.Cells((startRange + 1) & ":" & (startRange + 1)).Style.Font.Bold = True
                ' iCol is the first column of the current group and lstCol is the column being
                ' written. After each group, iCol is set to endCol + 1 so the groups sit next to
                ' each other.
                Dim iCol As Integer = 1
                Dim lstCol As Integer = iCol
                ws.Cells(XLNumberToLetter(lstCol) & (startRange + 1)).Value = "Time"
                ' A width of 18 fits the date and time of day written below, e.g. "15/06/24 10:30 AM".
                ws.Column(lstCol).Width = 18
                lstCol += 1
                ws.Cells(XLNumberToLetter(lstCol) & (startRange + 1)).Value = "From Tack"
                ws.Column(lstCol).AutoFit(5)
                lstCol += 1
                ' Columns 3 and 4 get blank headers and a narrow minimum width. Each data row
                ' fills them with solid colors that show the side the maneuver went from and the
                ' side it went to.
                ws.Cells(XLNumberToLetter(lstCol) & (startRange + 1)).Value = ""
                ws.Column(lstCol).AutoFit(1)
                ws.Cells(XLNumberToLetter(lstCol) & (startRange + 1)).Value = ""
                lstCol += 1
                ws.Cells(XLNumberToLetter(lstCol) & (startRange + 1)).Value = ""
                ws.Column(lstCol).AutoFit(1)
                ws.Cells(XLNumberToLetter(lstCol) & (startRange + 1)).Value = ""
                lstCol += 1
                ws.Cells(XLNumberToLetter(lstCol) & (startRange + 1)).Value = "From"
                lstCol += 1
                ws.Cells(XLNumberToLetter(lstCol) & (startRange + 1)).Value = "To"
                lstCol += 1
                ws.Cells(XLNumberToLetter(lstCol) & (startRange + 1)).Value = "Distance lost"
                lstCol += 1
                ws.Cells(XLNumberToLetter(lstCol) & (startRange + 1)).Value = "Time Lost"
                lstCol += 1
                ws.Cells(XLNumberToLetter(lstCol) & (startRange + 1)).Value = "Time Lost HDG"
                lstCol += 1
                ws.Cells(XLNumberToLetter(lstCol) & (startRange + 1)).Value = "Time Lost GPS"
                lstCol += 1
                ' lstCol was incremented after the "Time Lost GPS" header, so endCol ends up one
                ' column past it. The header border therefore spans column 1 to that column, and
                ' the next group starts at endCol + 1.
                endCol = lstCol
                ws.Cells(startRange + 1, iCol, startRange + 1, endCol).Style.Border.BorderAround(OfficeOpenXml.Style.ExcelBorderStyle.Thick)

                ' There is one data row per maneuver, on row startCol + j for j from 0 to UBound.
                ' For example, four tacks with data starting on row 5 fill rows 5 through 8.
                For j As Integer = 0 To UBound(validTJs)
                    lstCol = iCol
                    ' The DateTime is stored as a cell value with a number format, so it stays a
                    ' real date in the spreadsheet rather than becoming text.
                    ws.Cells(XLNumberToLetter(lstCol) & (startCol + j)).Value = validTJs(j).DateTime
                    ws.Cells(XLNumberToLetter(lstCol) & (startCol + j)).Style.Numberformat.Format = "dd/mm/yy hh:mm AM/PM"
                    lstCol += 1
                    ws.Cells(XLNumberToLetter(lstCol) & (startCol + j)).Value = validTJs(j).SailsUp.Label(False, True, False)
                    lstCol += 1
                    ' A port-to-starboard maneuver shows red then lime, and any other shows lime
                    ' then red. This follows the red-port, green-starboard convention, so the left
                    ' cell is the side left and the right cell is the side joined.
                    ws.Cells(XLNumberToLetter(lstCol) & (startCol + j)).Style.Fill.PatternType = OfficeOpenXml.Style.ExcelFillStyle.Solid
                    ws.Cells(XLNumberToLetter(lstCol) & (startCol + j)).Style.Fill.BackgroundColor.SetColor(CType(IIf(validTJs(j).IsPortToStbd, Drawing.Color.Red, Drawing.Color.Lime), System.Drawing.Color))
                    lstCol += 1
                    ws.Cells(XLNumberToLetter(lstCol) & (startCol + j)).Style.Fill.PatternType = OfficeOpenXml.Style.ExcelFillStyle.Solid
                    ws.Cells(XLNumberToLetter(lstCol) & (startCol + j)).Style.Fill.BackgroundColor.SetColor(CType(IIf(validTJs(j).IsPortToStbd, Drawing.Color.Lime, Drawing.Color.Red), System.Drawing.Color))
                    lstCol += 1

                    ' A NaN distance leaves the cell empty. 0.0005399568034557236 is 1/1852,
                    ' converting meters to nautical miles, and the result keeps 3 decimals.
                    ' 3.28084 is feet per meter, rounded to whole feet, and any other unit writes
                    ' whole meters. Example: 185.2 m gives 0.1 NM, 608 ft or 185 m.
                    If Not Double.IsNaN(validTJs(j).DistanceLost_m) Then
                        Select Case uDistUnits
                            Case modUtilities.DistanceUnitsEnum.NauticalMiles
                                ws.Cells(XLNumberToLetter(lstCol) & (startCol + j)).Value = JalneRel.Misc.MathRound(validTJs(j).DistanceLost_m * 0.0005399568034557236, 3)
                            Case modUtilities.DistanceUnitsEnum.Feet
                                ws.Cells(XLNumberToLetter(lstCol) & (startCol + j)).Value = JalneRel.Misc.MathRound(validTJs(j).DistanceLost_m * 3.28084, 0)
                            Case Else
                                ws.Cells(XLNumberToLetter(lstCol) & (startCol + j)).Value = JalneRel.Misc.MathRound(validTJs(j).DistanceLost_m, 0)
                        End Select
                    End If
                    lstCol += 1
                    ' The heading-based distance follows the same NaN rule and unit conversion, in
                    ' the next column.
                    If Not Double.IsNaN(validTJs(j).DistanceLostHDG_m) Then
                        Select Case uDistUnits
                            Case modUtilities.DistanceUnitsEnum.NauticalMiles
                                ws.Cells(XLNumberToLetter(lstCol) & (startCol + j)).Value = JalneRel.Misc.MathRound(validTJs(j).DistanceLostHDG_m * 0.0005399568034557236, 3)
                            Case modUtilities.DistanceUnitsEnum.Feet
                                ws.Cells(XLNumberToLetter(lstCol) & (startCol + j)).Value = JalneRel.Misc.MathRound(validTJs(j).DistanceLostHDG_m * 3.28084, 0)
                            Case Else
                                ws.Cells(XLNumberToLetter(lstCol) & (startCol + j)).Value = JalneRel.Misc.MathRound(validTJs(j).DistanceLostHDG_m, 0)
                        End Select
                    End If
                    lstCol += 1
                    ' The GPS-based distance also follows the same NaN rule and unit conversion.
                    If Not Double.IsNaN(validTJs(j).DistanceLostGPS_m) Then
                        Select Case uDistUnits
                            Case modUtilities.DistanceUnitsEnum.NauticalMiles
                                ws.Cells(XLNumberToLetter(lstCol) & (startCol + j)).Value = JalneRel.Misc.MathRound(validTJs(j).DistanceLostGPS_m * 0.0005399568034557236, 3)
                            Case modUtilities.DistanceUnitsEnum.Feet
                                ws.Cells(XLNumberToLetter(lstCol) & (startCol + j)).Value = JalneRel.Misc.MathRound(validTJs(j).DistanceLostGPS_m * 3.28084, 0)
                            Case Else
                                ws.Cells(XLNumberToLetter(lstCol) & (startCol + j)).Value = JalneRel.Misc.MathRound(validTJs(j).DistanceLostGPS_m, 0)
                        End Select
                    End If
                    lstCol += 1
                    ' Each lost time is cast to Integer before formatting. CType from Double
                    ' rounds to the nearest whole second with halves going to even, so 12.5
                    ' becomes 12 and 13.5 becomes 14. A NaN leaves the cell empty.
                    If Not Double.IsNaN(validTJs(j).TimeLostSeconds) Then ws.Cells(XLNumberToLetter(lstCol) & (startCol + j)).Value = _
                        SecondsToHourMinuteSeconds(CType(validTJs(j).TimeLostSeconds, Integer))
                    lstCol += 1
                    If Not Double.IsNaN(validTJs(j).TimeLostHDGSeconds) Then ws.Cells(XLNumberToLetter(lstCol) & (startCol + j)).Value = _
                        SecondsToHourMinuteSeconds(CType(validTJs(j).TimeLostHDGSeconds, Integer))
                    lstCol += 1
                    If Not Double.IsNaN(validTJs(j).TimeLostGPSSeconds) Then ws.Cells(XLNumberToLetter(lstCol) & (startCol + j)).Value = _
                        SecondsToHourMinuteSeconds(CType(validTJs(j).TimeLostGPSSeconds, Integer))
                Next
                ' Draws a border around this group's data rows, startCol through startCol +
                ' UBound, from iCol to endCol.
                ws.Cells(startCol, iCol, startCol + UBound(validTJs), endCol).Style.Border.BorderAround(OfficeOpenXml.Style.ExcelBorderStyle.Thick)
                ' iCol moves to the column after this group. Every following group repeats the
                ' same pattern: titles, headers, header border, data rows, data border, then this
                ' advance.
                iCol = endCol + 1

                lstCol = iCol
                ' This group holds the seconds before and after the maneuver plus their average.
                ' BeforeLabel and AfterLabel are class members used as header text for every
                ' before/after pair.
                ws.Cells(XLNumberToLetter(lstCol) & startRange).Value = "Time"
                ws.Cells(XLNumberToLetter(lstCol) & (startRange + 1)).Value = BeforeLabel
                lstCol += 1
                ws.Cells(XLNumberToLetter(lstCol) & (startRange + 1)).Value = AfterLabel
                lstCol += 1
                ws.Cells(XLNumberToLetter(lstCol) & (startRange + 1)).Value = " (Seconds)"
                ' Here endCol is the last column actually written, with no trailing increment, so
                ' a three-column group spans iCol to iCol + 2.
                endCol = lstCol
                ws.Cells(startRange, iCol, startRange + 1, endCol).Style.Border.BorderAround(OfficeOpenXml.Style.ExcelBorderStyle.Thick)
                For j As Integer = 0 To UBound(validTJs)
                    lstCol = iCol
                    ws.Cells(XLNumberToLetter(lstCol) & (startCol + j)).Value = validTJs(j).TimeBeforeSeconds
                    lstCol += 1
                    ws.Cells(XLNumberToLetter(lstCol) & (startCol + j)).Value = validTJs(j).TimeAfterSeconds
                    lstCol += 1
                    ws.Cells(XLNumberToLetter(lstCol) & (startCol + j)).Value = validTJs(j).AvgTime
                    lstCol += 1
                Next
                ws.Cells(startCol, iCol, startCol + UBound(validTJs), endCol).Style.Border.BorderAround(OfficeOpenXml.Style.ExcelBorderStyle.Thick)
                iCol = endCol + 1

                lstCol = iCol
                ' Boat speed before and after comes from ValueBefore and ValueAfter, keyed by an
                ' AllPerfColumns member, as in every before/after group below.
                ws.Cells(XLNumberToLetter(lstCol) & startRange).Value = "BSPs"
                ws.Cells(XLNumberToLetter(lstCol) & (startRange + 1)).Value = BeforeLabel
                lstCol += 1
                ws.Cells(XLNumberToLetter(lstCol) & (startRange + 1)).Value = AfterLabel
                endCol = lstCol
                ws.Cells(startRange, iCol, startRange + 1, endCol).Style.Border.BorderAround(OfficeOpenXml.Style.ExcelBorderStyle.Thick)
                For j As Integer = 0 To UBound(validTJs)
                    lstCol = iCol
                    ws.Cells(XLNumberToLetter(lstCol) & (startCol + j)).Value = validTJs(j).ValueBefore(AllPerfColumns.BSP_kts)
                    lstCol += 1
                    ws.Cells(XLNumberToLetter(lstCol) & (startCol + j)).Value = validTJs(j).ValueAfter(AllPerfColumns.BSP_kts)
                    lstCol += 1
                Next
                ws.Cells(startCol, iCol, startCol + UBound(validTJs), endCol).Style.Border.BorderAround(OfficeOpenXml.Style.ExcelBorderStyle.Thick)
                iCol = endCol + 1

                lstCol = iCol
                ' Writes the same before and after boat speeds again, followed by the maneuver's
                ' minimum boat speed in a third column.
                ws.Cells(XLNumberToLetter(lstCol) & startRange).Value = "BSP (min)"
                ws.Cells(XLNumberToLetter(lstCol) & (startRange + 1)).Value = BeforeLabel
                lstCol += 1
                ws.Cells(XLNumberToLetter(lstCol) & (startRange + 1)).Value = AfterLabel
                lstCol += 1
                ws.Cells(XLNumberToLetter(lstCol) & (startRange + 1)).Value = " (kts)"
                endCol = lstCol
                ws.Cells(startRange, iCol, startRange + 1, endCol).Style.Border.BorderAround(OfficeOpenXml.Style.ExcelBorderStyle.Thick)
                For j As Integer = 0 To UBound(validTJs)
                    lstCol = iCol
                    ws.Cells(XLNumberToLetter(lstCol) & (startCol + j)).Value = validTJs(j).ValueBefore(AllPerfColumns.BSP_kts)
                    lstCol += 1
                    ws.Cells(XLNumberToLetter(lstCol) & (startCol + j)).Value = validTJs(j).ValueAfter(AllPerfColumns.BSP_kts)
                    lstCol += 1
                    ws.Cells(XLNumberToLetter(lstCol) & (startCol + j)).Value = validTJs(j).BSP_Min
                Next
                ws.Cells(startCol, iCol, startCol + UBound(validTJs), endCol).Style.Border.BorderAround(OfficeOpenXml.Style.ExcelBorderStyle.Thick)
                iCol = endCol + 1

                lstCol = iCol
                ' The COG and HDG groups have two columns each, with values from the GPS course
                ' and heading channels.
                ws.Cells(XLNumberToLetter(lstCol) & startRange).Value = "COG"
                ws.Cells(XLNumberToLetter(lstCol) & (startRange + 1)).Value = BeforeLabel
                lstCol += 1
                ws.Cells(XLNumberToLetter(lstCol) & (startRange + 1)).Value = AfterLabel
                endCol = lstCol
                ws.Cells(startRange, iCol, startRange + 1, endCol).Style.Border.BorderAround(OfficeOpenXml.Style.ExcelBorderStyle.Thick)
                For j As Integer = 0 To UBound(validTJs)
                    lstCol = iCol
                    ws.Cells(XLNumberToLetter(lstCol) & (startCol + j)).Value = validTJs(j).ValueBefore(AllPerfColumns.CourseGPS_T)
                    lstCol += 1
                    ws.Cells(XLNumberToLetter(lstCol) & (startCol + j)).Value = validTJs(j).ValueAfter(AllPerfColumns.CourseGPS_T)
                Next
                ws.Cells(startCol, iCol, startCol + UBound(validTJs), endCol).Style.Border.BorderAround(OfficeOpenXml.Style.ExcelBorderStyle.Thick)
                iCol = endCol + 1

                lstCol = iCol
                ws.Cells(XLNumberToLetter(lstCol) & startRange).Value = "HDG"
                ws.Cells(XLNumberToLetter(lstCol) & (startRange + 1)).Value = BeforeLabel
                lstCol += 1
                ws.Cells(XLNumberToLetter(lstCol) & (startRange + 1)).Value = AfterLabel
                endCol = lstCol
                ws.Cells(startRange, iCol, startRange + 1, endCol).Style.Border.BorderAround(OfficeOpenXml.Style.ExcelBorderStyle.Thick)
                For j As Integer = 0 To UBound(validTJs)
                    lstCol = iCol
                    ws.Cells(XLNumberToLetter(lstCol) & (startCol + j)).Value = validTJs(j).ValueBefore(AllPerfColumns.Heading_deg)
                    lstCol += 1
                    ws.Cells(XLNumberToLetter(lstCol) & (startCol + j)).Value = validTJs(j).ValueAfter(AllPerfColumns.Heading_deg)
                Next
                ws.Cells(startCol, iCol, startCol + UBound(validTJs), endCol).Style.Border.BorderAround(OfficeOpenXml.Style.ExcelBorderStyle.Thick)
                iCol = endCol + 1

                lstCol = iCol
                ' Speed over ground before and after, plus a third column with the maneuver's
                ' minimum speed over ground.
                ws.Cells(XLNumberToLetter(lstCol) & startRange).Value = "SOG (min)"
                ws.Cells(XLNumberToLetter(lstCol) & (startRange + 1)).Value = BeforeLabel
                lstCol += 1
                ws.Cells(XLNumberToLetter(lstCol) & (startRange + 1)).Value = AfterLabel
                lstCol += 1
                ws.Cells(XLNumberToLetter(lstCol) & (startRange + 1)).Value = " (kts)"
                endCol = lstCol
                ws.Cells(startRange, iCol, startRange + 1, endCol).Style.Border.BorderAround(OfficeOpenXml.Style.ExcelBorderStyle.Thick)
                For j As Integer = 0 To UBound(validTJs)
                    lstCol = iCol
                    ws.Cells(XLNumberToLetter(lstCol) & (startCol + j)).Value = validTJs(j).ValueBefore(AllPerfColumns.SOG_kts)
                    lstCol += 1
                    ws.Cells(XLNumberToLetter(lstCol) & (startCol + j)).Value = validTJs(j).ValueAfter(AllPerfColumns.SOG_kts)
                    lstCol += 1
                    ws.Cells(XLNumberToLetter(lstCol) & (startCol + j)).Value = validTJs(j).SOG_Min
                Next
                ws.Cells(startCol, iCol, startCol + UBound(validTJs), endCol).Style.Border.BorderAround(OfficeOpenXml.Style.ExcelBorderStyle.Thick)
                iCol = endCol + 1

                lstCol = iCol
                ' The AWS, TWA, AWA, TWS and TWD groups each write the before and after value of
                ' one channel, two columns each, except AWA.
                ws.Cells(XLNumberToLetter(lstCol) & startRange).Value = "AWS"
                ws.Cells(XLNumberToLetter(lstCol) & (startRange + 1)).Value = BeforeLabel
                lstCol += 1
                ws.Cells(XLNumberToLetter(lstCol) & (startRange + 1)).Value = AfterLabel
                endCol = lstCol
                ws.Cells(startRange, iCol, startRange + 1, endCol).Style.Border.BorderAround(OfficeOpenXml.Style.ExcelBorderStyle.Thick)
                For j As Integer = 0 To UBound(validTJs)
                    lstCol = iCol
                    ws.Cells(XLNumberToLetter(lstCol) & (startCol + j)).Value = validTJs(j).ValueBefore(AllPerfColumns.AWS_kts)
                    lstCol += 1
                    ws.Cells(XLNumberToLetter(lstCol) & (startCol + j)).Value = validTJs(j).ValueAfter(AllPerfColumns.AWS_kts)
                Next
                ws.Cells(startCol, iCol, startCol + UBound(validTJs), endCol).Style.Border.BorderAround(OfficeOpenXml.Style.ExcelBorderStyle.Thick)
                iCol = endCol + 1

                lstCol = iCol
                ws.Cells(XLNumberToLetter(lstCol) & startRange).Value = "TWA (360)"
                ws.Cells(XLNumberToLetter(lstCol) & (startRange + 1)).Value = BeforeLabel
                lstCol += 1
                ws.Cells(XLNumberToLetter(lstCol) & (startRange + 1)).Value = AfterLabel
                endCol = lstCol
                ws.Cells(startRange, iCol, startRange + 1, endCol).Style.Border.BorderAround(OfficeOpenXml.Style.ExcelBorderStyle.Thick)
                For j As Integer = 0 To UBound(validTJs)
                    lstCol = iCol
                    ws.Cells(XLNumberToLetter(lstCol) & (startCol + j)).Value = validTJs(j).ValueBefore(AllPerfColumns.TWAAvg_deg)
                    lstCol += 1
                    ws.Cells(XLNumberToLetter(lstCol) & (startCol + j)).Value = validTJs(j).ValueAfter(AllPerfColumns.TWAAvg_deg)
                Next
                ws.Cells(startCol, iCol, startCol + UBound(validTJs), endCol).Style.Border.BorderAround(OfficeOpenXml.Style.ExcelBorderStyle.Thick)
                iCol = endCol + 1

                lstCol = iCol
                ' The AWA group adds a third column holding the maneuver's VMG_Min value.
                ws.Cells(XLNumberToLetter(lstCol) & startRange).Value = "AWA"
                ws.Cells(XLNumberToLetter(lstCol) & (startRange + 1)).Value = BeforeLabel
                lstCol += 1
                ws.Cells(XLNumberToLetter(lstCol) & (startRange + 1)).Value = AfterLabel
                lstCol += 1
                ws.Cells(XLNumberToLetter(lstCol) & (startRange + 1)).Value = " (kts)"
                endCol = lstCol
                ws.Cells(startRange, iCol, startRange + 1, endCol).Style.Border.BorderAround(OfficeOpenXml.Style.ExcelBorderStyle.Thick)
                For j As Integer = 0 To UBound(validTJs)
                    lstCol = iCol
                    ws.Cells(XLNumberToLetter(lstCol) & (startCol + j)).Value = validTJs(j).ValueBefore(AllPerfColumns.AWAAvg_deg)
                    lstCol += 1
                    ws.Cells(XLNumberToLetter(lstCol) & (startCol + j)).Value = validTJs(j).ValueAfter(AllPerfColumns.AWAAvg_deg)
                    lstCol += 1
                    ws.Cells(XLNumberToLetter(lstCol) & (startCol + j)).Value = validTJs(j).VMG_Min
                Next
                ws.Cells(startCol, iCol, startCol + UBound(validTJs), endCol).Style.Border.BorderAround(OfficeOpenXml.Style.ExcelBorderStyle.Thick)
                iCol = endCol + 1

                lstCol = iCol
                ws.Cells(XLNumberToLetter(lstCol) & startRange).Value = "TWS"
                ws.Cells(XLNumberToLetter(lstCol) & (startRange + 1)).Value = BeforeLabel
                lstCol += 1
                ws.Cells(XLNumberToLetter(lstCol) & (startRange + 1)).Value = AfterLabel
                endCol = lstCol
                ws.Cells(startRange, iCol, startRange + 1, endCol).Style.Border.BorderAround(OfficeOpenXml.Style.ExcelBorderStyle.Thick)
                For j As Integer = 0 To UBound(validTJs)
                    lstCol = iCol
                    ws.Cells(XLNumberToLetter(lstCol) & (startCol + j)).Value = validTJs(j).ValueBefore(AllPerfColumns.TWS_kts)
                    lstCol += 1
                    ws.Cells(XLNumberToLetter(lstCol) & (startCol + j)).Value = validTJs(j).ValueAfter(AllPerfColumns.TWS_kts)
                Next
                ws.Cells(startCol, iCol, startCol + UBound(validTJs), endCol).Style.Border.BorderAround(OfficeOpenXml.Style.ExcelBorderStyle.Thick)
                iCol = endCol + 1

                lstCol = iCol
                ' TWD values are read from the TWADir_deg channel.
                ws.Cells(XLNumberToLetter(lstCol) & startRange).Value = "TWD"
                ws.Cells(XLNumberToLetter(lstCol) & (startRange + 1)).Value = BeforeLabel
                lstCol += 1
                ws.Cells(XLNumberToLetter(lstCol) & (startRange + 1)).Value = AfterLabel
                endCol = lstCol
                ws.Cells(startRange, iCol, startRange + 1, endCol).Style.Border.BorderAround(OfficeOpenXml.Style.ExcelBorderStyle.Thick)
                For j As Integer = 0 To UBound(validTJs)
                    lstCol = iCol
                    ws.Cells(XLNumberToLetter(lstCol) & (startCol + j)).Value = validTJs(j).ValueBefore(AllPerfColumns.TWADir_deg)
                    lstCol += 1
                    ws.Cells(XLNumberToLetter(lstCol) & (startCol + j)).Value = validTJs(j).ValueAfter(AllPerfColumns.TWADir_deg)
                Next
                ws.Cells(startCol, iCol, startCol + UBound(validTJs), endCol).Style.Border.BorderAround(OfficeOpenXml.Style.ExcelBorderStyle.Thick)
                iCol = endCol + 1

                lstCol = iCol
                ' The "Course Angle" header and each row's course value appear only when the
                ' maneuver's dcPerfVars holds the HeelPerManeuver_deg key. The header follows the
                ' first maneuver, while each row follows its own maneuver.
                ws.Cells(XLNumberToLetter(lstCol) & startRange).Value = IIf(TackJibeLoop = 1, "Tack Angle Range", "Jibe Angle Range")
                ws.Cells(XLNumberToLetter(lstCol) & (startRange + 1)).Value = "Compass Heading Angle"
                lstCol += 1
                If validTJs(0).dcPerfVars.ContainsKey(AllPerfColumns.HeelPerManeuver_deg) Then
                    ws.Cells(XLNumberToLetter(lstCol) & (startRange + 1)).Value = "Course Angle"
                    lstCol += 1
                End If
                ws.Cells(XLNumberToLetter(lstCol) & (startRange + 1)).Value = "Polar Heading Angle"
                lstCol += 1
                ws.Cells(XLNumberToLetter(lstCol) & (startRange + 1)).Value = "Course over Ground Angle"
                lstCol += 1
                ws.Cells(XLNumberToLetter(lstCol) & (startRange + 1)).Value = "Polar Angle"
                endCol = lstCol
                ws.Cells(startRange, iCol, startRange + 1, endCol).Style.Border.BorderAround(OfficeOpenXml.Style.ExcelBorderStyle.Thick)
                For j As Integer = 0 To UBound(validTJs)
                    lstCol = iCol
                    ' The first column is computed from the average TWA before and after, rounded
                    ' to one decimal. For a tack it is |before| + |after|, so 42 and -44 give
                    ' 86.0. For a jibe it is 360 minus both, so 150 and -145 give 65.0.
                    If validTJs(j).IsTack Then
                        ws.Cells(XLNumberToLetter(lstCol) & (startCol + j)).Value = _
                            JalneRel.Misc.MathRound(Math.Abs(validTJs(j).ValueBefore(AllPerfColumns.TWAAvg_deg)) + _
                                       Math.Abs(validTJs(j).ValueAfter(AllPerfColumns.TWAAvg_deg)), 1)
                    Else
                        ws.Cells(XLNumberToLetter(lstCol) & (startCol + j)).Value = _
                             JalneRel.Misc.MathRound(360 - Math.Abs(validTJs(j).ValueBefore(AllPerfColumns.TWAAvg_deg)) - _
                                        Math.Abs(validTJs(j).ValueAfter(AllPerfColumns.TWAAvg_deg)), 1)
                    End If
                    lstCol += 1
                    ' The remaining columns are the heading, optional course, COG and polar angle
                    ' ranges, taken as stored on the maneuver.
                    ws.Cells(XLNumberToLetter(lstCol) & (startCol + j)).Value = validTJs(j).TJAngleRangeHDG
                    If validTJs(j).dcPerfVars.ContainsKey(AllPerfColumns.HeelPerManeuver_deg) Then
                        lstCol += 1
                        ws.Cells(XLNumberToLetter(lstCol) & (startCol + j)).Value = validTJs(j).TJAngleRangeCSE
                    End If
                    lstCol += 1
                    ws.Cells(XLNumberToLetter(lstCol) & (startCol + j)).Value = validTJs(j).TJAngleRangeCOG
                    lstCol += 1
                    ws.Cells(XLNumberToLetter(lstCol) & (startCol + j)).Value = validTJs(j).TJAngleRangePolar
                Next
                ws.Cells(startCol, iCol, startCol + UBound(validTJs), endCol).Style.Border.BorderAround(OfficeOpenXml.Style.ExcelBorderStyle.Thick)
                iCol = endCol + 1

                lstCol = iCol
                ' The rotation group holds start and end times, their difference, the TWA at the
                ' end of rotation, and the largest rotation with its time.
                ws.Cells(XLNumberToLetter(lstCol) & startRange).Value = "Rotation"
                ws.Cells(XLNumberToLetter(lstCol) & (startRange + 1)).Value = "Start Time"
                lstCol += 1
                ws.Cells(XLNumberToLetter(lstCol) & (startRange + 1)).Value = "End Time"
                lstCol += 1
                ws.Cells(XLNumberToLetter(lstCol) & (startRange + 1)).Value = "Timespan"
                lstCol += 1
                ws.Cells(XLNumberToLetter(lstCol) & (startRange + 1)).Value = "TWA end"
                lstCol += 1
                ' The "Max Rotation" title sits over the fifth column of this group, on the same
                ' title row as "Rotation".
                ws.Cells(XLNumberToLetter(lstCol) & startRange).Value = "Max Rotation"
                ws.Cells(XLNumberToLetter(lstCol) & (startRange + 1)).Value = "Max (deg)"
                lstCol += 1
                ws.Cells(XLNumberToLetter(lstCol) & (startRange + 1)).Value = "Time (sec)"
                endCol = lstCol
                ws.Cells(startRange, iCol, startRange + 1, endCol).Style.Border.BorderAround(OfficeOpenXml.Style.ExcelBorderStyle.Thick)
                For j As Integer = 0 To UBound(validTJs)
                    lstCol = iCol
                    ws.Cells(XLNumberToLetter(lstCol) & (startCol + j)).Value = validTJs(j).TimeStartRotation
                    lstCol += 1
                    ws.Cells(XLNumberToLetter(lstCol) & (startCol + j)).Value = validTJs(j).TimeEndRotation
                    lstCol += 1
                    ' Taken in Long: an unset rotation time holds Integer.MinValue, which would overflow an Integer.
                    ws.Cells(XLNumberToLetter(lstCol) & (startCol + j)).Value = CLng(validTJs(j).TimeEndRotation) - validTJs(j).TimeStartRotation
                    lstCol += 1
                    ws.Cells(XLNumberToLetter(lstCol) & (startCol + j)).Value = validTJs(j).TWAEndOfRotation
                    lstCol += 1
                    ' Math.Abs drops the sign, so rotations to either side and their times show as
                    ' positive numbers.
                    ws.Cells(XLNumberToLetter(lstCol) & (startCol + j)).Value = Math.Abs(validTJs(j).Rotation_Max)
                    lstCol += 1
                    ws.Cells(XLNumberToLetter(lstCol) & (startCol + j)).Value = Math.Abs(validTJs(j).TimeRotation_Max)
                Next
                ws.Cells(startCol, iCol, startCol + UBound(validTJs), endCol).Style.Border.BorderAround(OfficeOpenXml.Style.ExcelBorderStyle.Thick)
                iCol = endCol + 1

                lstCol = iCol
                ' In the rudder group, a NaN maximum leaves both cells empty because lstCol
                ' advances only inside the If.
                ws.Cells(XLNumberToLetter(lstCol) & startRange).Value = "Rudder"
                ws.Cells(XLNumberToLetter(lstCol) & (startRange + 1)).Value = "Max (deg)"
                lstCol += 1
                ws.Cells(XLNumberToLetter(lstCol) & (startRange + 1)).Value = "Time (sec)"
                endCol = lstCol
                ws.Cells(startRange, iCol, startRange + 1, endCol).Style.Border.BorderAround(OfficeOpenXml.Style.ExcelBorderStyle.Thick)
                For j As Integer = 0 To UBound(validTJs)
                    lstCol = iCol
                    If Not Double.IsNaN(Math.Abs(validTJs(j).Rudder_Max)) Then
                        ws.Cells(XLNumberToLetter(lstCol) & (startCol + j)).Value = Math.Abs(validTJs(j).Rudder_Max)
                        lstCol += 1
                        ws.Cells(XLNumberToLetter(lstCol) & (startCol + j)).Value = Math.Abs(validTJs(j).TimeRudder_Max)
                    End If
                Next
                ws.Cells(startCol, iCol, startCol + UBound(validTJs), endCol).Style.Border.BorderAround(OfficeOpenXml.Style.ExcelBorderStyle.Thick)

                ' Moves the row cursor below the block, to the last data row plus three. For
                ' example, four maneuvers with data on rows 5 to 8 give iRow 11, so two blank rows
                ' separate the blocks.
                If IsNothing(validTJs) Then
                    iRow = startCol + 2
                Else
                    iRow = startCol + UBound(validTJs) + 3
                End If
            Next
' Reached at the normal end of the loop, or by the GoTo when no maneuvers exist.
NextDisk:
            '-------------------------------------------------

            ws.Cells(FirstColumn & "1:" & XLNumberToLetter(ws.Dimension.End.Column)).Style.HorizontalAlignment = OfficeOpenXml.Style.ExcelHorizontalAlignment.Center
            ' Auto-fits every used column from column 2 on, with a minimum width of 3. Column 1 is
            ' skipped so it keeps the width of 18 set for the time column. When only the title and
            ' message exist, the last used column is 1 and the loop does not run.
            For Col As Integer = 2 To ws.Dimension.End.Column
                ws.Column(Col).AutoFit(3)
            Next

            'Save the new workbook. We haven't specified the filename so use the Save as method.
            ep.SaveAs(New System.IO.FileInfo(tmpFile))

            ' The package is disposed on the success path here. If SaveAs throws, the Catch
            ' disposes it instead.
            ep.Dispose()

            Return tmpFile
        Catch ex As Exception
            ' ep is still Nothing when the failure comes before the package is created, for
            ' example from GetTmpFile.
            If Not IsNothing(ep) Then ep.Dispose()
            err = ex.Message
            ' An empty string signals failure, and err carries the exception message.
            Return ""
        End Try

    End Function
    '*************************************************************
End Class
