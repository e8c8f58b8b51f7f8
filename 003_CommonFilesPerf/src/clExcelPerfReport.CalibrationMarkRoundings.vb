' Builds the calibration workbook sheet for mark roundings: one row per rounding with before and
' after wind values and extra calibration variables, their absolute differences, and a closing row
' of mean formulas. The single method first removes invalid roundings from the options object,
' which changes it for any later caller. It then writes a short header block and decides, for each
' angle variable, whether its values sit on the port or starboard side so angles can be unwrapped
' across 0/360. Finally it writes the header, data and means rows, with one running column counter
' placing every field. Bottom-mark rows put their after value in the first column of each pair and
' their before value in the second, while top-mark rows keep before then after.
Option Strict Off
Option Explicit On

Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesPerf.modExcelUtilities
Imports CommonFilesUtil.clErrorHandling
Imports OfficeOpenXml
Imports OfficeOpenXml.Style
Imports System.Drawing
Imports CommonFilesUtil.JalneRel

Partial Public Class clExcelPerfReport


    ''' <summary>
    ''' Writes the mark-rounding table into ws from the roundings and options in CO. Of the names in
    ''' sl, only "TWA" and names listed in CO.ExtraMRCalibVars take part in the port/starboard
    ''' classification. Any early exit leaves just the "No Mark Rounding Available" text in A1.
    ''' </summary>
    Private Sub SetupCalibrationSheetMarkRoundings(ByVal ws As ExcelWorksheet, ByVal CO As clCalibrationReportOptions,
                                                   ByVal sl As List(Of String))
        Dim lRow, lRowStart, lCol, lColEnd As Integer
        Dim lMR As Integer
        Dim lNew As New List(Of clMarkRounding)
        If IsNothing(CO) OrElse IsNothing(CO.MRs) OrElse IsNothing(CO.MRs.MR) Then
            ws.Cells("A1").Value = "No Mark Rounding Available"
            Exit Sub
        End If

        lRow = 1
        lColEnd = 1

        If Not IsNothing(CO.MRs.MR) Then
            ' Keeps only roundings whose IsValid is true and writes the filtered array back into
            ' CO.MRs.MR. If every rounding is invalid, the array becomes Nothing rather than
            ' empty.
            For lMR = 0 To UBound(CO.MRs.MR)
                If CO.MRs.MR(lMR).IsValid Then
                    lNew.Add(CO.MRs.MR(lMR))
                End If
            Next lMR
        End If
        If lNew.Count > 0 Then
            CO.MRs.MR = lNew.ToArray
        Else
            CO.MRs.MR = Nothing
        End If

        ' This second check runs after filtering, so a set whose roundings were all invalid still
        ' gets the "not available" text.
        If IsNothing(CO.MRs) OrElse CO.MRs.HasMarkRoundings = False Then
            ws.Cells("A1").Value = "No Mark Rounding Available"
            Exit Sub
        End If


        ' Rows 1 and 2 hold the options summary, and row 3 holds the title, so the table header
        ' always lands on row 4.
        ws.Cells("A" & lRow).Value = "Mark Rounding Options:"
        ws.Cells("A" & lRow).Style.Font.Bold = False
        ws.Cells("A" & lRow).Style.Font.Size = 10
        ws.Cells("A" & lRow).Style.HorizontalAlignment = ExcelHorizontalAlignment.Left
        lRow += 1


        ws.Cells("A" & lRow).Value = "Average Time: " & CO.MRs.Options.AvgTime & " sec"
        ws.Cells("A" & lRow).Style.Font.Bold = False
        ws.Cells("A" & lRow).Style.Font.Size = 10
        ws.Cells("A" & lRow).Style.HorizontalAlignment = ExcelHorizontalAlignment.Left
        lRow += 1

        ' Holds one slot per extra variable for the column of its Abs Diff cell, or -1 for a text
        ' variable. It stays Nothing when there are no extra variables, and that skips the extra
        ' means block.
        Dim lExtraMRCalibVarCol() As Integer = Nothing
        If CO.ExtraMRCalibVars.Count > 0 Then
            ReDim lExtraMRCalibVarCol(0 To CO.ExtraMRCalibVars.Count - 1)
        End If
        Message("Creating Calibration Mark Analysis Sheet", MessageTypeEnum.Data)
        ws.Cells("A" & lRow).Value = "Mark Analysis"
        ws.Cells("A" & lRow).Style.Font.Bold = True
        ws.Cells("A" & lRow).Style.Font.Size = 14
        lRow += 1
        ' lRowStart is the header row; every means formula range and the outer frame start from
        ' it.
        lRowStart = lRow
        Dim lRowEnd As Integer = lRow


        Dim lRef As clPerfVariable
        Dim lMRs() As clMarkRounding
        Dim lColTackLabel As Integer
        Dim lColTWADiff As Integer
        Dim lColExtraCalVarsStart As Integer



        ' When no valid top/bottom roundings come back, the whole table is skipped, and only
        ' column 1 is auto-fitted because lColEnd is still 1.
        lMRs = CO.MRs.GetValidTopBotMarkRoundings
        If Not IsNothing(lMRs) Then

            'summary array

            Dim lPortHdg As New List(Of String)
            Dim lStbdHdg As New List(Of String)
            ' Classifies each angle variable by the mean of all its non-NaN before and after
            ' values. A variable whose mean falls on the port side goes into lPortHdg, and one on
            ' the starboard side goes into lStbdHdg. The data rows later use these lists to shift
            ' values near 0/360 so that each before/after pair sits on one side of the wrap.
            For Each lvar In sl
                If lvar = "TWA" Or CO.ExtraMRCalibVars.Contains(lvar) Then
                    ' Only the first rounding decides whether the variable is present; later
                    ' roundings are not checked here.
                    If lMRs(0).HasVariable(lvar) Then
                        Dim lAvg As New List(Of Double)
                        For lMR = 0 To UBound(lMRs)
                            ' A value that throws while being read is skipped, so a rounding that
                            ' fails for this variable adds nothing to the mean.
                            Try
                                If Not Double.IsNaN(lMRs(lMR).ValueBefore(lvar)) Then
                                    lAvg.Add(lMRs(lMR).ValueBefore(lvar))
                                End If
                                If Not Double.IsNaN(lMRs(lMR).ValueAfter(lvar)) Then
                                    lAvg.Add(lMRs(lMR).ValueAfter(lvar))
                                End If
                            Catch ex As Exception

                            End Try

                        Next lMR
                        ' A result that is neither Port nor Stbd leaves the variable in neither
                        ' list, and its values are then written without unwrapping.
                        Dim iTack = MeanAngleTack(lAvg)
                        If iTack = eCQTack.Port Then
                            lPortHdg.Add(lvar)
                        ElseIf iTack = eCQTack.Stbd Then
                            lStbdHdg.Add(lvar)
                        End If
                    End If
                End If
            Next

            ' Header columns run from 1 to 8 for the descriptive fields, 9 to 11 for TWS, and 12
            ' to 14 for TWA, with extra variables starting at column 15.
            lColExtraCalVarsStart = 0
            lColTackLabel = 1
            ws.Cells(ColLetter(lColTackLabel) & lRow).Value = "Tack"
            lColTackLabel += 1
            ws.Cells(ColLetter(lColTackLabel) & lRow).Value = "Time"
            lColTackLabel += 1
            ws.Cells(ColLetter(lColTackLabel) & lRow).Value = "Type"
            lColTackLabel += 1
            ws.Cells(ColLetter(lColTackLabel) & lRow).Value = "Rel Time"
            lColTackLabel += 1
            ws.Cells(ColLetter(lColTackLabel) & lRow).Value = "Rel Tack"
            lColTackLabel += 1
            ws.Cells(ColLetter(lColTackLabel) & lRow).Value = "Race Leg"
            lColTackLabel += 1
            ws.Cells(ColLetter(lColTackLabel) & lRow).Value = "SailsUp Label Before"
            lColTackLabel += 1
            ws.Cells(ColLetter(lColTackLabel) & lRow).Value = "SailsUp Label After"
            ' Each thick edge spans the header row, one row per rounding and the means row, which
            ' is why the end row is lRow + lMRs.Length + 1.
            DrawXLLeftEdge(ws, lRow, lColTackLabel + 1, lRow + lMRs.Length + 1, ExcelBorderStyle.Thick, Color.Black)
            lColTackLabel += 1
            ws.Cells(ColLetter(lColTackLabel) & lRow).Value = "TWS Before"
            lColTackLabel += 1
            ws.Cells(ColLetter(lColTackLabel) & lRow).Value = "TWS After"
            lColTackLabel += 1
            ws.Cells(ColLetter(lColTackLabel) & lRow).Value = "Abs Diff"
            DrawXLLeftEdge(ws, lRow, lColTackLabel + 1, lRow + lMRs.Length + 1, ExcelBorderStyle.Thick, Color.Black)
            ' This marks column 11, the TWS Abs Diff column. The means row reaches the Means label
            ' and the TWS before/after columns as offsets -3, -2 and -1 from it.
            lColExtraCalVarsStart = lColTackLabel
            lColTackLabel += 1
            ws.Cells(ColLetter(lColTackLabel) & lRow).Value = "TWA Before"
            lColTackLabel += 1
            ws.Cells(ColLetter(lColTackLabel) & lRow).Value = "TWA After"
            lColTackLabel += 1
            ws.Cells(ColLetter(lColTackLabel) & lRow).Value = "TWD Abs Diff"
            DrawXLLeftEdge(ws, lRow, lColTackLabel + 1, lRow + lMRs.Length + 1, ExcelBorderStyle.Thick, Color.Black)
            ' This marks column 14, the TWD Abs Diff column; the means row writes columns 12 to 14
            ' as offsets from it.
            lColTWADiff = lColTackLabel
            lColTackLabel += 1
            If CO.ExtraMRCalibVars.Count > 0 Then
                ' A numeric extra variable takes three columns, for example 15, 16 and 17, with 17
                ' recorded in lExtraMRCalibVarCol. A text variable takes only two columns and
                ' records -1. The data loop advances its column counter the same way, so the two
                ' stay aligned.
                For lcol = 0 To CO.ExtraMRCalibVars.Count - 1
                    ws.Cells(ColLetter(lColTackLabel) & lRow).Value = CO.ExtraMRCalibVars(lcol) & " Before"
                    lColTackLabel += 1
                    ws.Cells(ColLetter(lColTackLabel) & lRow).Value = CO.ExtraMRCalibVars(lcol) & " After"
                    If Not CO.dcPerfVar.Item(CO.ExtraMRCalibVars(lcol)).IsTextValue Then
                        lColTackLabel += 1
                        ws.Cells(ColLetter(lColTackLabel) & lRow).Value = "Abs Diff " & CO.ExtraMRCalibVars(lcol)
                        lExtraMRCalibVarCol(lcol) = lColTackLabel
                    Else
                        lExtraMRCalibVarCol(lcol) = -1
                    End If
                    DrawXLLeftEdge(ws, lRow, lColTackLabel + 1, lRow + lMRs.Length + 1, ExcelBorderStyle.Thick, Color.Black)
                    lColTackLabel += 1
                Next lcol
            End If


            'Add Error Code at the end

            ws.Cells(ColLetter(lColTackLabel) & lRow).Value = "Error Code"

            ws.Cells(ColLetter(1) & lRow & ":" & ColLetter(lColTackLabel) & lRow).Style.Font.Bold = True

            lRow += 1

            Dim lCount As Integer = 0
            ' The data rows start directly under the header, one per rounding, and the progress
            ' bar advances once per row.
            For lMR = 0 To UBound(lMRs)
                lCount += 1
                SetProgressBarValue(lCount, lMRs.Length)

                lColTackLabel = 1

                ' Column 1 gets the rounding time as text formatted with TIMEFORMAT, with
                ' DATETIMEFORMAT applied as the cell's number format.
                ws.Cells(ColLetter(lColTackLabel) & lRow).Value = lMRs(lMR).DateTime.ToString(TIMEFORMAT)
                ws.Cells(ColLetter(lColTackLabel) & lRow).Style.Numberformat.Format = clExcelPerfReport.DATETIMEFORMAT

                lColTackLabel += 1

                ' Column 2 labels the mark type and colours it: turquoise for top marks and khaki
                ' for bottom marks.
                ws.Cells(ColLetter(lColTackLabel) & lRow).Value = IIf(lMRs(lMR).IsTopMark, "Top Mark", "Bottom Mark")
                ws.Cells(ColLetter(lColTackLabel) & lRow).Style.Fill.PatternType = ExcelFillStyle.Solid
                ws.Cells(ColLetter(lColTackLabel) & lRow).Style.Fill.BackgroundColor.SetColor(IIf(lMRs(lMR).IsTopMark, System.Drawing.Color.PaleTurquoise, System.Drawing.Color.Khaki))

                lColTackLabel += 1

                ' Column 3 describes the tack before the rounding; cell style 1 goes with a port
                ' TackBefore and style 2 with any other value. The text is mirrored between mark
                ' types: for a port TackBefore, a top mark reads "Port to Stbd" and a bottom mark
                ' reads "Stbd to Port".
                If lMRs(lMR).IsTopMark Then
                    If lMRs(lMR).TackBefore = TackEnum.Port Then
                        SetCellStyle(ws, ColLetter(lColTackLabel) & lRow, "Tack", 1)
                        ws.Cells(ColLetter(lColTackLabel) & lRow).Value = "Port to Stbd"
                    Else
                        SetCellStyle(ws, ColLetter(lColTackLabel) & lRow, "Tack", 2)
                        ws.Cells(ColLetter(lColTackLabel) & lRow).Value = "Stbd to Port"
                    End If
                Else
                    If lMRs(lMR).TackBefore = TackEnum.Port Then
                        SetCellStyle(ws, ColLetter(lColTackLabel) & lRow, "Tack", 1)
                        ws.Cells(ColLetter(lColTackLabel) & lRow).Value = "Stbd to Port"
                    Else
                        SetCellStyle(ws, ColLetter(lColTackLabel) & lRow, "Tack", 2)
                        ws.Cells(ColLetter(lColTackLabel) & lRow).Value = "Port to Stbd"
                    End If
                End If
                ' Appends the time offset to the text just written, for example "Port to Stbd @ 12
                ' sec"; this concatenation relies on Option Strict Off.
                ws.Cells(ColLetter(lColTackLabel) & lRow).Value = ws.Cells(ColLetter(lColTackLabel) & lRow).Value &
                                  " @ " & lMRs(lMR).TimeBeforeSeconds & " sec"
                lColTackLabel += 1
                ' Column 4 uses the same scheme for TackAfter, with the texts mirrored the other
                ' way: for a port TackAfter, a top mark reads "Stbd to Port".
                If lMRs(lMR).IsTopMark Then
                    If lMRs(lMR).TackAfter = TackEnum.Port Then
                        SetCellStyle(ws, ColLetter(lColTackLabel) & lRow, "Tack", 1)
                        ws.Cells(ColLetter(lColTackLabel) & lRow).Value = "Stbd to Port"
                    Else
                        SetCellStyle(ws, ColLetter(lColTackLabel) & lRow, "Tack", 2)
                        ws.Cells(ColLetter(lColTackLabel) & lRow).Value = "Port to Stbd"
                    End If
                Else
                    If lMRs(lMR).TackAfter = TackEnum.Port Then
                        SetCellStyle(ws, ColLetter(lColTackLabel) & lRow, "Tack", 1)
                        ws.Cells(ColLetter(lColTackLabel) & lRow).Value = "Port to Stbd"
                    Else
                        SetCellStyle(ws, ColLetter(lColTackLabel) & lRow, "Tack", 2)
                        ws.Cells(ColLetter(lColTackLabel) & lRow).Value = "Stbd to Port"
                    End If
                End If
                ws.Cells(ColLetter(lColTackLabel) & lRow).Value = ws.Cells(ColLetter(lColTackLabel) & lRow).Value &
                                  " @ " & lMRs(lMR).TimeAfterSeconds & " sec"
                lColTackLabel += 1
                ' Column 5 joins the two flags, so a rounding with both a tack and a jibe reads
                ' "TackJibe" and gets the tack colour. A rounding with neither flag reads
                ' "Roundup" and gets no fill.
                ws.Cells(ColLetter(lColTackLabel) & lRow).Value = IIf(lMRs(lMR).HasTack, "Tack", "") & IIf(lMRs(lMR).HasJibe, "Jibe", "")
                If ws.Cells(ColLetter(lColTackLabel) & lRow).Value = "" Then
                    ws.Cells(ColLetter(lColTackLabel) & lRow).Value = "Roundup"
                Else
                    If lMRs(lMR).HasTack Then
                        ws.Cells(ColLetter(lColTackLabel) & lRow).Style.Fill.PatternType = ExcelFillStyle.Solid
                        ws.Cells(ColLetter(lColTackLabel) & lRow).Style.Fill.BackgroundColor.SetColor(System.Drawing.Color.PaleTurquoise)
                    ElseIf lMRs(lMR).HasJibe Then
                        ws.Cells(ColLetter(lColTackLabel) & lRow).Style.Fill.PatternType = ExcelFillStyle.Solid
                        ws.Cells(ColLetter(lColTackLabel) & lRow).Style.Fill.BackgroundColor.SetColor(System.Drawing.Color.Khaki)
                    End If
                End If

                lColTackLabel += 1
                ' When ShowRaceLeg is off, the race-leg cell stays blank, but the column is still
                ' consumed so the later columns keep their places.
                If CO.ShowRaceLeg Then
                    ws.Cells(ColLetter(lColTackLabel) & lRow).Value = lMRs(lMR).RaceLeg.Replace("LEG_", "")
                End If
                lColTackLabel += 1
                ' For bottom marks the sails labels, like the TWS and angle values below, are
                ' written after-value first.
                If lMRs(lMR).IsTopMark Then
                    ws.Cells(ColLetter(lColTackLabel) & lRow).Value = lMRs(lMR).SailsUpBefore.Label(False, True, False)
                    lColTackLabel += 1
                    ws.Cells(ColLetter(lColTackLabel) & lRow).Value = lMRs(lMR).SailsUpAfter.Label(False, True, False)
                    lColTackLabel += 1
                Else
                    ws.Cells(ColLetter(lColTackLabel) & lRow).Value = lMRs(lMR).SailsUpAfter.Label(False, True, False)
                    lColTackLabel += 1
                    ws.Cells(ColLetter(lColTackLabel) & lRow).Value = lMRs(lMR).SailsUpBefore.Label(False, True, False)
                    lColTackLabel += 1
                End If
                If lMRs(lMR).IsTopMark Then
                    ws.Cells(ColLetter(lColTackLabel) & lRow).Value = Misc.MathRound(lMRs(lMR).ValueBefore("TWS"), 1)
                    lColTackLabel += 1
                    ws.Cells(ColLetter(lColTackLabel) & lRow).Value = Misc.MathRound(lMRs(lMR).ValueAfter("TWS"), 1)
                    lColTackLabel += 1
                Else
                    ws.Cells(ColLetter(lColTackLabel) & lRow).Value = Misc.MathRound(lMRs(lMR).ValueAfter("TWS"), 1)
                    lColTackLabel += 1
                    ws.Cells(ColLetter(lColTackLabel) & lRow).Value = Misc.MathRound(lMRs(lMR).ValueBefore("TWS"), 1)
                    lColTackLabel += 1
                End If
                ' The formula wraps the rounded DeltaTWS number itself rather than referencing the
                ' two TWS cells; the cell style is chosen from the unrounded DeltaTWS.
                ws.Cells(ColLetter(lColTackLabel) & lRow).Formula = CONSTABSOLUTIONVALUE & Misc.MathRound(lMRs(lMR).DeltaTWS, 1)
                SetCellStyle(ws, ColLetter(lColTackLabel) & lRow, "absdiff", lMRs(lMR).DeltaTWS)

                lColTackLabel += 1

                ' Unwrapping example: if TWA is classified port, a value of 10 becomes 370. If it
                ' is classified starboard, a value of 350 becomes -10. NaN values skip both the
                ' shift and the rounding.
                Dim lValPort As Double = lMRs(lMR).ValueBefore("TWA")
                Dim lvalStbd As Double = lMRs(lMR).ValueAfter("TWA")
                If Not lMRs(lMR).IsTopMark Then
                    Arrays.SwapXY(lValPort, lvalStbd)
                End If
                If Not Double.IsNaN(lValPort) Then
                    If lPortHdg.Contains("TWA") AndAlso lValPort < 90 Then
                        lValPort += 360
                    ElseIf lStbdHdg.Contains("TWA") And lValPort > 270 Then
                        lValPort -= 360
                    End If
                    lValPort = Math.Round(lValPort, 1)
                End If
                If Not Double.IsNaN(lvalStbd) Then
                    If lPortHdg.Contains("TWA") AndAlso lvalStbd < 90 Then
                        lvalStbd += 360
                    ElseIf lStbdHdg.Contains("TWA") And lvalStbd > 270 Then
                        lvalStbd -= 360
                    End If
                    lvalStbd = Math.Round(lvalStbd, 1)
                End If

                ws.Cells(ColLetter(lColTackLabel) & lRow).Value = lValPort
                lColTackLabel += 1
                ws.Cells(ColLetter(lColTackLabel) & lRow).Value = lvalStbd
                lColTackLabel += 1
                ' The TWD difference is written as a rounded value, not as a formula.
                ws.Cells(ColLetter(lColTackLabel) & lRow).Value = Misc.MathRound(lMRs(lMR).DeltaTWD, 1)
                SetCellStyle(ws, ColLetter(lColTackLabel) & lRow, "absdiff", lMRs(lMR).DeltaTWD)

                lColTackLabel += 1

                If CO.ExtraMRCalibVars.Count > 0 Then
                    For lcol = 0 To CO.ExtraMRCalibVars.Count - 1
                        ' Extra variables are read by their name in dcPerfVar. They follow the
                        ' same swap and unwrap steps as TWA but round to that variable's Decimals,
                        ' and a NaN cell is left empty.
                        lRef = CO.dcPerfVar.Item(CO.ExtraMRCalibVars(lcol))
                        Dim lval1 As Double = lMRs(lMR).ValueBefore(lRef.Name)
                        Dim lval2 As Double = lMRs(lMR).ValueAfter(lRef.Name)
                        If Not lMRs(lMR).IsTopMark Then
                            Arrays.SwapXY(lval1, lval2)
                        End If
                        If Not Double.IsNaN(lval1) Then
                            If lPortHdg.Contains(lRef.Name) AndAlso lval1 < 90 Then
                                lval1 += 360
                            ElseIf lStbdHdg.Contains(lRef.Name) And lval1 > 270 Then
                                lval1 -= 360
                            End If
                            lval1 = Math.Round(lval1, lRef.Decimals)
                        End If
                        If Not Double.IsNaN(lval2) Then
                            If lPortHdg.Contains(lRef.Name) AndAlso lval2 < 90 Then
                                lval2 += 360
                            ElseIf lStbdHdg.Contains(lRef.Name) And lval2 > 270 Then
                                lval2 -= 360
                            End If
                            lval2 = Math.Round(lval2, lRef.Decimals)
                        End If
                        If Not Double.IsNaN(lval1) Then
                            ws.Cells(ColLetter(lColTackLabel) & lRow).Value = lval1
                        End If
                        lColTackLabel += 1
                        If Not Double.IsNaN(lval2) Then
                            ws.Cells(ColLetter(lColTackLabel) & lRow).Value = lval2
                        End If
                        lColTackLabel += 1
                        ' The difference formula subtracts the Before cell from the After cell as
                        ' written, after unwrapping and rounding; for example, 365 and 370 give 5.
                        ' The NaN test, however, uses the raw values.
                        If Not lRef.IsTextValue AndAlso Not Double.IsNaN(lMRs(lMR).ValueBefore(CO.ExtraMRCalibVars(lcol))) And Not Double.IsNaN(lMRs(lMR).ValueAfter(CO.ExtraMRCalibVars(lcol))) Then
                            ws.Cells(ColLetter(lColTackLabel) & lRow).Formula = CONSTABSOLUTIONVALUE & ColLetter(lColTackLabel - 1) & lRow & "-" & ColLetter(lColTackLabel - 2) & lRow
                        End If
                        ' Text variables have no Abs Diff column, so the counter skips that
                        ' advance, matching the header layout.
                        If Not lRef.IsTextValue Then lColTackLabel += 1
                    Next lcol
                End If
                ' The last column gets the rounding's error codes as text; the loop then moves to
                ' the next row, which becomes the means row after the final rounding.
                ws.Cells(ColLetter(lColTackLabel) & lRow).Value = lMRs(lMR).ErrCodeToString
                lRowEnd += 1
                lRow += 1
            Next lMR

            ' The means row puts its label in column 8 and writes mean formulas over the data rows
            ' for columns 9 to 14. Each formula range starts at the header row and ends at the
            ' last rounding row.
            ws.Cells(ColLetter(lColExtraCalVarsStart - 3) & lRow).Value = "Means"
            ws.Cells(ColLetter(lColExtraCalVarsStart - 3) & lRow).Style.Font.Bold = True
            ws.Cells(ColLetter(lColExtraCalVarsStart - 3) & lRow).Style.HorizontalAlignment = ExcelHorizontalAlignment.Right
            ws.Cells(ColLetter(lColTWADiff - 2) & lRow).Formula = CONSTABSGLIM & ColLetter(lColTWADiff - 2) & lRowStart & ":" & ColLetter(lColTWADiff - 2) & lRow - 1 & CONSTRCLOSE
            ws.Cells(ColLetter(lColTWADiff - 1) & lRow).Formula = CONSTABSGLIM & ColLetter(lColTWADiff - 1) & lRowStart & ":" & ColLetter(lColTWADiff - 1) & lRow - 1 & CONSTRCLOSE
            ws.Cells(ColLetter(lColTWADiff) & lRow).Formula = CONSTABSGLIM & ColLetter(lColTWADiff) & lRowStart & ":" & ColLetter(lColTWADiff) & lRow - 1 & CONSTRCLOSE
            ws.Cells(ColLetter(lColExtraCalVarsStart - 2) & lRow).Formula = CONSTABSGLIM & ColLetter(lColExtraCalVarsStart - 2) & lRowStart & ":" & ColLetter(lColExtraCalVarsStart - 2) & lRow - 1 & CONSTRCLOSE
            ws.Cells(ColLetter(lColExtraCalVarsStart - 1) & lRow).Formula = CONSTABSGLIM & ColLetter(lColExtraCalVarsStart - 1) & lRowStart & ":" & ColLetter(lColExtraCalVarsStart - 1) & lRow - 1 & CONSTRCLOSE
            ws.Cells(ColLetter(lColExtraCalVarsStart) & lRow).Formula = CONSTABSGLIM & ColLetter(lColExtraCalVarsStart) & lRowStart & ":" & ColLetter(lColExtraCalVarsStart) & lRow - 1 & CONSTRCLOSE


            lColEnd = lColExtraCalVarsStart
            ' Numeric extra variables get means for their Before, After and Abs Diff columns,
            ' rounded to the variable's Decimals, or to 1 if the name is not in dcPerfVar. Text
            ' variables, marked by -1, get no means.
            If Not IsNothing(lExtraMRCalibVarCol) Then
                For lCol = 0 To UBound(lExtraMRCalibVarCol)
                    If lExtraMRCalibVarCol(lCol) > 0 Then
                        Dim lDec As Integer = 1
                        If CO.dcPerfVar.ContainsKey(CO.ExtraMRCalibVars(lCol)) Then
                            lDec = CO.dcPerfVar.Item(CO.ExtraMRCalibVars(lCol)).Decimals
                        End If
                        ws.Cells(ColLetter(lExtraMRCalibVarCol(lCol) - 2) & lRow).Formula = CONSTABSGLIM & ColLetter(lExtraMRCalibVarCol(lCol) - 2) & lRowStart & ":" & ColLetter(lExtraMRCalibVarCol(lCol) - 2) & lRow - 1 & CONSTRCLOSE2 & lDec & CONSTRDSCLOSE
                        ws.Cells(ColLetter(lExtraMRCalibVarCol(lCol) - 1) & lRow).Formula = CONSTABSGLIM & ColLetter(lExtraMRCalibVarCol(lCol) - 1) & lRowStart & ":" & ColLetter(lExtraMRCalibVarCol(lCol) - 1) & lRow - 1 & CONSTRCLOSE2 & lDec & CONSTRDSCLOSE
                        ws.Cells(ColLetter(lExtraMRCalibVarCol(lCol)) & lRow).Formula = CONSTABSGLIM & ColLetter(lExtraMRCalibVarCol(lCol)) & lRowStart & ":" & ColLetter(lExtraMRCalibVarCol(lCol)) & lRow - 1 & CONSTRCLOSE2 & lDec & CONSTRDSCLOSE
                        ' lColEnd ends as the right-most numeric Abs Diff column, or stays at 11,
                        ' and this limits the auto-fit below.
                        lColEnd = Math.Max(lColEnd, lExtraMRCalibVarCol(lCol))
                    End If
                Next lCol
            End If

            ' The means row is shaded, and a thick frame encloses the header, data and means rows,
            ' stopping one column before Error Code.
            ws.Cells("A" & lRow & ":" & ColLetter(lColTackLabel - 1) & lRow).Style.Fill.PatternType = ExcelFillStyle.Solid
            ws.Cells("A" & lRow & ":" & ColLetter(lColTackLabel - 1) & lRow).Style.Fill.BackgroundColor.SetColor(System.Drawing.Color.MistyRose)
            DrawXLFrame(ws, lRowStart, 1, lRow, lColTackLabel - 1, ExcelBorderStyle.Thick, Color.Black)

            ws.Cells("A" & lRowStart & ":" & ColLetter(lColTackLabel - 1) & lRow).Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
        End If


        ' Column 1 is auto-fitted with a minimum width of 3. Columns 2 to lColEnd use a minimum of
        ' 3 and a maximum of 8.5, and columns beyond lColEnd keep their default width.
        ws.Column(1).AutoFit(3)
        For lCol = 2 To lColEnd
            ws.Column(lCol).AutoFit(3, 8.5)
        Next lCol

    End Sub

End Class
