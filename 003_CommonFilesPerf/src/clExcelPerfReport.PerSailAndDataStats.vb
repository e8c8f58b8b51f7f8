' Builds two kinds of Excel report with EPPlus, saves each workbook to a temporary .xlsx file and
' returns that file's path, or an empty string with the message in err.
' CreateTWSTWA_PerSail_Report fills one worksheet with a TWS by TWA bin table for each tack. Each
' cell lists the sails with time in that bin, and a per-sail time summary sits below each table.
' CreateDataStatsReport writes each stats object's x and y columns side by side and places a
' clustered column chart over them, three charts per row. Both functions switch the thread culture
' to en-US while writing and restore the caller's culture in Finally.
Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesUtil.clsDataFileParseSortUsingTypes
Imports TenTec.Windows.iGridLib.iGColPattern
Imports CommonFilesUtil
Imports CommonFilesUtil.clErrorHandling
Imports CommonFilesUtil.JalneRel
Imports OfficeOpenXml
Imports OfficeOpenXml.Drawing.Chart
Imports OfficeOpenXml.Drawing
Imports OfficeOpenXml.Style
Imports System.Drawing

Partial Public Class clExcelPerfReport

#Region "Create TWS TWA Report"
    '**************************************************************************************
    ' When this is called there is only single column of TWS/TWA Added on the side of the TWS/TWA table.
    '
    '**************************************************************************************


    Public Function CreateTWSTWA_PerSail_Report(ByVal SailsUp() As String, _
                                        ByVal dcSailsUpToColour As Dictionary(Of String, Color), _
                        ByVal dcStatsBoth As Dictionary(Of String, Double(,)), _
                        ByVal dcStatsP As Dictionary(Of String, Double(,)), _
                        ByVal dcStatsS As Dictionary(Of String, Double(,)), _
                        ByVal TWS_Bin() As Double, _
                        ByVal TWA_Bin() As Double, _
                        ByVal bDisplayPortStbd As Boolean, _
                        ByVal title As String, _
                        ByVal units As String, _
                        ByVal bTwaAtTop As Boolean, _
                        ByVal bTwaAsc As Boolean, _
                        ByVal bTwsAsc As Boolean, _
                        ByRef err As String) As String


        Dim p As ExcelPackage = Nothing
        ' Captured before the Try so the Finally block can restore it on every exit path,
        ' including the early return for a bad sail array.
        Dim prevCulture As System.Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture
        Try

            ' A Nothing or zero-length array fails here because the Length is used as a Boolean,
            ' where 0 is False. The function then returns "" with err set before any workbook is
            ' created.
            If Not IsNothing(SailsUp) AndAlso SailsUp.Length Then
            Else
                err = "Invalid Sail Up Array"
                Return ""
            End If

            ' en-US keeps decimal points in the written numbers. The caller's culture is
            ' restored on return.
            System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
            ' eh is used here without a Nothing check, unlike in CreateDataStatsReport.
            eh.Message("Creating Excel Workbook for Performance Report", MessageTypeEnum.Debug)
            eh.SetProgressBarValue(0)


            '*****************************************************************************
            ' General declarations
            '*****************************************************************************

            Dim TempFile As String = GetTmpFile(".xlsx")


            ' The package is kept in p, declared outside the Try, so the Catch block can dispose
            ' it if any later step throws.
            p = New ExcelPackage
            Dim wb As ExcelWorkbook = p.Workbook
            wb.Properties.Title = "Reports"


            '*****************************************************************************
            ' Create Bin Worksheet
            '*****************************************************************************

            Dim binWor As ExcelWorksheet = wb.Worksheets.Add("Bin Reports")
            ' Writing starts at row 3 because row 1 receives the title after all tables are
            ' written. Every block below advances this running row.
            Dim iCummulativeRow As Integer = 3


            ' we need to define the background colour of the bin table.
            Dim bkgndColorPort As Color = MixColoursWeight(Color.Red, 1, Color.White, 4)
            ' These tints fill empty bins and the time rows of the summary, but only for the Port
            ' and Stbd tables. The Both table leaves them unfilled.
            Dim bkgndColorStbd As Color = MixColoursWeight(Color.Lime, 1, Color.White, 4)


            ' Both is always written first. Port and Stbd follow only when bDisplayPortStbd is
            ' set, so the sheet holds one or three tables.
            Dim SailTackEnumList As New List(Of TackEnum)
            SailTackEnumList.Add(TackEnum.Both)
            If bDisplayPortStbd Then
                SailTackEnumList.Add(TackEnum.Port)
                SailTackEnumList.Add(TackEnum.Stbd)
            End If


            For Each eTack As TackEnum In SailTackEnumList


                ' These arrays are re-created for each tack, so text and colours from the previous
                ' tack do not carry over. Each stats array is indexed (TWS bin, TWA bin), matching
                ' these bounds.
                Dim strBin(UBound(TWS_Bin), UBound(TWA_Bin)) As String
                Dim backColorBin(UBound(TWS_Bin), UBound(TWA_Bin)) As Color
                Dim borderColorBin(UBound(TWS_Bin), UBound(TWA_Bin)) As Color

                'refer to the appropriate stats dictionary
                Dim dcStats As Dictionary(Of String, Double(,))
                Select Case eTack
                    Case TackEnum.Port
                        dcStats = dcStatsP
                    Case TackEnum.Stbd
                        dcStats = dcStatsS
                    Case Else
                        dcStats = dcStatsBoth
                End Select

                '*****Declare dictionary to store time at each sail for the summary table displayed below the bin table******
                Dim dcSailsUpToTimes As New Dictionary(Of String, Double)

                ' Every sail key is seeded with 0 so the += below can accumulate into it. Each
                ' sail in SailsUp must be a key of the current tack's dictionary, or the summary
                ' lookup throws and the Catch returns "".
                For Each sailNmeCheck As String In dcStats.Keys
                    dcSailsUpToTimes.Add(sailNmeCheck, 0)
                Next
                '*****************************************************************************

                Dim i As Integer

                For i = 0 To UBound(TWS_Bin)

                    For o As Integer = 0 To UBound(TWA_Bin)

                        ' Transparent marks a cell that no sail has coloured yet. Both the colour
                        ' choice below and the empty-bin fill rely on this value.
                        backColorBin(i, o) = Color.Transparent
                        borderColorBin(i, o) = Color.Transparent

                        ' Only add sails to the table if data is present, otherwise carry on as there is no data to add.
                        If dcStats.Count = 0 Then ' have they selected sails?
                        Else
                            '*****************************************************************************
                            ' Each cell of the table can contain multiple sails, depending on how many sails are selected
                            ' Add sails one at and time and seperate multiple sails by a line break
                            '*****************************************************************************

                            '*****Only sails having some time in the bin are stored in the dictionary*******
                            Dim dcSailsUpToTimePerBin As New Dictionary(Of String, Double)

                            'added check to see only plot bin for valid sail 
                            For Each sailNme As String In dcStats.Keys
                                ' Bins with zero time are skipped, so a bin where no sail has time
                                ' keeps an empty string and a transparent colour.
                                If Not dcStats(sailNme)(i, o) = 0 Then
                                    dcSailsUpToTimePerBin.Add(sailNme, dcStats(sailNme)(i, o))
                                    dcSailsUpToTimes(sailNme) += dcStats(sailNme)(i, o)
                                End If
                            Next

                            ' Sorting by time, largest first, puts the dominant sail at the top of
                            ' the cell text and makes it the one that sets the fill colour. The
                            ' second sail sets the border.
                            dcSailsUpToTimePerBin = (From entry In dcSailsUpToTimePerBin Order By entry.Value Descending) _
                                .ToDictionary(Function(ByVal kvp As KeyValuePair(Of String, Double)) kvp.Key, _
                                              Function(ByVal kvp As KeyValuePair(Of String, Double)) kvp.Value)


                            ' Iterating the rebuilt dictionary yields the sorted order, because
                            ' ToDictionary inserts the entries in that order and none are removed.
                            For Each sailNme As String In dcSailsUpToTimePerBin.Keys

                                ' The first entry gets no separator because an unset array
                                ' element is Nothing, and VB compares Nothing as equal to "".
                                ' For example, two sails give "Genoa 1.25" & vbLf & "Main 0.5".
                                strBin(i, o) += IIf(strBin(i, o) = "", "", vbLf) & sailNme & " " & _
                                        CommonFilesUtil.JalneRel.Misc.MathRound(dcSailsUpToTimePerBin(sailNme), 2)

                                ' pick the colour of the first 2 sails
                                If backColorBin(i, o) = Color.Transparent Then  'fist sail 
                                    ' The first sail gives the cell fill and the second gives the
                                    ' border; a third or later sail adds text only. A sail missing
                                    ' from dcSailsUpToColour throws here.
                                    backColorBin(i, o) = dcSailsUpToColour(sailNme)
                                ElseIf borderColorBin(i, o) = Color.Transparent Then
                                    borderColorBin(i, o) = dcSailsUpToColour(sailNme)
                                End If

                            Next

                            '*****************************************************************************
                        End If
                    Next
                Next


                'Now fill in the bins that have no data
                For i = 0 To UBound(TWS_Bin)
                    For o As Integer = 0 To UBound(TWA_Bin)
                        ' Only bins still transparent, which are those with no sail time, get the
                        ' tack tint. Under Both they stay transparent.
                        If backColorBin(i, o) = Color.Transparent Then
                            If eTack = TackEnum.Port Then
                                backColorBin(i, o) = bkgndColorPort
                            ElseIf eTack = TackEnum.Stbd Then
                                backColorBin(i, o) = bkgndColorStbd
                            End If
                        End If
                    Next
                Next


                ' The heading text and tackColor follow the same tack order as the stats selection
                ' above.
                Dim str_Tack As String
                Dim tackColor As Color

                Select Case eTack
                    Case TackEnum.Port
                        str_Tack = "Port Tack (" & units & ")"
                        tackColor = Color.Red
                    Case TackEnum.Stbd
                        str_Tack = "Starboard Tack (" & units & ")"
                        tackColor = Color.Lime
                    Case Else
                        str_Tack = "Port and Starboard Tacks (" & units & ")"
                        tackColor = Color.LightGray

                End Select
                ' The progress bar moves 10 per tack after the initial reset to 0, so one tack
                ' adds 10 and three tacks add 30.
                eh.Message("Writing Bin Table " + str_Tack, MessageTypeEnum.Normal)


                eh.IncrementProgressBarValue(10)

                ' The tack heading sits in column A on its own row, one row above the bin table.
                binWor.Cells("A" & CStr(iCummulativeRow)).Value = str_Tack
                binWor.Cells("A" & CStr(iCummulativeRow)).AutoFitColumns(6)
                binWor.Cells("A" & CStr(iCummulativeRow)).Style.Font.Size = 12
                binWor.Cells("A" & CStr(iCummulativeRow)).Style.Font.Bold = True

                ' The running row now points at the first row of the bin table.
                iCummulativeRow += 1


                ' -------------------|
                ' Table of Polar Data|
                ' -------------------|

                iCummulativeRow = CreateExcelBinTable(wb, binWor, _
                                                      TWS_Bin, TWA_Bin, strBin, Nothing, False, Nothing, _
                                                      backColorBin, borderColorBin, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, _
                                                      "A", iCummulativeRow, _
                                                      False, True, Style.ExcelBorderStyle.Medium, Color.Black, _
                                                      bTwaAtTop, bTwaAsc, bTwsAsc, False, Nothing, ExcelShapeCount)
                '*************************************************************************************
                ' Write the time spent at each sail for each Port and Stbd tack into the table
                '*************************************************************************************
                iCummulativeRow += 3

                ' The summary block uses three rows. Row r holds sail names from column D onward,
                ' row r+1 holds time rounded to 2 places, and row r+2 holds a
                ' day/hour/minute/second string when units is "hours". For example, three sails
                ' occupy D, E and F.
                binWor.Cells("A" & CStr(iCummulativeRow)).Value = "Time spent per sail up"
                binWor.Cells("A" & CStr(iCummulativeRow)).Style.Font.Bold = True

                binWor.Cells("A" & CStr(iCummulativeRow + 1)).Value = str_Tack
                binWor.Cells("A" & CStr(iCummulativeRow + 1)).Style.Font.Bold = True


                ' After this loop i is one past the last sail index, so the border below uses
                ' XLNumberToLetter(i + 3) to reach the same column as the last sail, which was written at
                ' XLNumberToLetter(UBound(SailsUp) + 4).
                For i = 0 To UBound(SailsUp)

                    ' Column i+4 puts the first sail in D, leaving A to C for the two labels
                    ' written above.
                    binWor.Cells(XLNumberToLetter(i + 4) & CStr(iCummulativeRow)).Value = SailsUp(i)
                    binWor.Cells(XLNumberToLetter(i + 4) & CStr(iCummulativeRow)).Style.Font.Bold = True

                    ' set the background colour

                    If dcSailsUpToColour.ContainsKey(SailsUp(i)) Then
                        binWor.Cells(XLNumberToLetter(i + 4) & CStr(iCummulativeRow)).Style.Fill.PatternType = Style.ExcelFillStyle.Solid
                        binWor.Cells(XLNumberToLetter(i + 4) & CStr(iCummulativeRow)).Style.Fill.BackgroundColor.SetColor(dcSailsUpToColour(SailsUp(i)))
                    End If

                    ' Write decimal format if time ratio
                    binWor.Cells(XLNumberToLetter(i + 4) & CStr(iCummulativeRow + 1)).Value = Math.Round(dcSailsUpToTimes(SailsUp(i)), 2)
                    ' Math.Round in the line above writes a number rather than text, so Excel can
                    ' still calculate with these cells.
                    binWor.Cells(XLNumberToLetter(i + 4) & CStr(iCummulativeRow + 1)).Style.Font.Bold = False


                    ' Write hh:mm:ss format if time measured
                    If units = "hours" Then
                        ' This row is written only when units is "hours", which is why the border
                        ' below spans two or three rows depending on the same test.
                        binWor.Cells(XLNumberToLetter(i + 4) & CStr(iCummulativeRow + 2)).Value = HoursToDayHoursMinuteSecondsString(dcSailsUpToTimes(SailsUp(i)))
                        binWor.Cells(XLNumberToLetter(i + 4) & CStr(iCummulativeRow + 2)).Style.Font.Bold = False
                    End If

                    ' Port and Stbd time cells get the same tint as that tack's empty bins. Under
                    ' Both they are left unfilled.
                    If eTack = TackEnum.Port Then
                        binWor.Cells(XLNumberToLetter(i + 4) & CStr(iCummulativeRow + 1)).Style.Fill.PatternType = Style.ExcelFillStyle.Solid
                        binWor.Cells(XLNumberToLetter(i + 4) & CStr(iCummulativeRow + 1)).Style.Fill.BackgroundColor.SetColor(bkgndColorPort)

                        binWor.Cells(XLNumberToLetter(i + 4) & CStr(iCummulativeRow + 2)).Style.Fill.PatternType = Style.ExcelFillStyle.Solid
                        binWor.Cells(XLNumberToLetter(i + 4) & CStr(iCummulativeRow + 2)).Style.Fill.BackgroundColor.SetColor(bkgndColorPort)

                    ElseIf eTack = TackEnum.Stbd Then
                        binWor.Cells(XLNumberToLetter(i + 4) & CStr(iCummulativeRow + 1)).Style.Fill.PatternType = Style.ExcelFillStyle.Solid
                        binWor.Cells(XLNumberToLetter(i + 4) & CStr(iCummulativeRow + 1)).Style.Fill.BackgroundColor.SetColor(bkgndColorStbd)

                        binWor.Cells(XLNumberToLetter(i + 4) & CStr(iCummulativeRow + 2)).Style.Fill.PatternType = Style.ExcelFillStyle.Solid
                        binWor.Cells(XLNumberToLetter(i + 4) & CStr(iCummulativeRow + 2)).Style.Fill.BackgroundColor.SetColor(bkgndColorStbd)
                    End If

                Next '** next sail **
                '************************************************************************

                ' Write a border around the time table and write the column headings in bold
                binWor.Cells("A" & CStr(iCummulativeRow) & ":" & XLNumberToLetter(i + 3) & _
                             CStr(iCummulativeRow + IIf(units = "hours", 2, 1))).Style.Border.BorderAround(Style.ExcelBorderStyle.Medium, Color.Black)
                ' Dimension.End.Column is the widest used column on the sheet so far, which may
                ' come from the bin table above. Bold and centring therefore reach past the last
                ' sail column.
                binWor.Cells("A" & CStr(iCummulativeRow) & ":" & XLNumberToLetter(binWor.Dimension.End.Column) & CStr(iCummulativeRow)).Style.Font.Bold = True
                binWor.Cells("A" & CStr(iCummulativeRow) & ":" & XLNumberToLetter(binWor.Dimension.End.Column) & CStr(iCummulativeRow + 2)).Style.HorizontalAlignment = Style.ExcelHorizontalAlignment.Center

                ' Moves past the two or three summary rows and leaves blank rows before the next
                ' tack's heading.
                iCummulativeRow += 5

            Next

            ' include a dated title
            binWor.Cells("A1").Value = title
            ' The title is written last into A1, the row kept free by starting the running row at
            ' 3.
            binWor.Cells("A1").Style.Font.Size = 14
            binWor.Cells("A1").Style.Font.Bold = True


            ' The saved temp file is the result. The package is disposed here because the Finally
            ' block only restores the culture.
            p.SaveAs(New System.IO.FileInfo(TempFile))
            p.Dispose()

            Return TempFile


        Catch ex As Exception
            ' On any failure the partial workbook is disposed and no file path is returned. The
            ' caller must check err, because "" is the only sign of failure.
            If Not IsNothing(p) Then p.Dispose()
            err = ex.Message
            Return ""
        Finally
            ' Runs on every exit, including a Return inside the Try, so the caller's culture comes
            ' back whether the report succeeded or not.
            System.Threading.Thread.CurrentThread.CurrentCulture = prevCulture
        End Try

    End Function

    ''' <summary>
    ''' Each element of CS becomes one block of columns plus one chart on the "Stats Table" sheet.
    ''' The result is the temp file path, or "" with err set.
    ''' </summary>
    Public Function CreateDataStatsReport(ByVal CS() As clDataStats, ByRef err As String) As String

        Dim p As ExcelPackage = Nothing
        Dim prevCulture As System.Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture
        Try
            ' Only a Nothing array is rejected. An empty array passes, and the loop below simply
            ' does not run.
            If IsNothing(CS) Then
                err = "Charting data arrat is empty"
                Return ""
            End If

            'make sure we're using enUS number separators
            '**********************************************************************************
            System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
            '**********************************************************************************

            err = ""
            ' err is cleared after the Nothing check, so a successful call returns with an empty
            ' err.
            Dim TempFile As String = GetTmpFile(".xlsx")


            '*****************************************************************************
            ' General declarations
            '*****************************************************************************

            p = New ExcelPackage
            Dim wb As ExcelWorkbook = p.Workbook
            wb.Properties.Title = "Scatter Stats"


            '*****************************************************************************
            ' Create Summary Worksheet
            '*****************************************************************************

            Dim ws As ExcelWorksheet = wb.Worksheets.Add("Stats Table")

            ' Despite its name, categoryRow is a column number. Starting at -1 means the first +=
            ' 2 gives column 1 (A).
            Dim categoryRow As Integer = -1

            ' Chart size in pixels: 500 wide and 300 high. These values also set the step between
            ' chart positions.
            Dim cY As Integer = 300
            Dim cX As Integer = 500
            ' YPos is the pixel offset from the top and XPos the offset from the left, passed to
            ' SetPosition in that order.
            Dim YPos As Integer = 0
            Dim XPos As Integer = 0

            For i As Integer = 0 To UBound(CS)


                '*************************************************************************************
                ' Report on progress
                '*************************************************************************************
                If Not IsNothing(eh) Then
                    ' The bar is set as a fraction, so with 4 objects it moves through 1/4, 2/4,
                    ' 3/4 and 4/4.
                    eh.SetProgressBarValue(i + 1, CS.Length)
                    eh.Message("Creating Chart and Stats Table for " & CS(i).ChartTitle, MessageTypeEnum.Normal)
                End If


                'this sets up title
                categoryRow += 2
                ' xCol remembers this block's x column so the chart series can address it after
                ' categoryRow has moved on.
                Dim xCol As Integer = categoryRow


                '*************************************************************************************
                ' Set up titles in the worksheet
                '*************************************************************************************
                ws.Cells(XLNumberToLetter(categoryRow) & CStr(1)).Value = CS(i).xAxisLabel


                For j As Integer = 0 To UBound(CS(i).xData)
                    ' IsScalar chooses numeric xData or text xStringData for the x column. The row
                    ' count always comes from xData, so xData must have the right length even for
                    ' text categories.
                    If CS(i).IsScalar Then
                        ws.Cells(XLNumberToLetter(categoryRow) & CStr(j + 2)).Value = CS(i).xData(j)
                    Else
                        ws.Cells(XLNumberToLetter(categoryRow) & CStr(j + 2)).Value = CS(i).xStringData(j)
                    End If
                Next

                ' fill in the rest of the stats data

                For k As Integer = 0 To CS(i).numSeries - 1
                    ' Each y series takes the next column to the right of the x column. For
                    ' example, with two series the first block uses A, B and C, and the next
                    ' block's x column becomes E, leaving D blank.
                    categoryRow += 1
                    ws.Cells(XLNumberToLetter(categoryRow) & CStr(1)).Value = CS(i).ySeriesLabel(k)


                    For j As Integer = 0 To UBound(CS(i).xData)
                        ' Row j+2 lines each y value up with the x value in the same row, below
                        ' the header in row 1.
                        ws.Cells(XLNumberToLetter(categoryRow) & CStr(j + 2)).Value = CS(i).ySeries(k)(j)
                    Next
                Next

                '****************************************************************************
                ' Add Chart
                '****************************************************************************

                Dim dataChart As ExcelChart = ws.Drawings.AddChart(GetXLLetterO("E"), eChartType.ColumnClustered)
                dataChart.Title.Text = CS(i).ChartTitle
                dataChart.SetSize(cX, cY)
                dataChart.SetPosition(YPos, XPos)


                dataChart.XAxis.Title.Text = CS(i).xAxisLabel
                dataChart.XAxis.Title.Font.Size = 8

                dataChart.YAxis.Title.Text = CS(i).yAxisLabel
                dataChart.YAxis.Title.Font.Size = 8

                ' The y axis is fixed from 0 to yAxisMax rather than scaled to the data, so
                ' yAxisMax must cover the largest value for the columns to be fully shown.
                dataChart.YAxis.MinValue = 0
                dataChart.YAxis.MaxValue = CS(i).yAxisMax
                dataChart.YAxis.MinorTickMark = eAxisTickMark.None


                ' This loop runs over ySeries.Length while the table loop uses numSeries, so the
                ' two counts must agree for every series to point at a written column.
                For j As Integer = 0 To CS(i).ySeries.Length - 1
                    '  --- throw in a column chart ---------
                    Dim lineSerie As ExcelChartSerie = dataChart.Series.Add(ExcelCellBase.GetAddress(2, xCol + 1 + j, CS(i).ySeries(0).Length + 1, xCol + 1 + j), ExcelCellBase.GetAddress(2, xCol, CS(i).ySeries(j).Length + 1, xCol))
                    lineSerie.Header = CS(i).ySeriesLabel(j)

                    lineSerie.Fill.Color = CS(i).colour(j)

                    lineSerie.Border.Fill.Color = CS(i).BorderColour(j)
                    lineSerie.Border.LineStyle = eLineStyle.Solid
                    lineSerie.Border.Width = 1

                Next

                ' A legend is shown only when there is more than one series. A single series
                ' relies on the chart title.
                If CS(i).ySeries.Length > 1 Then
                    dataChart.Legend.Position = eLegendPosition.Bottom
                Else
                    dataChart.Legend.Remove()
                End If

                ' Three charts per row: after every third chart the position returns to the left
                ' edge and drops one chart height. For example, chart 4 lands at top 300, left 0.
                If (i + 1) Mod 3 = 0 Then
                    XPos = 0
                    YPos += cY
                Else
                    XPos += cX
                End If

            Next


            ' Saved once after all charts are placed, then disposed. The path of the temp file is
            ' the result.
            p.SaveAs(New System.IO.FileInfo(TempFile))
            p.Dispose()



            Return TempFile


        Catch ex As Exception
            ' Disposes the partial package on failure and returns "" with the exception message in
            ' err.
            If Not IsNothing(p) Then p.Dispose()
            err = ex.Message
            Return ""
        Finally
            ' Restores the caller's culture whether the report succeeded, failed or returned
            ' early.
            System.Threading.Thread.CurrentThread.CurrentCulture = prevCulture
        End Try

    End Function

#End Region


End Class
