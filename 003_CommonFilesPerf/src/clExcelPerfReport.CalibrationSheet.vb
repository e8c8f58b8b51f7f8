' Builds a calibration worksheet in two passes over phases grouped by sailing mode and then by
' tack. The first pass writes the summary header row and reserves one summary row for each mode
' and tack that has phases, plus a Mean row when both tacks of a mode do. The second pass writes
' one row per phase and then fills each reserved summary row with AVERAGE formulas over that
' tack's block of data rows. Both passes share summaryRows and the column numbers taken from the
' header list, so they must skip the same modes and tacks and lay out columns in the same order.
' Angle columns are written relative to per-tack circular averages, and cell colours come from the
' tack, the mode and the options' race-leg and sails-up maps.
Option Explicit On
Imports MathNet.Numerics
Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesUtil
Imports OfficeOpenXml
Imports OfficeOpenXml.Style
Imports System.Drawing
Imports System.Runtime.InteropServices

Partial Public Class clExcelPerfReport

    ''' <summary>
    ''' phases is indexed by mode and then by tack, where index 1 is read as port and 2 as
    ''' starboard. angleVars gains "CoG" when it lacks it, so the caller's list is changed.
    ''' </summary>
    Private Sub WriteCalibrationSheet(ws As ExcelWorksheet, phases()() As List(Of clPhase), opts As clCalibrationReportOptions, angleVars As List(Of String))
        If opts.PHs.HasPhases = False Then
            ws.Cells("A1").Value = "No calibration data to analyse"
            Exit Sub
        End If
        Dim rowNo As Integer = 1
        ws.Cells("A" & rowNo).Value = "Calibration summary (by phase)"
        ws.Cells("A" & rowNo).Style.Font.Size = 14
        ws.Cells("A" & rowNo).Style.Font.Bold = True
        Dim mode As SailingModeEnum
        Dim tack As TackEnum
        Dim tackRowCount, nCol, tackCol, twaCol As Integer
        Dim perfVar As clPerfVariable
        Dim lastCol, colNo, summaryRow As Integer
        Dim formulaCol As Integer
        Dim raceLegCol As Integer = -1 'racelegcolcnt
        Dim sailsUpCol As Integer = -1 'sailsupcolcnt
        Dim firstHeaderCol As Integer
        Dim headers As New List(Of String)
        ' firstHeaderCol is 3, or 4 with race legs shown, which leaves room for the mode label one
        ' column to its left. Showing race legs therefore shifts the whole layout one column
        ' right; for example, Twa moves from column 5 (E) to 6 (F).
        firstHeaderCol = 3 + IIf(opts.ShowRaceLeg, 1, 0)

        headers.Add("n")
        ' Each column number is taken from headers.Count right after its Add, so it is an absolute
        ' sheet column. Without race legs, n is 3 (C), Angle out 4 (D), Twa 5 (E) and Tws 6 (F),
        ' and the data rows and summary formulas both depend on these positions.
        nCol = firstHeaderCol + headers.Count - 1
        headers.Add("Angle out")
        tackCol = firstHeaderCol + headers.Count - 1
        headers.Add("Twa")
        twaCol = firstHeaderCol + headers.Count - 1
        headers.Add("Tws")
        Dim twsCol As Integer = firstHeaderCol + headers.Count - 1
        ' A signed companion column is added only when the variable's sign depends on tack or is
        ' inverted. The data pass and the summary pass test the same two flags, so their columns
        ' stay aligned with these headers.
        If opts.dcPerfVar.ContainsKey("CBSP") Then
            headers.Add("Cbsp")
            If opts.dcPerfVar("CBSP").SignDependsOnTack = True Or opts.dcPerfVar("CBSP").InvertSign = True Then headers.Add("Cbsp (signed)")
        End If
        headers.Add("VMG")
        headers.Add("BspOut")
        headers.Add("Gross angle error (start-end)")
        headers.Add("Vmg out")
        headers.Add("Hdg")
        headers.Add("CoG")
        headers.Add("Leeway")

        ' Every extra variable gets a header. A signed companion header is added only when the
        ' name is in dcPerfVar, is not a text value, and is tack-dependent or inverted.
        If Not IsNothing(opts.ExtraBSPCalibVars) Then
            For n = 0 To opts.ExtraBSPCalibVars.Count - 1
                headers.Add(opts.ExtraBSPCalibVars(n))
                If opts.dcPerfVar.ContainsKey(opts.ExtraBSPCalibVars(n)) Then
                    If Not opts.dcPerfVar(opts.ExtraBSPCalibVars(n)).IsTextValue Then
                        If opts.dcPerfVar(opts.ExtraBSPCalibVars(n)).SignDependsOnTack = True Or opts.dcPerfVar(opts.ExtraBSPCalibVars(n)).InvertSign = True Then headers.Add(opts.ExtraBSPCalibVars(n) & " (signed)")
                    End If
                End If
            Next
        End If

        For n = 0 To headers.Count - 1
            ws.Cells(XLNumberToLetter(n + firstHeaderCol) & rowNo).Value = headers(n)
        Next 'n

        ws.Cells(rowNo, 1, rowNo, 1 + firstHeaderCol + headers.Count).Style.Font.Bold = True
        ws.Cells(rowNo, 2, rowNo, 1 + firstHeaderCol + headers.Count).Style.HorizontalAlignment = OfficeOpenXml.Style.ExcelHorizontalAlignment.Center

        ' summaryRows is indexed directly by the mode value and then by the tack value. A tack
        ' with no phases is marked -1, and a mode with no phases keeps zeros; the data pass never
        ' reads those entries because it skips the same cases.
        Dim summaryRows(8)() As Integer
        For Each mode In {SailingModeEnum.Upwind, SailingModeEnum.Reaching, SailingModeEnum.BroadReaching, SailingModeEnum.Downwind}
            summaryRows(mode) = New Integer(2) {}
            ' A mode with no phases on either tack jumps past the spacer-row increment as well, so
            ' it leaves no gap in the summary.
            If phases(mode)(1).Count + phases(mode)(2).Count = 0 Then
                GoTo skp2
            End If
            tackRowCount = 0
            For Each tack In {TackEnum.Port, TackEnum.Stbd}
                If phases(mode)(tack).Count > 0 Then
                    ' The mode label goes on the first row written for the mode: the port row, or
                    ' the starboard row when port has no phases.
                    If tack = TackEnum.Port Or phases(mode)(1).Count = 0 Then
                        ws.Cells(XLNumberToLetter(firstHeaderCol - 1) & rowNo).Value = mode.ToString
                        ws.Cells(XLNumberToLetter(firstHeaderCol - 1) & rowNo).Style.Font.Size = 12
                        ws.Cells(XLNumberToLetter(firstHeaderCol - 1) & rowNo).Style.Font.Bold = True
                        ws.Cells(XLNumberToLetter(firstHeaderCol - 1) & rowNo).Style.HorizontalAlignment = OfficeOpenXml.Style.ExcelHorizontalAlignment.Right
                    End If
                    rowNo = rowNo + 1
                    ' Only the row number is recorded at this point. The data pass fills the row
                    ' later, once that tack's data rows exist for its formulas to average.
                    summaryRows(mode)(tack) = rowNo
                    ws.Cells(rowNo, 4, rowNo, 1 + headers.Count).Style.Fill.PatternType = ExcelFillStyle.Solid
                    ws.Cells(rowNo, 5, rowNo, 1 + headers.Count).Style.Fill.BackgroundColor.SetColor(GetTackColor(tack))
                    ws.Cells(rowNo, 4).Style.Fill.BackgroundColor.SetColor(GetSailingModeColor(mode))
                    tackRowCount = tackRowCount + 1
                Else
                    summaryRows(mode)(tack) = -1
                End If
            Next tack
            If tackRowCount > 0 Then
                modExcelUtilities.DrawXLFrame(ws, rowNo - tackRowCount + 1, firstHeaderCol, rowNo, firstHeaderCol + headers.Count - 1, ExcelBorderStyle.Thick, System.Drawing.Color.Black)
                ' The Mean row exists only when both tacks are present, so the two rows directly
                ' above it are the port and starboard rows. For example, with port on row 3 and
                ' starboard on row 4, the mean on row 5 uses AVERAGE(X3:X4).
                If tackRowCount >= 2 Then
                    rowNo = rowNo + 1
                    ws.Cells(XLNumberToLetter(tackCol) & rowNo).Value = "Mean"
                    ws.Cells(XLNumberToLetter(tackCol) & rowNo).Style.Font.Size = 12
                    ws.Cells(XLNumberToLetter(tackCol) & rowNo).Style.Font.Bold = True
                    ws.Cells(XLNumberToLetter(tackCol) & rowNo).Style.HorizontalAlignment = OfficeOpenXml.Style.ExcelHorizontalAlignment.Center

                    ' A column gets no mean when its header is Angle out, Hdg, CoG or Leeway, or
                    ' when it contains "(start-end)" or the lowercase text "vmg out". Every other
                    ' column, including n, is averaged.
                    For n = 0 To headers.Count - 1
                        If headers(n) <> "" Then
                            If Not headers(n).Contains("(start-end)") Then
                                If headers(n) <> "Angle out" Then
                                    If Not headers(n).Contains("(start-end)") Then
                                        If Not headers(n).Contains("vmg out") Then
                                            If headers(n) <> "Hdg" Then
                                                If headers(n) <> "CoG" Then
                                                    If headers(n) <> "Leeway" Then
                                                        Select Case headers(n)
                                                            Case Else
                                                                ws.Cells(XLNumberToLetter(n + firstHeaderCol) & rowNo).Formula = String.Format("AVERAGE({0}:{1})", XLNumberToLetter(n + firstHeaderCol) & rowNo - 2, XLNumberToLetter(n + firstHeaderCol) & rowNo - 1)

                                                        End Select
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Next n
                    modExcelUtilities.DrawXLFrame(ws, rowNo, tackCol, rowNo, firstHeaderCol + headers.Count - 1, ExcelBorderStyle.Thick, System.Drawing.Color.Black)
                    ws.Cells(XLNumberToLetter(tackCol) & rowNo & ":" & XLNumberToLetter(firstHeaderCol + headers.Count - 1) & rowNo).Style.Font.Bold = True
                    ws.Cells(XLNumberToLetter(tackCol) & rowNo & ":" & XLNumberToLetter(firstHeaderCol + headers.Count - 1) & rowNo).Style.HorizontalAlignment = OfficeOpenXml.Style.ExcelHorizontalAlignment.Center
                End If
            End If
            ' Leaves one spacer row after each mode that has phases.
            rowNo = rowNo + 1
