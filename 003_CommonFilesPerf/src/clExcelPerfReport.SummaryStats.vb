' Writes a per-boat summary block into an EPPlus worksheet. The block has a header row of
' statistic labels, then one row per phase group whose cells are formulas pointing at that group's
' totals row elsewhere on the sheet. SummaryStats_2x2 first builds a column layout from the report
' options into parallel arrays that share one index: it counts the leading option columns, then
' adds one to four statistic columns per variable. It then uses those arrays to write labels,
' formulas, fills and borders. The caller supplies arrTotal, one source row number per group in
' arrGroupsOmni, and uses the returned row to continue below the block.
Imports CommonFilesUtil
Imports CommonFilesPerf.PerformanceObjects
Imports OfficeOpenXml
Imports OfficeOpenXml.Style
Imports System.Globalization
Imports System.Threading

Partial Public Class clExcelPerfReport

    Partial Public Class clCreatePhasesReport_Thread

        ''' <summary>
        ''' Alias used in this file to clear the status, reset the progress bar and report errors
        ''' once the block has been written.
        ''' </summary>
        Private ReadOnly Property perrh As clErrorHandling
            Get
                Return eh
            End Get
        End Property

        ''' <summary>
        ''' Returns 0 without writing anything when the options, totals or variable list are missing
        ''' or empty. Otherwise the result is iRow plus the group count plus four. For example, iRow
        ''' = 10 with 4 groups gives header row 11, data rows 12–15 and a return of 18, leaving rows
        ''' 16–17 blank. If a worksheet call throws, the error is reported and the function returns
        ''' the row value reached so far, or 0 if the header row had not yet been set.
        ''' </summary>
        Private Function SummaryStats_2x2(ByVal wks As ExcelWorksheet, ByVal iRow As Integer _
                                        , ByVal arrTotal As Integer(), ByVal arrGroupsOmni As List(Of String), ByVal arrGroupsTws As List(Of Integer) _
                                        , ByVal po As clPhaseReportOptions) As Integer
            ' Returns last row used
            If IsNothing(po) Then
                Return 0
            ElseIf IsNothing(arrTotal) OrElse arrTotal.Length = 0 Then
                Return 0
            ElseIf IsNothing(po.arrVariables) OrElse po.arrVariables.Count = 0 Then
                Return 0
            End If

            ' Missing group lists become empty lists, so the later group loops simply write no
            ' data rows.
            If IsNothing(arrGroupsOmni) Then
                arrGroupsOmni = New List(Of String)
            End If
            ' True when any of the three grouping levels is by tack; later it switches data-row
            ' fills between pink for labels containing gccSummaryPort and green for the rest.
            Dim gbTack As Boolean = (po.GroupPhasesBy = PerformanceObjects.PhasesGroupByEnum.Tack _
                                     Or po.GroupPhasesBy2 = PerformanceObjects.PhasesGroupByEnum.Tack _
                                     Or po.GroupPhasesBy3 = PerformanceObjects.PhasesGroupByEnum.Tack)
            If IsNothing(arrGroupsTws) Then
                arrGroupsTws = New List(Of Integer)
            End If

            ' Pads TWS legend values with zeros so arrGroupsTws(i) exists for every group written
            ' in the legend loop. For example, 3 groups and 1 TWS value give [v, 0, 0]. The
            ' padding goes into the caller's list object, and extra TWS values beyond the group
            ' count are never read.
            If arrGroupsTws.Count < arrGroupsOmni.Count Then
                For k = arrGroupsTws.Count To arrGroupsOmni.Count - 1
                    arrGroupsTws.Add(0)
                Next
            End If
            ' Sets the culture of the whole current thread, and it stays in effect after this
            ' method returns.
            Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo(gccMsCultureString)

            ' Upper bound Count*4+50 leaves room for up to four statistic columns per variable
            ' (average, min, max, std dev) plus the leading option columns, which the flags below
            ' can raise to at most 18. For example, 5 variables give 71 slots.
            Dim arrFirstBoatVariables(po.arrVariables.Count * 4 + 50) As String

            ' Set default size
            Dim arrFirstBoatVariableNames(UBound(arrFirstBoatVariables)) As String
            ' These arrays are parallel to arrFirstBoatVariables: index r describes the column
            ' written at GetColumnName(1 + r).
            Dim arrFirstBoatVariableTypes(UBound(arrFirstBoatVariables)) As StatsTypeEnum
            Dim arrFirstBoatIsMinOrMax(UBound(arrFirstBoatVariables)) As Boolean
            ' Flags the last column of each variable's group; later each flagged column becomes
            ' the right edge of a thick box that starts at the first statistic column.
            Dim arrFirstBoatIsNothing(UBound(arrFirstBoatVariables)) As Boolean
            ' Text-value columns get a header label but no formula in the data rows.
            Dim arrFirstBoatIsTextValue(UBound(arrFirstBoatVariables)) As Boolean
            Dim arrFirstBoatnumDecimals(UBound(arrFirstBoatVariables)) As Integer

            Dim iVar As Integer
            ' Every slot starts with an empty label; empty labels mark leading option columns and
            ' unused slots, which the formula and border loops skip.
            For iVar = 0 To UBound(arrFirstBoatVariables)
                arrFirstBoatVariableTypes(iVar) = StatsTypeEnum.Value
                arrFirstBoatVariables(iVar) = ""
            Next

            ' Fill in first boat variable name and types
            Dim iFirstBoat As Integer = 0
            ' iFirstBoat counts one leading column per enabled option, so statistic columns start
            ' after them. For example, only boat name, start time and TWA/TWS bin enabled gives 1
            ' + 1 + 2 = 4, so the first statistic goes in index 4, column 5.
            If po.ShowPhaseRaceLeg AndAlso po.IsRaceLegStatsReport Then
                iFirstBoat += 1
            End If
            If po.ShowPhaseNumber Then
                iFirstBoat += 1
            End If
            If po.ShowBoatname Then
                iFirstBoat += 1
            End If
            If po.ShowStartTime Then
                iFirstBoat += 1
            End If
            If po.ShowEndTime Then
                iFirstBoat += 1
            End If
            If po.ShowDuration Then
                iFirstBoat += 1
            End If
            If po.ShowNumTackJibes Then
                iFirstBoat += 1
            End If
            If po.ShowPhaseType Then
                iFirstBoat += 1
            End If
            If po.ShowPhaseSubject Then
                iFirstBoat += 1
            End If
            If po.ShowPhaseRating Then
                iFirstBoat += 1
            End If
            If po.ShowPhaseComments Then
                iFirstBoat += 1
            End If
            If po.ShowPhaseName Then
                iFirstBoat += 1
            End If
            ' Together with the check at the top, race leg adds exactly one column whenever
            ' ShowPhaseRaceLeg is on, whichever report type this is.
            If po.ShowPhaseRaceLeg AndAlso Not po.IsRaceLegStatsReport Then
                iFirstBoat += 1
            End If
            If po.ShowSailsUp Then
                iFirstBoat += 1
            End If
            If po.ShowXOSail Then
                iFirstBoat += 1
            End If
            ' Tack and mode take two columns, or one in a race-leg stats report.
            If po.ShowPhaseTackAndMode Then
                If Not po.IsRaceLegStatsReport Then
                    iFirstBoat += 1
                End If
                iFirstBoat += 1
            End If
            If po.ShowTwaTwsBin Then
                iFirstBoat += 2
            End If

            ' Stays -1 until the first numeric statistic column is added; then it holds that
            ' column's index and anchors the title, legend and borders. Text-value columns never
            ' set it.
            Dim iFirstBoatOmni As Integer = -1
            ' Lookup tables by position: a variable found in arrOmniVars takes its display name,
            ' units and decimals from the same position in the other three arrays, e.g.
            ' gccCmgTackBearings gets gccDegrees360 and 1 decimal.
            Dim arrOmniVars() As String = {gccTWA, gccTWAbyMaxVMG, gccCmgTackBearings, gccTackCourseChange}
            Dim arrOmniNames() As String = {gccTWA2, gccTWAbyMaxVMG2, gccCmgTackBearings2, gccTackCourseChange}
            Dim arrOmniUnits() As String = {gccDegrees, gccDegrees, gccDegrees360, gccDegrees180}
            Dim arrOmniDecs() As Integer = {2, 2, 1, 3}
            For iVar = 0 To po.arrVariables.Count - 1

                Dim perfVar As PerformanceObjects.clPerfVariable = Nothing

                ' Special case - change to twa bearings if 360 axis
                If arrOmniVars.Contains(po.arrVariables(iVar)) Then
                    ' For these variables a new variable object is built instead of reading
                    ' po.PerfVars. The matching display name is assigned through po's indexer
                    ' before the label lookups po(perfVar.Name) below.
                    perfVar = New PerformanceObjects.clPerfVariable
                    perfVar.Name = po.arrVariables(iVar)
                    perfVar.Units = arrOmniUnits(Array.IndexOf(arrOmniVars, po.arrVariables(iVar)))
                    perfVar.Decimals = arrOmniDecs(Array.IndexOf(arrOmniVars, po.arrVariables(iVar)))
                    po(po.arrVariables(iVar)) = arrOmniNames(Array.IndexOf(arrOmniVars, po.arrVariables(iVar)))
                    ' Only the tack bearing variable is typed as a 0–360 angle; the other three
                    ' are scalars.
                    If po.arrVariables(iVar) = gccCmgTackBearings Then
                        perfVar.VariableType = PerfVarTypeEnum.Angle360
                    Else
                        perfVar.VariableType = PerfVarTypeEnum.Scalar
                    End If
                Else
                    ' Other variables come from po.PerfVars at the same position as in
                    ' po.arrVariables. A Nothing result, or a variable that is neither numeric nor
                    ' text, adds no column.
                    perfVar = po.PerfVars(iVar)
                End If

                If Not IsNothing(perfVar) Then
                    If perfVar.IsNumeric Or perfVar.IsTextValue Then
                        ' Handle text fields
                        If perfVar.IsTextValue Then
                            ' A text variable gets exactly one column, flagged both as text, so it
                            ' gets no formula later, and as the end of its group, so it is boxed.
                            arrFirstBoatVariables(iFirstBoat) = po(perfVar.Name)
                            arrFirstBoatVariableNames(iFirstBoat) = ""
                            arrFirstBoatVariableTypes(iFirstBoat) = StatsTypeEnum.Value
                            arrFirstBoatIsNothing(iFirstBoat) = True
                            arrFirstBoatIsTextValue(iFirstBoat) = True
                            iFirstBoat += 1

                        Else

                            ' The average column takes the display name, with units appended in
                            ' brackets unless they equal gccNoUnits. A failure reading the units
                            ' leaves the label without them.
                            If Not po.DontShowAvg(po.arrVariables(iVar)) Then
                                arrFirstBoatVariables(iFirstBoat) = po(perfVar.Name)
                                If iFirstBoatOmni = -1 Then
                                    iFirstBoatOmni = iFirstBoat
                                End If
                                If po.bDisplayUnits Then
                                    Try
                                        Dim sUnits As String = perfVar.Units
                                        Select Case sUnits
                                            Case gccNoUnits
                                            Case Else
                                                arrFirstBoatVariables(iFirstBoat) += " [" & sUnits & "]"
                                        End Select
                                    Catch ex As Exception
                                        ' Do nothing
                                    End Try
                                End If
                                arrFirstBoatVariableNames(iFirstBoat) = perfVar.Name
                                arrFirstBoatVariableTypes(iFirstBoat) = StatsTypeEnum.Value
                                arrFirstBoatIsMinOrMax(iFirstBoat) = False
                                arrFirstBoatnumDecimals(iFirstBoat) = perfVar.Decimals
                                iFirstBoat += 1
                            End If
                            ' Min, max and std dev each add a column when enabled. With an average
                            ' column present they are labelled just Min, Max or Std Dev beneath
                            ' it. Without one, the label is the display name plus a suffix unless
                            ' the name already contains it in any case, e.g. "Boat speed" becomes
                            ' "Boat speed min" but "Min speed" stays as is.
                            If po.ShowMin(perfVar.Name) Then
                                If iFirstBoatOmni = -1 Then
                                    iFirstBoatOmni = iFirstBoat
                                End If
                                If po.DontShowAvg(po.arrVariables(iVar)) Then
                                    arrFirstBoatVariables(iFirstBoat) = po(perfVar.Name) & IIf(po(perfVar.Name).ToLower.Contains("min"), "", " min")
                                Else
                                    arrFirstBoatVariables(iFirstBoat) = "Min"
                                End If
                                arrFirstBoatVariableNames(iFirstBoat) = perfVar.Name
                                arrFirstBoatVariableTypes(iFirstBoat) = StatsTypeEnum.Min
                                ' The min/max flag is also set for std dev; it drives the italic
                                ' size-9 styling of those header and data cells.
                                arrFirstBoatIsMinOrMax(iFirstBoat) = True
                                arrFirstBoatnumDecimals(iFirstBoat) = perfVar.Decimals
                                iFirstBoat += 1
                            End If
                            If po.ShowMax(perfVar.Name) Then
                                If iFirstBoatOmni = -1 Then
                                    iFirstBoatOmni = iFirstBoat
                                End If
                                If po.DontShowAvg(perfVar.Name) Then
                                    arrFirstBoatVariables(iFirstBoat) = po(perfVar.Name) & IIf(po(perfVar.Name).ToLower.Contains("max"), "", " max")
                                Else
                                    arrFirstBoatVariables(iFirstBoat) = "Max"
                                End If
                                arrFirstBoatVariableNames(iFirstBoat) = perfVar.Name
                                arrFirstBoatVariableTypes(iFirstBoat) = StatsTypeEnum.Max
                                arrFirstBoatIsMinOrMax(iFirstBoat) = True
                                arrFirstBoatnumDecimals(iFirstBoat) = perfVar.Decimals
                                iFirstBoat += 1
                            End If
                            If po.ShowStdDev(perfVar.Name) Then
                                If iFirstBoatOmni = -1 Then
                                    iFirstBoatOmni = iFirstBoat
                                End If
                                If po.DontShowAvg(perfVar.Name) Then
                                    arrFirstBoatVariables(iFirstBoat) = po(perfVar.Name) & IIf(po(perfVar.Name).ToLower.Contains("std dev"), "", " std dev")
                                Else
                                    arrFirstBoatVariables(iFirstBoat) = "Std Dev"
                                End If
                                arrFirstBoatVariableNames(iFirstBoat) = perfVar.Name
                                arrFirstBoatVariableTypes(iFirstBoat) = StatsTypeEnum.StdDev
                                arrFirstBoatIsMinOrMax(iFirstBoat) = True
                                ' Std dev is shown with one more decimal than the variable, e.g. 2
                                ' becomes 3.
                                arrFirstBoatnumDecimals(iFirstBoat) = perfVar.Decimals + 1
                                iFirstBoat += 1
                            End If

                            ' Marks the last column just added as the right edge of this
                            ' variable's box. If a numeric variable added no columns, this
                            ' re-marks the previous column instead.
                            arrFirstBoatIsNothing(iFirstBoat - 1) = True
                        End If
                    End If
                End If
            Next

            ' iFirstBoat was the next free index; decrementing it gives the last used index, so
            ' the ReDims trim every parallel array to the same length. For example, 4 leading plus
            ' 3 statistic columns give upper bound 6 and Length 7.
            iFirstBoat -= 1

            ReDim Preserve arrFirstBoatVariables(iFirstBoat)
            ReDim Preserve arrFirstBoatVariableNames(iFirstBoat)
            ReDim Preserve arrFirstBoatVariableTypes(iFirstBoat)
            ReDim Preserve arrFirstBoatIsMinOrMax(iFirstBoat)
            ReDim Preserve arrFirstBoatIsNothing(iFirstBoat)
            ReDim Preserve arrFirstBoatIsTextValue(iFirstBoat)
            ReDim Preserve arrFirstBoatnumDecimals(iFirstBoat)

            Try
                ' Add Labels
                wks.Cells(GetColumnName(iFirstBoatOmni) & iRow).Value = gccSummaryTitle
                ' The title sits on row iRow in the legend column, one left of the first statistic
                ' column at iFirstBoatOmni + 1.
                wks.Cells(GetColumnName(iFirstBoatOmni) & (iRow)).Style.Font.Size = 9
                wks.Cells(GetColumnName(iFirstBoatOmni) & (iRow)).Style.Font.Bold = True
                ' Header row: each label, passed through po's indexer, goes to column 1 + r, so
                ' leading columns get empty labels.
                For r = 0 To UBound(arrFirstBoatVariables)
                    wks.Cells(GetColumnName(1 + r) & (iRow + 1)).Value = po(arrFirstBoatVariables(r))
                Next
                ' The boat name is written twice on the header row: right-aligned just left of the
                ' legend column, and left-aligned just past the last statistic column.
                wks.Cells(GetColumnName(iFirstBoatOmni - 1) & (iRow + 1)).Value = po.BoatName
                wks.Cells(GetColumnName(iFirstBoatOmni - 1) & (iRow + 1)).Style.Font.Size = 12
                wks.Cells(GetColumnName(iFirstBoatOmni - 1) & (iRow + 1)).Style.Font.Bold = True
                wks.Cells(GetColumnName(iFirstBoatOmni - 1) & (iRow + 1)).Style.HorizontalAlignment = ExcelHorizontalAlignment.Right

                wks.Cells(GetColumnName(arrFirstBoatVariableNames.Length + 1) & (iRow + 1)).Value = po.BoatName
                wks.Cells(GetColumnName(arrFirstBoatVariableNames.Length + 1) & (iRow + 1)).Style.Font.Size = 12
                wks.Cells(GetColumnName(arrFirstBoatVariableNames.Length + 1) & (iRow + 1)).Style.Font.Bold = True
                wks.Cells(GetColumnName(arrFirstBoatVariableNames.Length + 1) & (iRow + 1)).Style.HorizontalAlignment = ExcelHorizontalAlignment.Left
                ' Only statistic columns (index at or after iFirstBoatOmni) get the grey header
                ' fill; min, max and std dev headers are also italic at size 9.
                For iCol = 0 To UBound(arrFirstBoatVariableNames)
                    If iCol >= iFirstBoatOmni Then
                        wks.Cells(GetColumnName(iCol + 1) & (iRow + 1)).Style.Fill.PatternType = ExcelFillStyle.Solid
                        wks.Cells(GetColumnName(iCol + 1) & (iRow + 1)).Style.Fill.BackgroundColor.SetColor(System.Drawing.Color.LightGray)

                        If arrFirstBoatIsMinOrMax(iCol) Then
                            wks.Cells(GetColumnName(iCol + 1) & (iRow + 1)).Style.Font.Italic = True
                            wks.Cells(GetColumnName(iCol + 1) & (iRow + 1)).Style.Font.Size = 9
                        End If
                    End If
                Next
                ' Make boat name bold
                wks.Cells(iRow + 1, 1, iRow + 1, wks.Dimension.End.Column).Style.Font.Bold = True
                ' Make box round total summary stats
                wks.Cells(iRow + 1, iFirstBoatOmni + 1, iRow + 1, arrFirstBoatVariableNames.Length).Style.Border.BorderAround(ExcelBorderStyle.Thick)

                ' Get starting row for summary stats
                SummaryStats_2x2 = iRow + 1


                ' iStartColSummary and iEndColSummary hold the first and last data row numbers;
                ' iStartRowSummary holds the column number of the last statistic column.
                Dim iStartColSummary As Integer = SummaryStats_2x2 + 1
                Dim iEndColSummary As Integer = SummaryStats_2x2 + arrGroupsOmni.Count
                Dim iStartRowSummary As Integer = arrFirstBoatVariableNames.Length

                ' Each group label is written on both sides of its data row, matching where the
                ' boat name sits on the header row.
                For i = 0 To arrGroupsOmni.Count - 1
                    wks.Cells(GetColumnName(iFirstBoatOmni - 1) & (iStartColSummary + i)).Value = arrGroupsOmni(i)
                    wks.Cells(GetColumnName(arrFirstBoatVariableNames.Length + 1) & (iStartColSummary + i)).Value = arrGroupsOmni(i)
                Next
                ' Add high level legend
                Dim sFirstTwaGroup As String
                Dim arrTWA As String
                ' With two grouping levels, labels are split on gccSeparator and a thick box is
                ' drawn each time the first part changes. Every box starts at the first data row,
                ' so the boxes nest: first parts A, A, B, B, C box data rows 1–2 and then 1–4. Any
                ' error here is ignored so the rest of the block is still written.
                If po.GroupPhasesBy <> PerformanceObjects.PhasesGroupByEnum.None AndAlso po.GroupPhasesBy2 <> PerformanceObjects.PhasesGroupByEnum.None AndAlso arrGroupsOmni.Count > 1 Then
                    Try
                        sFirstTwaGroup = Split(arrGroupsOmni(0), gccSeparator)(0)
                        For i = 1 To arrGroupsOmni.Count - 1
                            arrTWA = Split(arrGroupsOmni(i), gccSeparator)(0)
                            If arrTWA <> sFirstTwaGroup Then
                                wks.Cells(GetColumnName(iFirstBoatOmni) & (iStartColSummary) & ":" & GetColumnName(arrFirstBoatVariableNames.Length) & (iStartColSummary + i - 1)).Style.Border.BorderAround(ExcelBorderStyle.Thick)
                                sFirstTwaGroup = arrTWA
                            End If
                        Next
                    Catch ex As Exception

                    End Try
                End If
                ' Add legend
                wks.Cells(GetColumnName(iFirstBoatOmni) & (iStartColSummary - 1)).Value = gccLegend
                ' The legend header sits on the header row in the legend column; each group's TWS
                ' value goes below it, one per data row.
                wks.Cells(GetColumnName(iFirstBoatOmni) & (iStartColSummary - 1)).Style.Fill.PatternType = ExcelFillStyle.Solid
                wks.Cells(GetColumnName(iFirstBoatOmni) & (iStartColSummary - 1)).Style.Fill.BackgroundColor.SetColor(System.Drawing.Color.LightGray)
                For i = 0 To arrGroupsOmni.Count - 1
                    wks.Cells(GetColumnName(iFirstBoatOmni) & (iStartColSummary + i)).Value = arrGroupsTws(i)
                Next
                ' Each group's row gets, for every non-empty, non-text column, a formula copying
                ' the same column from row arrTotal(i). For example, column D with arrTotal(0) =
                ' 42 gives =D42. arrTotal needs at least as many entries as there are groups.
                For i = 0 To arrGroupsOmni.Count - 1
                    SummaryStats_2x2 += 1
                    wks.Cells(GetColumnName(iFirstBoatOmni) & (SummaryStats_2x2)).Style.Font.Bold = True
                    For iVar = 0 To UBound(arrFirstBoatVariableNames)
                        If arrFirstBoatVariables(iVar) <> "" Then
                            If Not arrFirstBoatIsTextValue(iVar) Then
                                wks.Cells(GetColumnName(iVar + 1) & (SummaryStats_2x2)).Formula = "=" & GetColumnName(iVar + 1) & arrTotal(i)
                                ' The number format comes from the column's decimal count.
                                wks.Cells(GetColumnName(iVar + 1) & (SummaryStats_2x2)).Style.Numberformat.Format = DecimalsToNumberFormat(arrFirstBoatnumDecimals(iVar))
                                If arrFirstBoatIsMinOrMax(iVar) Then
                                    wks.Cells(GetColumnName(iVar + 1) & (SummaryStats_2x2)).Style.Font.Italic = True
                                    wks.Cells(GetColumnName(iVar + 1) & (SummaryStats_2x2)).Style.Font.Size = 9
                                End If
                            End If
                        End If
                    Next

                    ' The row fill runs from the legend column to the last statistic column.
                    wks.Cells(GetColumnName(iFirstBoatOmni) & (SummaryStats_2x2) & ":" & GetColumnName(iStartRowSummary) & (SummaryStats_2x2)).Style.Fill.PatternType = ExcelFillStyle.Solid
                    If gbTack Then
                        If arrGroupsOmni(i).Contains(gccSummaryPort) Then
                            wks.Cells(GetColumnName(iFirstBoatOmni) & (SummaryStats_2x2) & ":" & GetColumnName(iStartRowSummary) & (SummaryStats_2x2)).Style.Fill.BackgroundColor.SetColor(System.Drawing.Color.LightPink)
                        Else
                            wks.Cells(GetColumnName(iFirstBoatOmni) & (SummaryStats_2x2) & ":" & GetColumnName(iStartRowSummary) & (SummaryStats_2x2)).Style.Fill.BackgroundColor.SetColor(System.Drawing.Color.LightGreen)
                        End If
                    Else
                        wks.Cells(GetColumnName(iFirstBoatOmni) & (SummaryStats_2x2) & ":" & GetColumnName(iStartRowSummary) & (SummaryStats_2x2)).Style.Fill.BackgroundColor.SetColor(System.Drawing.Color.LightPink)
                    End If
                Next
                ' Boxes the legend column together with the first statistic column over the header
                ' and data rows, then boxes the header cells of those two columns alone.
                wks.Cells(iRow + 1, iFirstBoatOmni, iRow + arrGroupsOmni.Count + 1, iFirstBoatOmni + 1).Style.Border.BorderAround(ExcelBorderStyle.Thick)
                wks.Cells(iRow + 1, iFirstBoatOmni, iRow + 1, iFirstBoatOmni + 1).Style.Border.BorderAround(ExcelBorderStyle.Thick)

                ' For every column flagged as a group end, a box runs from the first statistic
                ' column to that column across the header and data rows, so the boxes widen left
                ' to right and nest.
                For iVar = 0 To UBound(arrFirstBoatVariableNames)
                    If arrFirstBoatVariables(iVar) <> "" Then
                        If arrFirstBoatIsNothing(iVar) Then
                            wks.Cells(iRow + 1, iFirstBoatOmni + 1, iRow + arrGroupsOmni.Count + 1, iVar + 1).Style.Border.BorderAround(ExcelBorderStyle.Thick)
                        End If
                    End If
                Next

                ' Clears the bold set on legend cells in the data loop, then centres the header
                ' and data cells and aligns the side group labels outward.
                wks.Cells(GetColumnName(iFirstBoatOmni) & (iStartColSummary) & ":" & GetColumnName(iStartRowSummary) & (iEndColSummary)).Style.Font.Bold = False
                wks.Cells(GetColumnName(iFirstBoatOmni) & (iStartColSummary - 1) & ":" & GetColumnName(iStartRowSummary) & (iEndColSummary)).Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                wks.Cells(GetColumnName(iFirstBoatOmni) & (iStartColSummary - 1) & ":" & GetColumnName(iStartRowSummary) & (iEndColSummary)).Style.VerticalAlignment = ExcelVerticalAlignment.Center
                wks.Cells(GetColumnName(iFirstBoatOmni - 1) & (iStartColSummary) & ":" & GetColumnName(iFirstBoatOmni - 1) & (iEndColSummary)).Style.HorizontalAlignment = ExcelHorizontalAlignment.Right
                wks.Cells(GetColumnName(arrFirstBoatVariableNames.Length + 1) & (iStartColSummary) & ":" & GetColumnName(arrFirstBoatVariableNames.Length + 1) & (iEndColSummary)).Style.HorizontalAlignment = ExcelHorizontalAlignment.Left
                wks.Cells(GetColumnName(iFirstBoatOmni - 1) & (iStartColSummary) & ":" & GetColumnName(iFirstBoatOmni - 1) & (iEndColSummary)).Style.VerticalAlignment = ExcelVerticalAlignment.Center

                ' Moves past the last data row and leaves two blank rows before the returned row.
                SummaryStats_2x2 += 1
                SummaryStats_2x2 += 2

                ' On success and on failure the status is cleared and the progress bar reset; only
                ' failure adds an error message.
                perrh.Clear()
                perrh.SetProgressBarValue(0)
                perrh.SetProgressBarValue()

            Catch ex As Exception
                perrh.Clear()
                perrh.SetProgressBarValue(0)
                perrh.SetProgressBarValue()
                perrh.Message(gccExceptionError & ex.Message, clErrorHandling.MessageTypeEnum.ErrorMsg)
            End Try
        End Function

    End Class

    ''' <summary>
    ''' Holds one chart's data: title and axis labels, x values as numbers or strings, numSeries y
    ''' series with labels and a y-axis maximum, colours, and arrays of tack, race and leg numbers.
    ''' Nothing in this file fills or reads it.
    ''' </summary>
    Public Class clDataStats
        Public ChartTitle As String = ""
        Public xAxisLabel As String = ""
        Public xData() As Double
        Public xStringData() As String
        Public numSeries As Integer = 1
        Public yAxisLabel As String = ""
        ''' <summary>
        ''' Jagged array holding one inner array of y values per series.
        ''' </summary>
        Public ySeries()() As Double
        Public ySeriesLabel() As String
        Public yAxisMax As Double

        Public colour() As System.Drawing.Color
        Public BorderColour() As System.Drawing.Color
        Public IsScalar As Boolean = False
        Public Tack() As TackEnum
        Public RaceNum() As Integer
        Public LegNum() As Integer
    End Class

End Class