skp2:
        Next mode

        rowNo = rowNo + 2
        ws.Cells("A" & rowNo).Value = "Calibration data"
        ws.Cells("A" & rowNo).Style.Font.Size = 14
        ws.Cells("A" & rowNo).Style.Font.Bold = True

        ' The header list is reused for the data section. "n" becomes "Datatype", and "Tack" (and
        ' "Race leg" when shown) is put in front, so every later header moves right by one or two
        ' list positions.
        headers(0) = "Datatype"
        headers.Insert(0, "Tack")
        If opts.ShowRaceLeg Then
            headers.Insert(0, "Race leg")
            ' List index 0 lands in column B, so a list index plus 2 gives the sheet column. Race
            ' leg is therefore column 2 whenever it is shown, and raceLegCol stays -1 otherwise.
            raceLegCol = headers.IndexOf("Race leg") + 2
        End If

        ' sailsUpCol is the column under the "Tack" header, and the data rows fill that column
        ' with the sails-up label. Because "Tack" is always inserted, this value is always
        ' positive.
        sailsUpCol = headers.IndexOf("Tack") + 2

        For n = 0 To headers.Count - 1
            ' The start column is firstHeaderCol minus 2 or 1, which is B in both layouts (4-2 or
            ' 3-1). Column A has no header and holds each phase's start time.
            ws.Cells(XLNumberToLetter(CInt(n + firstHeaderCol - IIf(opts.ShowRaceLeg, 2, 1))) & rowNo).Value = headers(n)
        Next

        ws.Cells(rowNo, 1, rowNo, 1 + headers.Count).Style.Font.Bold = True
        ws.Cells(rowNo, 2, rowNo, 1 + headers.Count).Style.HorizontalAlignment = OfficeOpenXml.Style.ExcelHorizontalAlignment.Center
        rowNo = rowNo + 1

        ' Freezes everything above the first data row, so the summary and the data header stay
        ' visible while scrolling.
        ws.View.FreezePanes(rowNo, 1)


        Dim modes(3) As SailingModeEnum
        modes(0) = SailingModeEnum.Upwind
        modes(1) = SailingModeEnum.Reaching
        modes(2) = SailingModeEnum.BroadReaching
        modes(3) = SailingModeEnum.Downwind

        Dim dataTypeLabel As String
        Dim tackPhases As List(Of clPhase)
        Dim refAverages As Dictionary(Of String, Double)
        Dim val1, val2 As Double
        Dim modeIdx, rowIdx As Integer
        Dim vmgCol, bspOutCol As Integer
        For modeIdx = 0 To modes.Length - 1
            mode = modes(modeIdx)
            If phases(mode)(1).Count + phases(mode)(2).Count = 0 Then
                GoTo skp3
            End If
            ' Upwind has no case below, so its rows keep the "?" label.
            dataTypeLabel = "?"
            Select Case mode
                Case SailingModeEnum.Reaching
                    dataTypeLabel = "Reaching (all reaching phases)"
                Case SailingModeEnum.BroadReaching
                    dataTypeLabel = "Broad reaching"
                Case SailingModeEnum.Downwind
                    dataTypeLabel = "Downwind (all downwind phases)"
            End Select
            For tack = TackEnum.Port To TackEnum.Stbd
                If phases(mode)(tack).Count = 0 Then
                    GoTo skp5
                End If
                ws.Cells("A" & rowNo).Value = mode.ToString & " " & tack.ToString
                ws.Cells("A" & rowNo).Style.Font.Size = 12
                ws.Cells("A" & rowNo).Style.Font.Bold = True
                rowNo = rowNo + 1
                ' Picks list 1 for port and list 2 for starboard, the same lists the summary pass
                ' counted.
                tackPhases = IIf(tack = TackEnum.Port, phases(mode)(1), phases(mode)(2))
                Dim firstDataRow As Integer = rowNo
                refAverages = New Dictionary(Of String, Double)

                ' CoG is appended only once, and it stays in the list for later tacks and for the
                ' caller.
                If angleVars.Contains("CoG") = False Then
                    angleVars.Add("CoG")
                End If

                ' Each angle variable except Hdg gets a reference: the circular average over this
                ' tack's phases, rounded to 0.1, or 0 when every value is NaN. Hdg takes CoG's
                ' reference, so heading and course are expressed around the same angle. Because
                ' Hdg is never added inside the loop, that Add cannot collide with an existing
                ' key.
                For Each varName In angleVars
                    If varName <> "Hdg" Then
                        Dim avg As New JalneRel.clAverage(JalneRel.VariableTypeEnum.Angle)
                        For Each ph In tackPhases
                            If Double.IsNaN(ph.Value(varName)) = False Then
                                avg.AddValue(ph.Value(varName))
                            End If
                        Next ph
                        If avg.NumPoints > 0 Then
                            refAverages.Add(varName, Math.Round(avg.GetAverage, 1))
                        Else
                            refAverages.Add(varName, 0)
                        End If
                        If varName = "CoG" Then refAverages.Add("Hdg", refAverages("CoG"))
                    End If
                Next varName

                Dim phaseNo As Integer = 0
                ' Values are buffered instead of written at once. Position i of a row lands in
                ' column i+1, so the order of Adds must match the data headers; a value added or
                ' left out shifts every later column.
                Dim rowsData As New List(Of List(Of Object)) 'row/col xls data
                For Each ph In tackPhases
                    phaseNo = phaseNo + 1
                    ' colNo is used only to derive vmgCol, bspOutCol, formulaCol and lastCol.
                    ' Without race legs or CBSP, VMG is column 7 (G), BspOut 8 (H), the difference
                    ' 9 and the ratio 10, so formulaCol is 10.
                    colNo = 1
                    Dim rowData As New List(Of Object)
                    rowsData.Add(rowData)

                    rowData.Add(ph.StartTime.ToString("dd/MM/yyyy HH:mm:ss"))
                    colNo = colNo + 1
                    If opts.ShowRaceLeg Then
                        rowData.Add(ph.RaceLegLabel)
                        colNo = colNo + 1
                    End If
                    rowData.Add(ph.SailsUp.Label(False, True, False))
                    colNo = colNo + 1
                    rowData.Add(dataTypeLabel)
                    colNo = colNo + 1
                    rowData.Add(tack.ToString)
                    colNo = colNo + 1
                    rowData.Add(JalneRel.Misc.MathRound(ph.Average("Twa"), 1))
                    colNo = colNo + 1
                    rowData.Add(JalneRel.Misc.MathRound(ph.Average("Tws"), 1))
                    colNo = colNo + 1
                    ' A NaN average becomes an empty string, which the write-out loop skips,
                    ' leaving the cell empty.
                    If opts.dcPerfVar.ContainsKey("CBSP") Then
                        If Double.IsNaN(ph.Average("CBSP")) = False Then
                            rowData.Add(JalneRel.Misc.MathRound(ph.Average("CBSP"), 1))
                        Else
                            rowData.Add("")
                        End If
                        colNo = colNo + 1
                        If opts.dcPerfVar("CBSP").SignDependsOnTack = True Or opts.dcPerfVar("CBSP").InvertSign = True Then
                            If Double.IsNaN(ph.Average("CBSP")) = False Then
                                val1 = ph.Average("CBSP")
                                ' Example: an average CBSP of 2.3 on port with SignDependsOnTack
                                ' gives -2.3, and adding InvertSign turns it back to 2.3. On
                                ' starboard with only InvertSign set, it gives -2.3.
                                If opts.dcPerfVar("CBSP").SignDependsOnTack And ph.PhaseTack = TackEnum.Port Then val1 = -val1
                                If opts.dcPerfVar("CBSP").InvertSign Then val1 = -val1
                                rowData.Add(JalneRel.Misc.MathRound(val1, 1))
                            Else
                                rowData.Add("")
                            End If
                            colNo = colNo + 1
                        End If
                    End If
                    vmgCol = colNo
                    rowData.Add(JalneRel.Misc.MathRound(ph.Average("VMG"), 1))
                    colNo = colNo + 1
                    bspOutCol = colNo
                    If Double.IsNaN(ph.Average("BspOut")) = False Then
                        rowData.Add(JalneRel.Misc.MathRound(ph.Average("BspOut"), 1))
                    Else
                        rowData.Add("")
                    End If
                    colNo = colNo + 1
                    formulaCol = colNo + 1
                    ' These formulas use rowNo for the row being built. Buffered row k is later
                    ' written to firstDataRow + k, which equals rowNo at the moment the row was
                    ' built, so each formula points at its own row.
                    rowData.Add("=" & XLNumberToLetter(vmgCol) & rowNo & "-" & XLNumberToLetter(bspOutCol) & rowNo)
                    colNo = colNo + 1
                    ' colNo is not advanced after the ratio, so from here on it trails the real
                    ' column by one. lastCol = colNo + 1 later corrects for this.
                    rowData.Add("=" & XLNumberToLetter(vmgCol) & rowNo & "/" & XLNumberToLetter(bspOutCol) & rowNo)
                    If Double.IsNaN(ph.Average("Hdg")) = False Then
                        ' Heading is rounded before it is wrapped, while CoG below is wrapped
                        ' without rounding.
                        val1 = JalneRel.Angles.Angle360(JalneRel.Misc.MathRound(ph.Average("Hdg"), 1))
                        ' The heading is written as the tack's reference plus JalneRel's wrapped
                        ' difference from that reference.
                        val1 = refAverages("Hdg") + JalneRel.Angles.Angle360Diff(refAverages("Hdg"), val1)
                        rowData.Add(Math.Round(val1, 1))
                    Else
                        rowData.Add("")
                    End If
                    colNo = colNo + 1
                    If Double.IsNaN(ph.Average("CoG")) = False Then
                        val2 = JalneRel.Angles.Angle360(ph.Average("CoG"))
                        val2 = refAverages("CoG") + JalneRel.Angles.Angle360Diff(refAverages("CoG"), val2)
                        rowData.Add(Math.Round(val2, 1))
                    Else
                        rowData.Add("")
                    End If
                    colNo = colNo + 1
                    lastCol = colNo
                    ' Leeway is the negated wrapped difference between average heading and average
                    ' course, rounded to 0.1. It stays blank when either average is missing.
                    If Double.IsNaN(ph.Average("Hdg")) = False And Double.IsNaN(ph.Average("CoG")) = False Then
                        rowData.Add(JalneRel.Misc.MathRound(-JalneRel.Angles.Angle360Diff(ph.Average("Hdg"), ph.Average("CoG")), 1))
                    Else
                        rowData.Add("")
                    End If
                    ' Text extras are written as they are. A NaN numeric extra shows "n/a" rather
                    ' than a blank, so it becomes a text cell. Numeric extras that are also angle
                    ' variables are expressed around their tack reference, then rounded to the
                    ' variable's Decimals.
                    If Not IsNothing(opts.ExtraBSPCalibVars) AndAlso opts.ExtraBSPCalibVars.Count > 0 Then
                        For varIdx = 0 To opts.ExtraBSPCalibVars.Count - 1
                            colNo = colNo + 1
                            Try
                                perfVar = opts.dcPerfVar(opts.ExtraBSPCalibVars(varIdx))
                                If perfVar.IsTextValue Then
                                    rowData.Add(CType(ph.Average(perfVar.Name), String))
                                Else
                                    If Double.IsNaN(ph.Average(perfVar.Name)) = False Then
                                        val1 = ph.Average(perfVar.Name)
                                        If angleVars.Contains(perfVar.Name) Then val1 = refAverages(perfVar.Name) + JalneRel.Angles.Angle360Diff(refAverages(perfVar.Name), val1)
                                        rowData.Add(Math.Round(val1, perfVar.Decimals))
                                    Else
                                        rowData.Add("n/a")
                                    End If
                                    If perfVar.SignDependsOnTack = True Or perfVar.InvertSign = True Then
                                        colNo = colNo + 1
                                        If Double.IsNaN(ph.Average(perfVar.Name)) = False Then
                                            val2 = ph.Average(perfVar.Name)
                                            If opts.dcPerfVar(perfVar.Name).SignDependsOnTack And ph.PhaseTack = TackEnum.Port Then val2 = -val2
                                            If opts.dcPerfVar(perfVar.Name).InvertSign Then val2 = -val2
                                            rowData.Add(JalneRel.Misc.MathRound(val2, perfVar.Decimals))
                                        Else
                                            rowData.Add("n/a")
                                        End If
                                    End If
                                End If
                            Catch ex As Exception
                                ' A variable missing from the dictionary keeps its header's column
                                ' blank, so later values stay under their own headers.
                                rowData.Add("")
                            End Try
                        Next varIdx
                    End If
                    ' lastCol is the last column written for this phase, and it bounds the
                    ' striping, borders and alignment.
                    lastCol = colNo + 1

                    ' Striping follows the parity of the absolute row number, so the pattern does
                    ' not restart with each block.
                    If rowNo Mod 2 = 0 Then
                        ws.Cells(XLNumberToLetter(1) & rowNo & ":" & XLNumberToLetter(lastCol) & rowNo).Style.Fill.PatternType = ExcelFillStyle.Solid
                        ws.Cells(XLNumberToLetter(1) & rowNo & ":" & XLNumberToLetter(lastCol) & rowNo).Style.Fill.BackgroundColor.SetColor(Color.PaleTurquoise)
                    End If
                    ' Adds a thin separator under each phase except the last one, which receives
                    ' the block's outer border instead.
                    If phaseNo < tackPhases.Count Then
                        ws.Cells(XLNumberToLetter(1) & rowNo & ":" & XLNumberToLetter(lastCol) & rowNo).Style.Border.Bottom.Style = ExcelBorderStyle.Thin
                        ws.Cells(XLNumberToLetter(1) & rowNo & ":" & XLNumberToLetter(lastCol) & rowNo).Style.Border.Bottom.Color.SetColor(Color.PaleTurquoise)
                    End If
                    rowNo = rowNo + 1
                Next ph
                ws.Cells(XLNumberToLetter(1) & firstDataRow & ":" & XLNumberToLetter(lastCol) & rowNo - 1).Style.Border.BorderAround(ExcelBorderStyle.Medium)

                ' Nothing and empty values are skipped. A value starting with "=" becomes a
                ' formula, numeric text becomes a Double, and anything else becomes text. The
                ' target row rowNo - Count + rowIdx equals firstDataRow + rowIdx.
                For rowIdx = 0 To rowsData.Count - 1
                    For colIdx = 0 To rowsData(rowIdx).Count - 1
                        If IsNothing(rowsData(rowIdx)(colIdx)) = False Then
                            If rowsData(rowIdx)(colIdx).ToString <> "" Then
                                If rowsData(rowIdx)(colIdx).ToString.StartsWith("=") Then
                                    ws.Cells(XLNumberToLetter(colIdx + 1) & rowNo - rowsData.Count + rowIdx).Formula = rowsData(rowIdx)(colIdx).ToString
                                Else
                                    If modUtilities.IsNumeric(CStr(rowsData(rowIdx)(colIdx))) Then
                                        ws.Cells(XLNumberToLetter(colIdx + 1) & rowNo - rowsData.Count + rowIdx).Value = CDbl(rowsData(rowIdx)(colIdx))
                                    Else
                                        ws.Cells(XLNumberToLetter(colIdx + 1) & rowNo - rowsData.Count + rowIdx).Value = rowsData(rowIdx)(colIdx).ToString
                                    End If
                                End If
                            End If
                        End If
                    Next colIdx
                Next rowIdx

                ' The tack column is coloured by tack, and nCol, which holds the Datatype label in
                ' data rows, is coloured by mode.
                ws.Cells(firstDataRow, tackCol, rowNo - 1, tackCol).Style.Fill.PatternType = ExcelFillStyle.Solid
                ws.Cells(firstDataRow, tackCol, rowNo - 1, tackCol).Style.Fill.BackgroundColor.SetColor(GetTackColor(tack))
                ws.Cells(firstDataRow, nCol, rowNo - 1, nCol).Style.Fill.PatternType = ExcelFillStyle.Solid
                ws.Cells(firstDataRow, nCol, rowNo - 1, nCol).Style.Fill.BackgroundColor.SetColor(GetSailingModeColor(mode))
                ' Labels are read back from the sheet, so this step must follow the write-out. A
                ' label with no colour entry keeps its striping.
                If raceLegCol > 0 Then
                    For r = firstDataRow To rowNo - 1
                        Dim cellText As String = ws.Cells(XLNumberToLetter(raceLegCol) & r).Value
                        If String.IsNullOrEmpty(cellText) = False Then
                            If opts.dcRaceLegToColour.HasField(cellText) Then
                                ws.Cells(XLNumberToLetter(raceLegCol) & r).Style.Fill.PatternType = ExcelFillStyle.Solid
                                ws.Cells(XLNumberToLetter(raceLegCol) & r).Style.Fill.BackgroundColor.SetColor(opts.dcRaceLegToColour.GetColour(cellText, False))
                            End If
                        End If
                    Next r
                End If
                If sailsUpCol > 0 Then
                    For r = firstDataRow To rowNo - 1
                        Dim cellText As String = ws.Cells(XLNumberToLetter(sailsUpCol) & r).Value
                        If String.IsNullOrEmpty(cellText) = False Then
                            If opts.dcSailsUpToColour.ContainsKey(cellText) Then
                                ws.Cells(XLNumberToLetter(sailsUpCol) & r).Style.Fill.PatternType = ExcelFillStyle.Solid
                                ws.Cells(XLNumberToLetter(sailsUpCol) & r).Style.Fill.BackgroundColor.SetColor(opts.dcSailsUpToColour(cellText))
                            End If
                        End If
                    Next r
                End If

                ws.Cells(firstDataRow, 1, rowNo - 1, lastCol).Style.HorizontalAlignment = ExcelHorizontalAlignment.Center

                ' The row comes from the summary pass. Because both passes skip the same empty
                ' modes and tacks, this is always a reserved row, never -1.
                summaryRow = summaryRows(mode)(tack)

                ' The n column gets the phase count, and the column under "Angle out" gets the
                ' tack name.
                ws.Cells(XLNumberToLetter(firstHeaderCol) & summaryRow).Value = phases(mode)(tack).Count
                ws.Cells(XLNumberToLetter(tackCol) & summaryRow).Value = tack.ToString

                ' Summary columns advance in the same sequence as the data columns, so each
                ' AVERAGE covers the matching column of this tack's block. For example, Twa
                ' averages E{firstDataRow}:E{last row} when race legs are hidden.
                colNo = twaCol
                ws.Cells(XLNumberToLetter(colNo) & summaryRow).Formula = "=AVERAGE(" & XLNumberToLetter(colNo) & firstDataRow & ":" & XLNumberToLetter(colNo) & rowNo - 1 & ")"
                colNo = colNo + 1
                If tack = TackEnum.Port Then
                    ws.Cells(XLNumberToLetter(colNo) & summaryRow).Formula = String.Format("=AVERAGE({0}:{1})", XLNumberToLetter(colNo) & firstDataRow, XLNumberToLetter(colNo) & rowNo - 1)
                    colNo = colNo + 1
                Else
                    ws.Cells(XLNumberToLetter(colNo) & summaryRow).Formula = String.Format("=AVERAGE({0}:{1})", XLNumberToLetter(colNo) & firstDataRow, XLNumberToLetter(colNo) & rowNo - 1)
                    colNo = colNo + 1
                End If
                If opts.dcPerfVar.ContainsKey("CBSP") Then
                    ws.Cells(XLNumberToLetter(colNo) & summaryRow).Formula = "=AVERAGE(" & XLNumberToLetter(colNo) & firstDataRow & ":" & XLNumberToLetter(colNo) & rowNo - 1 & ")"
                    colNo = colNo + 1
                    If opts.dcPerfVar("CBSP").SignDependsOnTack = True Or opts.dcPerfVar("CBSP").InvertSign = True Then
                        ws.Cells(XLNumberToLetter(colNo) & summaryRow).Formula = "=AVERAGE(" & XLNumberToLetter(colNo) & firstDataRow & ":" & XLNumberToLetter(colNo) & rowNo - 1 & ")"
                        colNo = colNo + 1
                    End If
                End If
                ws.Cells(XLNumberToLetter(colNo) & summaryRow).Formula = "=AVERAGE(" & XLNumberToLetter(colNo) & firstDataRow & ":" & XLNumberToLetter(colNo) & rowNo - 1 & ")"
                colNo = colNo + 1
                ws.Cells(XLNumberToLetter(colNo) & summaryRow).Formula = "=AVERAGE(" & XLNumberToLetter(colNo) & firstDataRow & ":" & XLNumberToLetter(colNo) & rowNo - 1 & ")"
                colNo = colNo + 1
                ' The difference and the ratio are computed from this summary row's own averaged
                ' VMG and BspOut, not by averaging the per-phase results. colNo-2 and colNo-1,
                ' then colNo-3 and colNo-2, point at those cells; for example, =G3-H3 and =G3/H3.
                ws.Cells(XLNumberToLetter(colNo) & summaryRow).Formula = "=" & XLNumberToLetter(colNo - 2) & summaryRow.ToString & "-" & XLNumberToLetter(colNo - 1) & summaryRow.ToString & ""
                colNo = colNo + 1
                ws.Cells(XLNumberToLetter(colNo) & summaryRow).Formula = "=" & XLNumberToLetter(colNo - 3) & summaryRow.ToString & "/" & XLNumberToLetter(colNo - 2) & summaryRow.ToString & ""
                ws.Cells(XLNumberToLetter(colNo) & summaryRow).Style.Numberformat.Format = "0.0"
                colNo = colNo + 1
                ws.Cells(XLNumberToLetter(colNo) & summaryRow).Formula = "=AVERAGE(" & XLNumberToLetter(colNo) & firstDataRow & ":" & XLNumberToLetter(colNo) & rowNo - 1 & ")"
                colNo = colNo + 1
                ws.Cells(XLNumberToLetter(colNo) & summaryRow).Formula = "=AVERAGE(" & XLNumberToLetter(colNo) & firstDataRow & ":" & XLNumberToLetter(colNo) & rowNo - 1 & ")"
                colNo = colNo + 1
                ws.Cells(XLNumberToLetter(colNo) & summaryRow).Formula = "=AVERAGE(" & XLNumberToLetter(colNo) & firstDataRow & ":" & XLNumberToLetter(colNo) & rowNo - 1 & ")"


                ' Mirrors the data columns: one column per extra, plus a second one when the extra
                ' is signed. Text extras and extras missing from dcPerfVar advance one column with
                ' no formula, matching the single column they take in the data rows.
                If Not IsNothing(opts.ExtraBSPCalibVars) AndAlso opts.ExtraBSPCalibVars.Count > 0 Then
                    For varIdx = 0 To opts.ExtraBSPCalibVars.Count - 1
                        colNo = colNo + 1
                        Try
                            perfVar = opts.dcPerfVar(opts.ExtraBSPCalibVars(varIdx))
                            If perfVar.IsTextValue = False Then
                                ws.Cells(XLNumberToLetter(colNo) & summaryRow).Formula = "=ROUND(AVERAGE(" & XLNumberToLetter(colNo) & firstDataRow & ":" & XLNumberToLetter(colNo) & rowNo - 1 & ")," & perfVar.Decimals & ")"
                                If perfVar.SignDependsOnTack = True Or perfVar.InvertSign = True Then
                                    colNo = colNo + 1
                                    ws.Cells(XLNumberToLetter(colNo) & summaryRow).Formula = "=ROUND(AVERAGE(" & XLNumberToLetter(colNo) & firstDataRow & ":" & XLNumberToLetter(colNo) & rowNo - 1 & ")," & perfVar.Decimals & ")"
                                End If
                            End If
                        Catch ex As Exception
                            '?all ok, exception thrown if perf variable does not exist
                        End Try
                    Next varIdx
                End If
                ' Overrides the first pass's tack fill, starting from the column after n.
                If tack = TackEnum.Port Then
                    ws.Cells(XLNumberToLetter(firstHeaderCol + 1) & summaryRow & ":" & XLNumberToLetter(colNo) & summaryRow).Style.Fill.PatternType = ExcelFillStyle.Solid
                    ws.Cells(XLNumberToLetter(firstHeaderCol + 1) & summaryRow & ":" & XLNumberToLetter(colNo) & summaryRow).Style.Fill.BackgroundColor.SetColor(Color.MistyRose)
                Else
                    ws.Cells(XLNumberToLetter(firstHeaderCol + 1) & summaryRow & ":" & XLNumberToLetter(colNo) & summaryRow).Style.Fill.PatternType = ExcelFillStyle.Solid
                    ws.Cells(XLNumberToLetter(firstHeaderCol + 1) & summaryRow & ":" & XLNumberToLetter(colNo) & summaryRow).Style.Fill.BackgroundColor.SetColor(Color.PaleGreen)
                End If
                ws.Cells(XLNumberToLetter(firstHeaderCol) & summaryRow & ":" & XLNumberToLetter(colNo) & summaryRow).Style.HorizontalAlignment = OfficeOpenXml.Style.ExcelHorizontalAlignment.Center
                ' Leaves two blank rows before the next tack's title.
                rowNo = rowNo + 2
skp5:
            Next tack
skp3:
        Next modeIdx ' mode

        ' Applies the 0.0 format to the ratio column from row 4 down, covering both the summary
        ' rows and the data rows. formulaCol is the same in every block.
        ws.Cells(XLNumberToLetter(formulaCol) & "4:" & XLNumberToLetter(formulaCol) & rowNo).Style.Numberformat.Format = "0.0"
        ' Auto-fits every column up to one past the last summary column written for the final tack
        ' processed.
        Dim lastAutoFitCol As Integer = colNo + 1
        For n = 1 To lastAutoFitCol
            ws.Column(n).AutoFit()
        Next n
    End Sub

End Class
