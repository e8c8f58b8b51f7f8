'--------------------------------------------------------------------------------
' Description:
' This module contains miscellaneous Excel tools specific to Performance Plus
' report production. This covers generalized GRID output (such as binned tables)
' and the output of phase statistics.
'--------------------------------------------------------------------------------
Imports System.Math
Imports System.Drawing
Imports OfficeOpenXml
Imports OfficeOpenXml.Style
Imports Microsoft.VisualBasic
Imports CommonFilesUtil.JalneRel.Misc
Imports CommonFilesUtil.modUtilities
Imports CommonFilesUtil.modXmlTools
Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesPerf.PerfConstants

''' <summary>
''' The module keeps no fields, so each call depends only on its arguments. CreateExcelBinTable
''' draws a bin grid and calls WriteTwsTwaBinReportLabels to put the axis labels around it.
''' WriteSinglePhaseData writes one row of phase values on its own, and the two enums at the end
''' feed those procedures.
''' </summary>
Public Module modExcelPerfReportTools

    ''' <summary>
    ''' Write 2D Performance results data on an Excel WorkSheet. Uses strFirstCol and intFirstRow as its origin.
    ''' </summary>
    ''' <param name="wb">Excel WorkBook reference</param>
    ''' <param name="ws">Excel WorkSheet reference</param>
    ''' <param name="TWS_BIN">Array of True Wind Speed bin values</param>
    ''' <param name="TWA_BIN">Array of True Wind Angle bin values</param>
    ''' <param name="values">2D array of bin values. There will be as many rows as there are TWS_BINS
    ''' and as many Columns as there are TWA_BINS. In other words, each row represents a constant TWS.</param>
    ''' <param name="CellComments">Optional 2D array of cell comments</param>
    ''' <param name="bAutoColourCells">When TRUE the CellBackColour arrays are ignored.
    ''' Otherwise, when FALSE, the optional CellBackColour array will be used if provided</param>
    ''' <param name="colAutoColour">the high colour of the two colour scale applied to a numeric table</param>
    ''' <param name="CellBackColour">Optional 2D array of Excel Workbook background cell colours.</param>
    ''' <param name="CellBackColour2">Optional 2D array of Excel Workbook background cell colours.</param>
    ''' <param name="CellTopLeftCornerColour">Optional 2D array of Excel Workbook top left corner triangle cell colours.</param>
    ''' <param name="FontSize">Optional 2D array of Excel Workbook font sizes.</param>
    ''' <param name="Bold">Optional 2D array of Excel Workbook bold settings.</param>
    ''' <param name="Italic">Optional 2D array of Excel Workbook italic settings.</param>
    ''' <param name="Underline">Optional 2D array of Excel Workbook underline settings.</param>
    ''' <param name="FontColour">Optional 2D array of Excel Workbook font colours.</param>
    ''' <param name="strFirstCol">Excel workbook first column letter</param>
    ''' <param name="intFirstRow">Excel workbook first row</param>
    ''' <param name="bShrinkTable">When TRUE, empty outer rows and columns are left out of the table</param>
    ''' <param name="bBorderAroundCell">When TRUE, a border is drawn around each non-empty cell</param>
    ''' <param name="bApplyMixedModeCustomizations">applies borders to cells with differing criteria values</param>
    ''' <param name="perfCriteriaPerBin">2D array of perfCriteria aligned with each Bin</param>
    ''' <param name="ExcelShapeCount_">count of shape objects so far</param>
    ''' <return>returns the last row used</return>
    Public Function CreateExcelBinTable(
         ByVal wb As ExcelWorkbook,
         ByVal ws As ExcelWorksheet,
         ByVal TWS_BIN() As Double,
         ByVal TWA_BIN() As Double,
         ByVal values(,) As String,
         ByVal CellComments(,) As String,
         ByVal bAutoColourCells As Boolean,
         ByVal colAutoColour As Color,
         ByVal CellBackColour(,) As Color,
         ByVal CellBackColour2(,) As Color,
         ByVal CellTopLeftCornerColour(,) As Color,
         ByVal FontSize(,) As Integer,
         ByVal Bold(,) As Boolean,
         ByVal Italic(,) As Boolean,
         ByVal Underline(,) As Boolean,
         ByVal FontColour(,) As Color,
         ByVal strFirstCol As String,
         ByVal intFirstRow As Integer,
         ByVal bShrinkTable As Boolean,
         ByVal bBorderAroundCell As Boolean,
         ByVal borderLineStyle_ As ExcelBorderStyle,
         ByVal borderColour_ As Color,
         ByVal bTwaAtTop As Boolean,
         ByVal bTwaAsc As Boolean,
         ByVal bTwsAsc As Boolean,
         ByVal bApplyMixedModeCustomizations As Boolean, ' When True applies the perf criteria borders
         ByVal perfCriteriaPerBin(,) As PerfConstants.PerfCriteriaEnum, ' used to hold the BIN Perf Criteria
         ByRef ExcelShapeCount_ As Integer) As Integer

        ' NB values coming in represent [TWS, TWA]
        Dim iRowScan As Integer, jColScan As Integer
        ' These are inclusive index bounds into values after any shrinking. The r bounds index the
        ' first (TWS) dimension and the c bounds index the second (TWA) dimension, whatever the
        ' Upper/Lower in their names suggests.
        Dim rStartTableUpperLocal As Integer, rEndTableLowerLocal As Integer
        Dim cStartTableLowerLocal As Integer, cEndTableLowerLocal As Integer

        ' The corner label cell sits at this column and intFirstRow. Table values start one row
        ' lower and one column further right, which leaves room for the first row and column of
        ' labels.
        Dim iFromCol As Integer = XLLetterToNumber(strFirstCol)
        ' RetVal ends as the largest worksheet row given to a value cell. It stays 0 if the
        ' formatting of every cell throws before it is updated.
        Dim RetVal = 0
        Dim CurrentThread = System.Threading.Thread.CurrentThread
        ' The label colour fills the bin label cells. The VMG colour marks VMG bin labels and the
        ' dashed lines where the perf criteria change.
        Dim colLabelCellColour As Color = Color.LightGray
        Dim colVmgCellColour As Color = Color.SlateGray
        ' This flag is cleared only when a non-empty, non-numeric value is found. A table whose
        ' values are all empty therefore still gets the colour scale.
        Dim bApplyMulticolorScale As Boolean = True
        ' These four bounds are set after the cell loop and give the sheet rectangle that holds
        ' the values, for the colour scale and the outer frame.
        Dim firstValueRow As Integer
        Dim lastValueRow As Integer
        Dim firstValueColumn As Integer
        Dim lastValueColumn As Integer

        ' Sets en-US so IsNumeric and number output use "." as the decimal separator. The culture
        ' of the calling thread is restored before return.
        Dim savedCulture As System.Globalization.CultureInfo = CurrentThread.CurrentCulture
        ' The replaced culture is put back just before the Return, so every later step runs with
        ' en-US parsing and formatting.
        CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")

        ' Without a criteria array, no mixed-mode borders or VMG label colours are drawn.
        If IsNothing(perfCriteriaPerBin) Then
            bApplyMixedModeCustomizations = False
        End If

        ' test if this is a numeric table
        For i = 0 To UBound(TWS_BIN)
            ' values is indexed [TWS bin, TWA bin], so it must have at least as many rows as
            ' TWS_BIN has entries and as many columns as TWA_BIN has entries.
            For j = 0 To UBound(TWA_BIN)
                If Not IsNothing(values(i, j)) Then
                    If values(i, j) <> "" Then
                        If Not IsNumeric(values(i, j)) Then
                            bApplyMulticolorScale = False
                            ' The GoTo leaves both loops at the first value that is non-empty and
                            ' not numeric, because one such value is enough to drop the colour
                            ' scale.
                            GoTo NotNumericTable
                        End If
                    End If
                End If
            Next
        Next
NotNumericTable:

        ' Shrink any empty rows and columns in this table
        If bShrinkTable Then

            ' top row
            For i = 0 To UBound(TWS_BIN)
                For j = 0 To UBound(TWA_BIN)
                    ' iRowScan keeps the last row visited. If no value is found, the loop runs to
                    ' its end and leaves the last index checked.
                    iRowScan = i
                    ' In Visual Basic string comparison, Nothing equals "", so null entries count
                    ' as empty cells during shrinking.
                    If values(i, j) <> "" Then GoTo TopRowFound
                Next
            Next
TopRowFound:
            ' Example: with four TWS rows, where only rows 1 and 2 hold any text, the top scan
            ' stops at 1 and the bottom scan stops at 2, so rows 0 and 3 are left out.
            rStartTableUpperLocal = Math.Max(iRowScan, 0)

            ' bottom row
            For i = UBound(TWS_BIN) To 0 Step -1
                For j = 0 To UBound(TWA_BIN)
                    iRowScan = i
                    If values(i, j) <> "" Then GoTo BottomRowFound
                Next
            Next
BottomRowFound:
            ' The bottom scan runs from the last TWS row upward and stops at the first row that
            ' holds any text.
            rEndTableLowerLocal = Math.Min(iRowScan, UBound(TWS_BIN))

            ' left column
            For j = 0 To UBound(TWA_BIN)
                For i = 0 To UBound(TWS_BIN)
                    jColScan = j
                    If values(i, j) <> "" Then GoTo LeftColumnFound
                Next
            Next
LeftColumnFound:
            ' The left and right scans do the same across TWA columns, checking every TWS row of
            ' each column.
            cStartTableLowerLocal = Math.Max(jColScan, 0)

            ' right column
            For j = UBound(TWA_BIN) To 0 Step -1
                For i = 0 To UBound(TWS_BIN)
                    jColScan = j
                    If values(i, j) <> "" Then GoTo RightColumnFound
                Next
            Next
RightColumnFound:
            cEndTableLowerLocal = Math.Min(jColScan, UBound(TWA_BIN))

            ' When every value is empty, the full table is kept.
            If rStartTableUpperLocal > rEndTableLowerLocal OrElse cStartTableLowerLocal > cEndTableLowerLocal Then
                rStartTableUpperLocal = 0
                rEndTableLowerLocal = UBound(TWS_BIN)
                cStartTableLowerLocal = 0
                cEndTableLowerLocal = UBound(TWA_BIN)
            End If

        Else
            ' Without shrinking, every TWS and TWA bin is written, including empty ones.
            rStartTableUpperLocal = 0
            rEndTableLowerLocal = UBound(TWS_BIN)
            cStartTableLowerLocal = 0
            cEndTableLowerLocal = UBound(TWA_BIN)
        End If

        ' If the first dimension matches TWS_BIN and the total length equals the product of the
        ' two bin counts, the second dimension must match TWA_BIN. Any other shape turns the
        ' mixed-mode drawing off, so the neighbour lookups below cannot run past either axis.
        If IsNothing(perfCriteriaPerBin) OrElse (UBound(perfCriteriaPerBin, 1) <> UBound(TWS_BIN) OrElse perfCriteriaPerBin.Length <> TWS_BIN.Length * TWA_BIN.Length) Then
            bApplyMixedModeCustomizations = False
        End If

        Dim bMultiColorCells(,) As Boolean
        Dim bPerfCriteriaChangeVertical(,) As Boolean

        ' Both flag arrays stay Nothing unless mixed mode survived the checks above, and the cell
        ' loop tests them for Nothing before use.
        bMultiColorCells = Nothing ' Only used if perf criteria have been passed in
        bPerfCriteriaChangeVertical = Nothing

        ' Cell borders are marked where the perf criteria change
        If bApplyMixedModeCustomizations Then

            ' Both arrays are sized like values and cleared, so the last TWA column and the last
            ' TWS row, which have no next neighbour, stay False.
            ReDim bMultiColorCells(UBound(TWS_BIN), UBound(TWA_BIN))
            ReDim bPerfCriteriaChangeVertical(UBound(TWS_BIN), UBound(TWA_BIN))

            For i = 0 To UBound(TWS_BIN)
                For j = 0 To UBound(TWA_BIN)
                    bMultiColorCells(i, j) = False
                    bPerfCriteriaChangeVertical(i, j) = False
                Next
            Next

            ' changes between neighbouring TWA bins
            For i = 0 To UBound(TWS_BIN)
                For j = 0 To UBound(TWA_BIN) - 1
                    ' A cell is flagged when the next TWA bin in the same TWS row has different
                    ' criteria. Example: criteria VMG, VMG, polar along one row flag only the
                    ' middle cell (j = 1).
                    If perfCriteriaPerBin(i, j) <> perfCriteriaPerBin(i, j + 1) Then
                        bMultiColorCells(i, j) = True
                    End If
                Next
            Next

            ' changes between neighbouring TWS bins
            For j = 0 To UBound(TWA_BIN)
                For i = 0 To UBound(TWS_BIN) - 1
                    ' A cell is flagged when the next TWS bin in the same TWA column has different
                    ' criteria, so the line is drawn on the side facing that next TWS bin.
                    If perfCriteriaPerBin(i, j) <> perfCriteriaPerBin(i + 1, j) Then
                        bPerfCriteriaChangeVertical(i, j) = True
                    End If
                Next
            Next

        End If

        ' Write BIN labels, baselines and VMG lines
        WriteTwsTwaBinReportLabels(ws, intFirstRow, iFromCol, TWS_BIN, TWA_BIN, rStartTableUpperLocal, rEndTableLowerLocal, cStartTableLowerLocal, cEndTableLowerLocal, bTwaAtTop, bTwsAsc, bTwaAsc, perfCriteriaPerBin, bApplyMixedModeCustomizations, colLabelCellColour, colVmgCellColour)

        ' In the TWA-at-top layout with ascending TWA, the next TWA bin lies to the right, which
        ' is the default dza. The default dyx (top) fits descending TWS, where the next TWS bin
        ' sits above.
        Dim perfCriteriaChangeDifferentSide As BinChangeCriteriaSide = BinChangeCriteriaSide.dza ' default
        Dim perfCriteriaChagenThisSide As BinChangeCriteriaSide = BinChangeCriteriaSide.dyx ' default
        If bApplyMixedModeCustomizations Then

            ' The sort order of the TWS and TWA axes and the table orientation determine
            ' the side of the cell on which a perf criteria change line is drawn

            If bTwaAtTop Then

                ' With TWA descending, the next TWA bin is to the left of the cell, so the change
                ' line moves to that side (dyz).
                If Not bTwaAsc Then perfCriteriaChangeDifferentSide = BinChangeCriteriaSide.dyz

                ' With TWS ascending, the next TWS bin is the row below, so the line goes on the
                ' bottom (dyy).
                If bTwsAsc Then perfCriteriaChagenThisSide = BinChangeCriteriaSide.dyy

            Else ' vertical orientation

                ' In the vertical layout, TWA runs down the rows and TWS runs across the columns.
                ' With both ascending, the next TWA bin is below (dyy) and the next TWS bin is to
                ' the right (dza).
                perfCriteriaChangeDifferentSide = BinChangeCriteriaSide.dyy
                perfCriteriaChagenThisSide = BinChangeCriteriaSide.dza

                ' Descending TWA puts the next TWA bin above (dyx), and descending TWS puts the
                ' next TWS bin to the left (dyz).
                If Not bTwaAsc Then perfCriteriaChangeDifferentSide = BinChangeCriteriaSide.dyx

                If Not bTwsAsc Then perfCriteriaChagenThisSide = BinChangeCriteriaSide.dyz

            End If

        End If

        ' reverseValues holds only the kept bins, already mirrored or transposed into sheet order,
        ' so that one block write can place them.
        Dim reverseValues(,) As String ' the table values in the order they appear on the worksheet

        If bTwaAtTop Then

            ' With TWA at the top, the rows are TWS bins and the columns are TWA bins, sized by
            ' the kept ranges.
            ReDim reverseValues(rEndTableLowerLocal - rStartTableUpperLocal, cEndTableLowerLocal - cStartTableLowerLocal)
            For i As Integer = rStartTableUpperLocal To rEndTableLowerLocal
                For j As Integer = cStartTableLowerLocal To cEndTableLowerLocal
                    ' Descending order mirrors the index. Example: with rStart 1 and rEnd 4 and
                    ' bTwsAsc False, bin 4 goes to row 0 and bin 1 goes to row 3.
                    Dim rowNum As Integer = IIf(bTwsAsc, i - rStartTableUpperLocal, rEndTableLowerLocal - i)
                    Dim colNum As Integer = IIf(bTwaAsc, j - cStartTableLowerLocal, cEndTableLowerLocal - j)
                    reverseValues(rowNum, colNum) = values(i, j)
                Next
            Next

        Else

            ' In the vertical layout, the array is transposed: one row per kept TWA bin and one
            ' column per kept TWS bin.
            ReDim reverseValues(cEndTableLowerLocal - cStartTableLowerLocal, rEndTableLowerLocal - rStartTableUpperLocal)

            For i As Integer = rStartTableUpperLocal To rEndTableLowerLocal
                For j As Integer = cStartTableLowerLocal To cEndTableLowerLocal

                    ' The target position is filled from the mirrored source index. Example: with
                    ' cStart 0, cEnd 5 and bTwaAsc False, row 0 takes TWA bin 5 and row 5 takes
                    ' TWA bin 0. This matches the positions that the formatting loop computes.
                    reverseValues(j - cStartTableLowerLocal, i - rStartTableUpperLocal) = values(CInt(IIf(bTwsAsc, i, rEndTableLowerLocal - (i - rStartTableUpperLocal))), CInt(IIf(bTwaAsc, j, cEndTableLowerLocal - (j - cStartTableLowerLocal))))

                Next
            Next

        End If

        ' The block starts one row below and one column to the right of the origin, inside the
        ' label row and column written earlier.
        Array2DToExcelWorkSheet(ws, intFirstRow + 1, iFromCol + 1, reverseValues)

        ' The loop runs over source indices, so CellComments, the colour arrays and the font
        ' arrays are read as [TWS, TWA] with the same shape as values. Each cell's sheet position
        ' is then worked out from those indices.
        For i = rStartTableUpperLocal To rEndTableLowerLocal
            For j = cStartTableLowerLocal To cEndTableLowerLocal

                Dim col, row As Integer

                If bTwaAtTop Then
                    ' The same mirroring as reverseValues is used, so each style lands on the cell
                    ' that holds its value.
                    col = iFromCol + 1 + IIf(bTwaAsc, j - cStartTableLowerLocal, cEndTableLowerLocal - j)
                    row = intFirstRow + 1 + IIf(bTwsAsc, i - rStartTableUpperLocal, rEndTableLowerLocal - i)
                Else
                    col = iFromCol + 1 + IIf(bTwsAsc, i - rStartTableUpperLocal, rEndTableLowerLocal - i)
                    row = intFirstRow + 1 + IIf(bTwaAsc, j - cStartTableLowerLocal, cEndTableLowerLocal - j)
                End If

                ' XLCol turns the column number into letters so the cell can be addressed in A1
                ' form.
                Dim A1Reference As String = XLCol(col) & row

                Try

                    ' Comments are added hidden and auto-sized. Only entries that are not empty
                    ' are written, and a Nothing entry also counts as empty.
                    If Not IsNothing(CellComments) Then
                        If CellComments(i, j) <> "" Then
                            Dim cellComment As ExcelComment = ws.Cells(A1Reference).AddComment(CellComments(i, j), "Melvenia")
                            cellComment.Visible = False ' default
                            cellComment.AutoFit = True
                        End If
                    End If

                    ' Per-cell background colours are used only when auto colouring is off. Font
                    ' settings, borders and comments below are applied either way.
                    If Not bAutoColourCells Then

                        If Not IsNothing(CellBackColour) Then

                            If Not IsNothing(CellBackColour(i, j)) Then

                                ' White is compared by ARGB value, so any colour with white's ARGB
                                ' value counts as white. A white cell is left with no fill.
                                If CellBackColour(i, j).ToArgb() <> Color.White.ToArgb() Then

                                    If CellBackColour(i, j) <> Color.Transparent Then

                                        If Not IsNothing(CellBackColour2) Then
                                            If Not IsNothing(CellBackColour2(i, j)) Then
                                                ' A gradient is drawn only when a second colour is
                                                ' given that is not transparent, not white and
                                                ' different from the first. In every other case, the
                                                ' code falls through to a solid fill with the first
                                                ' colour.
                                                If CellBackColour2(i, j) <> Color.Transparent Then
                                                    ' gradient fill
                                                    If CellBackColour2(i, j).ToArgb() = Color.White.ToArgb() Then
                                                        ' if the second color is white then ignore it
                                                    ElseIf CellBackColour(i, j) = Color.Transparent Then
                                                        ' ignore it
                                                    ElseIf CellBackColour(i, j) = CellBackColour2(i, j) Then
                                                        ' same colours, a solid fill will do
                                                    Else
                                                        ' create a gradient fill
                                                        ws.Cells(A1Reference).Style.Fill.Gradient.Type = ExcelFillGradientType.Path
                                                        ' A path gradient runs from the first colour to the
                                                        ' second. The GoTo then jumps past the solid fill,
                                                        ' which would otherwise overwrite the gradient.
                                                        ws.Cells(A1Reference).Style.Fill.Gradient.Color1.SetColor(CellBackColour(i, j))
                                                        ws.Cells(A1Reference).Style.Fill.Gradient.Color2.SetColor(CellBackColour2(i, j))
                                                        ws.Cells(A1Reference).Style.Fill.Gradient.Left = 0.0
                                                        ws.Cells(A1Reference).Style.Fill.Gradient.Right = 0.6
                                                        ws.Cells(A1Reference).Style.Fill.Gradient.Top = 0.0
                                                        ws.Cells(A1Reference).Style.Fill.Gradient.Bottom = 0.6
                                                        GoTo skip12345
                                                    End If

                                                End If
                                            End If
                                        End If

                                        ' A solid fill with the first colour is used when no
                                        ' usable second colour is given, or when both colours are
                                        ' the same.
                                        ws.Cells(A1Reference).Style.Fill.PatternType = ExcelFillStyle.Solid
                                        ws.Cells(A1Reference).Style.Fill.BackgroundColor.SetColor(CellBackColour(i, j))

                                    Else
                                        ' transparent = leave alone
                                    End If
                                Else
                                    ' Do Not fill the cell
                                End If
                            End If

                        End If
                    End If
skip12345:

                    ' The per-cell frame is drawn only on cells that hold text, so empty bins
                    ' inside the table stay unframed.
                    If bBorderAroundCell And values(i, j) <> "" Then DrawXLFrame(ws, A1Reference, borderLineStyle_, borderColour_)

                    If Not IsNothing(Bold) Then
                        ' Bold, italic and underline are only ever switched on, never cleared. A
                        ' False entry leaves the cell's current font style as it is.
                        If Bold(i, j) = True Then ws.Cells(A1Reference).Style.Font.Bold = True
                    End If

                    If Not IsNothing(FontSize) Then
                        ' A font size of zero or less leaves the default size.
                        If FontSize(i, j) > 0 Then ws.Cells(A1Reference).Style.Font.Size = FontSize(i, j)
                    End If

                    If Not IsNothing(Italic) Then
                        If Italic(i, j) = True Then ws.Cells(A1Reference).Style.Font.Italic = True
                    End If

                    If Not IsNothing(Underline) Then
                        If Underline(i, j) = True Then ws.Cells(A1Reference).Style.Font.UnderLineType = ExcelUnderLineType.Single
                    End If

                    If Not IsNothing(FontColour) Then
                        ' Transparent means no font colour is set.
                        If FontColour(i, j) <> Color.Transparent Then
                            ws.Cells(A1Reference).Style.Font.Color.SetColor(FontColour(i, j))
                        Else
                            ' ignore
                        End If
                    End If

                    If bApplyMixedModeCustomizations Then
                        ' change borders of all cells with different perf criteria
                        ' ********************************************************

                        If Not IsNothing(bMultiColorCells) Then

                            ' A cell flagged for a TWA-direction change gets a medium dashed line
                            ' in the VMG colour on the side chosen earlier for that direction.
                            If bMultiColorCells(i, j) Then

                                Try

                                    ' A failure while setting one border is ignored, so the rest
                                    ' of that cell's formatting still runs.
                                    Select Case perfCriteriaChangeDifferentSide
                                        Case BinChangeCriteriaSide.dyx
                                            ws.Cells(A1Reference).Style.Border.Top.Style = ExcelBorderStyle.MediumDashed
                                            ws.Cells(A1Reference).Style.Border.Top.Color.SetColor(colVmgCellColour)
                                        Case BinChangeCriteriaSide.dyy
                                            ws.Cells(A1Reference).Style.Border.Bottom.Style = ExcelBorderStyle.MediumDashed
                                            ws.Cells(A1Reference).Style.Border.Bottom.Color.SetColor(colVmgCellColour)
                                        Case BinChangeCriteriaSide.dyz
                                            ws.Cells(A1Reference).Style.Border.Left.Style = ExcelBorderStyle.MediumDashed
                                            ws.Cells(A1Reference).Style.Border.Left.Color.SetColor(colVmgCellColour)
                                        Case BinChangeCriteriaSide.dza
                                            ws.Cells(A1Reference).Style.Border.Right.Style = ExcelBorderStyle.MediumDashed
                                            ws.Cells(A1Reference).Style.Border.Right.Color.SetColor(colVmgCellColour)
                                    End Select

                                Catch ex As Exception
                                End Try

                            End If

                        End If

                        If Not IsNothing(bPerfCriteriaChangeVertical) Then

                            ' A cell flagged for a TWS-direction change gets the same dashed line
                            ' on the side chosen for TWS changes. One cell can carry both lines.
                            If bPerfCriteriaChangeVertical(i, j) Then

                                Try

                                    Select Case perfCriteriaChagenThisSide
                                        Case BinChangeCriteriaSide.dyx
                                            ws.Cells(A1Reference).Style.Border.Top.Style = ExcelBorderStyle.MediumDashed
                                            ws.Cells(A1Reference).Style.Border.Top.Color.SetColor(colVmgCellColour)
                                        Case BinChangeCriteriaSide.dyy
                                            ws.Cells(A1Reference).Style.Border.Bottom.Style = ExcelBorderStyle.MediumDashed
                                            ws.Cells(A1Reference).Style.Border.Bottom.Color.SetColor(colVmgCellColour)
                                        Case BinChangeCriteriaSide.dyz
                                            ws.Cells(A1Reference).Style.Border.Left.Style = ExcelBorderStyle.MediumDashed
                                            ws.Cells(A1Reference).Style.Border.Left.Color.SetColor(colVmgCellColour)
                                        Case BinChangeCriteriaSide.dza
                                            ws.Cells(A1Reference).Style.Border.Right.Style = ExcelBorderStyle.MediumDashed
                                            ws.Cells(A1Reference).Style.Border.Right.Color.SetColor(colVmgCellColour)
                                    End Select

                                Catch ex As Exception
                                End Try

                            End If

                        End If

                    End If

                    ' RetVal is updated last, so a cell whose formatting throws earlier in the
                    ' block does not count toward the row returned.
                    If RetVal < row Then RetVal = row ' get the last row used

                Catch ex As Exception
                    ' An error in one cell only skips the rest of that cell's formatting. Outside
                    ' a debugger it is silent.
                    If Debugger.IsAttached Then Debugger.Break()
                End Try

            Next
        Next

        ' The value rectangle comes from the kept ranges and the layout. Example: TWA at the top,
        ' intFirstRow 5, iFromCol 2, three kept TWS bins and six kept TWA bins give rows 6..8 and
        ' columns 3..8.
        firstValueRow = intFirstRow + 1
        lastValueRow = intFirstRow + 1 + IIf(bTwaAtTop, rEndTableLowerLocal - rStartTableUpperLocal, cEndTableLowerLocal - cStartTableLowerLocal)

        firstValueColumn = iFromCol + 1
        lastValueColumn = iFromCol + 1 + IIf(bTwaAtTop, cEndTableLowerLocal - cStartTableLowerLocal, rEndTableLowerLocal - rStartTableUpperLocal)

        ' The colour scale depends only on whether the table is numeric. It is added whether or
        ' not bAutoColourCells is set, on top of any explicit fills.
        If bApplyMulticolorScale Then

            ' Apply a 2-color scale to the whole table
            Dim address As New ExcelAddress(XLCol(firstValueColumn) & firstValueRow & ":" & XLCol(lastValueColumn) & lastValueRow)
            ' cf is typed as Object, so the property settings below are late-bound.
            Dim cf As Object = ws.ConditionalFormatting.AddTwoColorScale(address)
            ' The lowest value in the range is shown white and the highest is shown in
            ' colAutoColour, with Excel blending the colours between them.
            cf.LowValue.Type = ConditionalFormatting.eExcelConditionalFormattingValueObjectType.Min
            cf.LowValue.Color = Color.White
            cf.HighValue.Type = ConditionalFormatting.eExcelConditionalFormattingValueObjectType.Max
            cf.HighValue.Color = colAutoColour

        End If

        ' Apply a single borderline around the whole table
        DrawXLFrame(ws, firstValueRow, firstValueColumn, lastValueRow, lastValueColumn, ExcelBorderStyle.Medium, Color.Black)

        ' Place a colored shape in the top left corner to represent the CellTopLeftCornerColour array
        Try
            ' Corner markers are drawn only when the array is given. Any exception stops the
            ' remaining markers without notice.
            If Not IsNothing(CellTopLeftCornerColour) Then
                For i As Integer = rStartTableUpperLocal To rEndTableLowerLocal
                    For j As Integer = cStartTableLowerLocal To cEndTableLowerLocal

                        Dim col, row As Integer
                        ' The same position mapping as the value cells keeps each marker on its
                        ' own bin.
                        If bTwaAtTop Then
                            col = iFromCol + 1 + IIf(bTwaAsc, j - cStartTableLowerLocal, cEndTableLowerLocal - j)
                            row = intFirstRow + 1 + IIf(bTwsAsc, i - rStartTableUpperLocal, rEndTableLowerLocal - i)
                        Else
                            col = iFromCol + 1 + IIf(bTwsAsc, i - rStartTableUpperLocal, rEndTableLowerLocal - i)
                            row = intFirstRow + 1 + IIf(bTwaAsc, j - cStartTableLowerLocal, cEndTableLowerLocal - j)
                        End If

                        If Not IsNothing(CellTopLeftCornerColour(i, j)) Then

                            ' Transparent entries and entries that IsNoColour accepts get no
                            ' marker.
                            If CellTopLeftCornerColour(i, j) <> Color.Transparent AndAlso Not IsNoColour(CellTopLeftCornerColour(i, j)) Then

                                ' The counter is ByRef and is increased before each shape, so
                                ' every shape name stays distinct across several tables on the
                                ' same sheet.
                                ExcelShapeCount_ += 1

                                DrawExcelRectangleShape(ws, "topLeftCell" & ExcelShapeCount_, row, col, 8, 6, CellTopLeftCornerColour(i, j), Color.Black, 1)

                            End If

                        End If
                    Next
                Next
            End If

        Catch ex As Exception
        End Try

        ' The calling thread's culture is put back, so the en-US setting does not leak to the
        ' caller.
        CurrentThread.CurrentCulture = savedCulture

        ' The value is the last value row, not the bottom label row. Example: origin row 5 with
        ' four TWS rows in the TWA-at-top layout returns 9, while WriteTwsTwaBinReportLabels puts
        ' the lower TWA labels on row 10.
        Return RetVal

    End Function

    ''' <summary>
    ''' Writes the Performance Phase data to the Excel sheet
    ''' </summary>
    ''' <param name="ws">Excel Workshheet object</param>
    ''' <param name="Ph">Performance Phase object</param>
    ''' <param name="rowNum">row number to start writing values</param>
    ''' <param name="numFields">number of fields to write</param>
    ''' <param name="columnOffset">Input Column offset on the Excel Worksheet</param>
    ''' <param name="PhaseVariable"></param>
    ''' <param name="stStatsType"></param>
    ''' <param name="cellColour"></param>
    ''' <param name="bIsTarget"></param>
    ''' <param name="CellComments"></param>
    ''' <param name="CellCommentsCol"></param>
    ''' <param name="err">returns error string if issues. Blank otherwise</param>
    Public Sub WriteSinglePhaseData(ws As ExcelWorksheet, Ph As clPhase, rowNum As Integer, numFields As Integer, columnOffset As Integer,
                                    PhaseVariable() As String, stStatsType() As StatsTypeEnum, cellColour() As Color, bIsTarget() As Boolean, CellComments As String, CellCommentsCol As Integer,
                                    ByRef err As String) ' NB "Phase" here = "Phase.Window" (not to be confused to Ph = sailing phase != laylines, tacking, run-tacks etc !)

        ' err is cleared first, so callers see an empty string after the early exits below.
        err = ""

        If IsNothing(Ph) Then Exit Sub

        If IsNothing(PhaseVariable) Then Exit Sub

        ' column offset
        Dim iMax As Integer = Math.Min(numFields - 1, UBound(PhaseVariable))
        ' Only fields that both have a name and are within numFields are written. Example:
        ' numFields 5 with eight names gives iMax 4, and numFields 10 with three names gives iMax
        ' 2. arrVals is an Object array, so strings and numbers can be mixed.
        Dim arrVals(iMax) ' as object
        ' A value of -1 means no field in this row is written as a hyperlink.
        Dim grafanaColumn As Integer = -1
        For i = 0 To iMax

            If PhaseVariable(i) = "" Then

                ' An empty variable name still takes its column, so later fields keep their
                ' positions.
                arrVals(i) = ""

            Else

                Try

                    ' With no stats types given, or with type Value, the plain phase value is
                    ' used.
                    If IsNothing(stStatsType) OrElse IsNothing(stStatsType(i)) OrElse stStatsType(i) = StatsTypeEnum.Value Then

                        arrVals(i) = Ph.Value(PhaseVariable(i))

                        ' This field is written as an absolute value. The Continue For skips the
                        ' URL check below. If taking the absolute value fails, the value already
                        ' read is kept.
                        If PhaseVariable(i) = "twa.TBSP" Then
                            Try
                                arrVals(i) = Math.Abs(Ph.Value(PhaseVariable(i)))
                                Continue For
                            Catch ex As Exception
                            End Try
                        End If

                        ' The URL replaces the value only when it is not empty, and then the
                        ' column is recorded for the hyperlink. If the name appears more than
                        ' once, the last one wins.
                        If PhaseVariable(i) = "grafanaUrl" Then
                            If Not String.IsNullOrEmpty(Ph.GrafanaUrl) Then
                                arrVals(i) = Ph.GrafanaUrl
                                grafanaColumn = i
                            End If
                        End If

                    Else

                        ' assume numeric value
                        Dim pv = Ph.dcPerfVars(PhaseVariable(i))
                        ' The variable is looked up in Ph.dcPerfVars. A non-numeric variable gives
                        ' an empty cell for any stats type.
                        If pv.IsNumeric Then
                            ' Each statistic is rounded to the variable's Decimals, and StdDev
                            ' keeps one more. Example: Decimals 1 writes Min and Max to 1 place
                            ' and StdDev to 2. Any other type leaves the slot unset.
                            Select Case stStatsType(i)
                                Case StatsTypeEnum.Min
                                    arrVals(i) = MathRound(Ph.Min(PhaseVariable(i)), pv.Decimals)
                                Case StatsTypeEnum.Max
                                    arrVals(i) = MathRound(Ph.Max(PhaseVariable(i)), pv.Decimals)
                                Case StatsTypeEnum.StdDev
                                    arrVals(i) = MathRound(Ph.StdDev(PhaseVariable(i)), pv.Decimals + 1)
                            End Select
                        Else
                            arrVals(i) = ""
                        End If

                    End If

                Catch ex As Exception
                    ' Any error in reading or rounding a field leaves that cell empty. err is not
                    ' changed here.
                    arrVals(i) = ""
                End Try
            End If

        Next

        ' write the data
        Try

            ' Field i goes to sheet column 1 + columnOffset + i, so offset 0 puts the first field
            ' in column A. Any write error stops the remaining writes without notice.
            For i = 0 To UBound(arrVals)
                If i = grafanaColumn Then
                    ' The URL is placed directly inside a HYPERLINK formula that shows the text
                    ' "Analysis", and the cell gets the "Hyperlink" named style.
                    ws.Cells($"{XLCol(1 + columnOffset + i)}{rowNum}").Formula = $"HYPERLINK(""{arrVals(i)}"", ""Analysis"")"
                    ws.Cells($"{XLCol(1 + columnOffset + i)}{rowNum}").StyleName = "Hyperlink"
                Else
                    ' All other fields are written as plain cell values.
                    ws.Cells($"{XLCol(1 + columnOffset + i)}{rowNum}").Value = arrVals(i)
                End If
            Next
        Catch ex As Exception
        End Try

        ' options are target highlighting, color tips and comments 
        For i = 0 To iMax

            Try
                ' Fields with no variable name get no highlight, fill or comment, even if
                ' CellCommentsCol points at them.
                If PhaseVariable(i) = "" Then Continue For

                ' target highlighting
                If Not IsNothing(bIsTarget) AndAlso bIsTarget(i) Then
                    ' Target fields are marked with a red font.
                    ws.Cells($"{XLCol(i + 1 + columnOffset)}{rowNum}").Style.Font.Color.SetColor(Color.Red)
                End If

                ' colour tips
                If Not IsNothing(cellColour) Then
                    ' Transparent entries leave the cell unfilled. Other entries give a solid
                    ' fill.
                    If cellColour(i) <> Color.Transparent Then
                        With ws.Cells($"{XLCol(i + 1 + columnOffset)}{rowNum}").Style.Fill
                            .PatternType = ExcelFillStyle.Solid
                            .BackgroundColor.SetColor(cellColour(i))
                        End With
                    End If
                End If

                ' comments 
                If (i = CellCommentsCol) Then
                    ' CellCommentsCol is a field index, not a sheet column. Example:
                    ' CellCommentsCol 2 with columnOffset 3 puts the hidden comment on column 6
                    ' (F).
                    If CellComments <> "" Then
                        Dim cellComment As ExcelComment = ws.Cells($"{XLCol(i + 1 + columnOffset)}{rowNum}").AddComment(CellComments, "Melvenia")
                        cellComment.Visible = False
                        cellComment.AutoFit = True
                    End If
                End If

            Catch ex As Exception
                ' Each failing field adds one message, and messages after the first are separated
                ' by a line break. The loop then carries on with the next field.
                err &= If(err = "", "", vbCrLf) & $"Error with Array2DToExcelColumn with [{PhaseVariable(i).ToString}] with error : {ex.Message}"
            End Try

        Next


    End Sub

    ''' <summary>
    ''' Writes the TWS and TWA bin labels on both sides of a bin table, as per the target axis system.
    ''' When perf criteria are applied, labels of VMG bins are coloured with the VMG colour.
    ''' </summary>
    ''' <param name="ws"></param>
    ''' <param name="intFirstRow"></param>
    ''' <param name="intFirstCol"></param>
    ''' <param name="TWS_BIN"></param>
    ''' <param name="TWA_BIN"></param>
    ''' <param name="iTws0"></param>
    ''' <param name="iTws1"></param>
    ''' <param name="jTwa0"></param>
    ''' <param name="jTwa1"></param>
    ''' <param name="bTwaAtTop"></param>
    ''' <param name="bTwsAsc"></param>
    ''' <param name="bTwaAsc"></param>
    ''' <remarks></remarks>
    Public Sub WriteTwsTwaBinReportLabels(ByVal ws As ExcelWorksheet, ByVal intFirstRow As Integer, ByVal intFirstCol As Integer, ByVal TWS_BIN() As Double, ByVal TWA_BIN() As Double,
                                             ByVal iTws0 As Integer, ByVal iTws1 As Integer, ByVal jTwa0 As Integer, ByVal jTwa1 As Integer,
                                             ByVal bTwaAtTop As Boolean, ByVal bTwsAsc As Boolean, ByVal bTwaAsc As Boolean,
                                               perfCriteriaPerBin(,) As PerfConstants.PerfCriteriaEnum,
                                               ByVal bApplyMixedModeCustomizations As Boolean,
                                               ByVal colLabelCellColour As Color, ByVal colVmgCellColour As Color)


        ' Prepare worksheet

        Try

            ' row
            ws.Cells(XLCol(intFirstCol) & intFirstRow).Value = IIf(bTwaAtTop, "TWA", "TWS")
            ' The corner cell at the origin names the axis whose labels run along the top row, in
            ' small centred text.
            ws.Cells(XLCol(intFirstCol) & intFirstRow).Style.Font.Size = 6
            ws.Cells(XLCol(intFirstCol) & intFirstRow).Style.HorizontalAlignment = ExcelHorizontalAlignment.Center

            ' The parameter is ByVal, so clearing it here affects only this call.
            If IsNothing(perfCriteriaPerBin) Then
                bApplyMixedModeCustomizations = False
            End If

            ' The first block writes TWA labels on both sides of the table, and the second block
            ' writes TWS labels.
            If bTwaAtTop Then

                Dim rStartTableUpper As Integer = intFirstRow
                ' The upper TWA labels sit on intFirstRow and the lower ones one row past the last
                ' TWS row. Example: intFirstRow 5 with TWS bins 0..3 puts the lower labels on row
                ' 10.
                Dim rStartTableLower As Integer = intFirstRow + iTws1 - iTws0 + 2
                Dim cStartTableUpper As Integer = intFirstCol + 1
                Dim cEndTableUpper As Integer = intFirstCol + 1 + (jTwa1 - jTwa0)

                For j As Integer = jTwa0 To jTwa1
                    Dim colNum As Integer = cStartTableUpper + (j - jTwa0)
                    ' The label at each position is mirrored when TWA is descending, the same way
                    ' the values are placed.
                    ws.Cells(XLCol(colNum) & rStartTableUpper).Value = TWA_BIN(IIf(bTwaAsc, j, jTwa1 - (j - jTwa0)))
                    ws.Cells(XLCol(colNum) & rStartTableLower).Value = TWA_BIN(IIf(bTwaAsc, j, jTwa1 - (j - jTwa0)))
                Next

                ' Both label rows get a medium black frame, bold 12-point text and centred
                ' alignment.
                ws.Cells(XLCol(cStartTableUpper) & rStartTableUpper & ":" & XLCol(cEndTableUpper) & rStartTableUpper).Style.Border.BorderAround(ExcelBorderStyle.Medium, Color.Black)
                ws.Cells(XLCol(cStartTableUpper) & rStartTableLower & ":" & XLCol(cEndTableUpper) & rStartTableLower).Style.Border.BorderAround(ExcelBorderStyle.Medium, Color.Black)

                ws.Cells(XLCol(cStartTableUpper) & rStartTableUpper & ":" & XLCol(cEndTableUpper) & rStartTableUpper).Style.Font.Bold = True
                ws.Cells(XLCol(cStartTableUpper) & rStartTableLower & ":" & XLCol(cEndTableUpper) & rStartTableLower).Style.Font.Bold = True

                ws.Cells(XLCol(cStartTableUpper) & rStartTableUpper & ":" & XLCol(cEndTableUpper) & rStartTableUpper).Style.Font.Size = 12
                ws.Cells(XLCol(cStartTableUpper) & rStartTableLower & ":" & XLCol(cEndTableUpper) & rStartTableLower).Style.Font.Size = 12

                ws.Cells(XLCol(cStartTableUpper) & rStartTableUpper & ":" & XLCol(cEndTableUpper) & rStartTableUpper).Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                ws.Cells(XLCol(cStartTableUpper) & rStartTableLower & ":" & XLCol(cEndTableUpper) & rStartTableLower).Style.HorizontalAlignment = ExcelHorizontalAlignment.Center

                ws.Cells(XLCol(cStartTableUpper) & rStartTableUpper & ":" & XLCol(cEndTableUpper) & rStartTableUpper).Style.VerticalAlignment = ExcelVerticalAlignment.Center
                ws.Cells(XLCol(cStartTableUpper) & rStartTableLower & ":" & XLCol(cEndTableUpper) & rStartTableLower).Style.VerticalAlignment = ExcelVerticalAlignment.Center

                For j As Integer = jTwa0 To jTwa1

                    ' This mapping gives the same cell as the label loop for bin j, so each fill
                    ' matches its label.
                    Dim colNum As Integer = intFirstCol + 1 + IIf(bTwaAsc, j - jTwa0, jTwa1 - j)

                    ws.Cells(XLCol(colNum) & intFirstRow).Style.Fill.PatternType = ExcelFillStyle.Solid
                    ws.Cells(XLCol(colNum) & (intFirstRow + iTws1 - iTws0 + 2)).Style.Fill.PatternType = ExcelFillStyle.Solid

                    If bApplyMixedModeCustomizations Then
                        ' The top label is coloured from the criteria of the TWS bin shown in the
                        ' first value row, and the bottom label from the bin in the last value
                        ' row. VMG bins use the VMG colour.
                        ws.Cells(XLCol(colNum) & intFirstRow).Style.Fill.BackgroundColor.SetColor(If(perfCriteriaPerBin(IIf(bTwsAsc, iTws0, iTws1), j) = PerfConstants.PerfCriteriaEnum.VMG, colVmgCellColour, colLabelCellColour))
                        ws.Cells(XLCol(colNum) & (intFirstRow + iTws1 - iTws0 + 2)).Style.Fill.BackgroundColor.SetColor(If(perfCriteriaPerBin(IIf(bTwsAsc, iTws1, iTws0), j) = PerfConstants.PerfCriteriaEnum.VMG, colVmgCellColour, colLabelCellColour))
                    Else
                        ws.Cells(XLCol(colNum) & intFirstRow).Style.Fill.BackgroundColor.SetColor(colLabelCellColour)
                        ws.Cells(XLCol(colNum) & (intFirstRow + iTws1 - iTws0 + 2)).Style.Fill.BackgroundColor.SetColor(colLabelCellColour)
                    End If

                Next


            Else

                ' In the vertical layout, the c variables hold row numbers and the r variables
                ' hold the left and right label column numbers.
                Dim cStartTableUpper As Integer = intFirstRow + 1
                Dim cEndTableUpper As Integer = intFirstRow + 1 + (jTwa1 - jTwa0)
                Dim rStartTableUpper As Integer = intFirstCol
                Dim rStartTableLower As Integer = intFirstCol + iTws1 - iTws0 + 2

                Dim address = XLCol(intFirstCol) & cStartTableUpper & ":" & XLCol(intFirstCol) & cEndTableUpper
                Dim binValues(jTwa1 - jTwa0, 0) As Double
                For j As Integer = jTwa0 To jTwa1
                    Dim rowNum As Integer = cStartTableUpper + (j - jTwa0)
                    ws.Cells(XLCol(rStartTableUpper) & rowNum).Value = TWA_BIN(IIf(bTwaAsc, j, jTwa1 - (j - jTwa0)))
                    ws.Cells(XLCol(rStartTableLower) & rowNum).Value = TWA_BIN(IIf(bTwaAsc, j, jTwa1 - (j - jTwa0)))
                Next

                ' Both label columns are auto-fitted with a minimum width of 3.
                ws.Column(rStartTableUpper).AutoFit(3)
                ws.Column(rStartTableLower).AutoFit(3)

                ws.Cells(XLCol(rStartTableUpper) & cStartTableUpper & ":" & XLCol(rStartTableUpper) & cEndTableUpper).Style.Border.BorderAround(ExcelBorderStyle.Medium, Color.Black)
                ws.Cells(XLCol(rStartTableLower) & cStartTableUpper & ":" & XLCol(rStartTableLower) & cEndTableUpper).Style.Border.BorderAround(ExcelBorderStyle.Medium, Color.Black)

                ws.Cells(XLCol(rStartTableUpper) & cStartTableUpper & ":" & XLCol(rStartTableUpper) & cEndTableUpper).Style.Font.Bold = True
                ws.Cells(XLCol(rStartTableLower) & cStartTableUpper & ":" & XLCol(rStartTableLower) & cEndTableUpper).Style.Font.Bold = True

                ws.Cells(XLCol(rStartTableUpper) & cStartTableUpper & ":" & XLCol(rStartTableUpper) & cEndTableUpper).Style.Font.Size = 12
                ws.Cells(XLCol(rStartTableLower) & cStartTableUpper & ":" & XLCol(rStartTableLower) & cEndTableUpper).Style.Font.Size = 12

                ws.Cells(XLCol(rStartTableUpper) & cStartTableUpper & ":" & XLCol(rStartTableUpper) & cEndTableUpper).Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                ws.Cells(XLCol(rStartTableLower) & cStartTableUpper & ":" & XLCol(rStartTableLower) & cEndTableUpper).Style.HorizontalAlignment = ExcelHorizontalAlignment.Center

                ws.Cells(XLCol(rStartTableUpper) & cStartTableUpper & ":" & XLCol(rStartTableUpper) & cEndTableUpper).Style.VerticalAlignment = ExcelVerticalAlignment.Center
                ws.Cells(XLCol(rStartTableLower) & cStartTableUpper & ":" & XLCol(rStartTableLower) & cEndTableUpper).Style.VerticalAlignment = ExcelVerticalAlignment.Center

                For j As Integer = jTwa0 To jTwa1

                    ' This is the mirrored row of TWA bin j, matching where its label was written.
                    Dim rowNum As Integer = intFirstRow + 1 + IIf(bTwaAsc, j - jTwa0, jTwa1 - j)

                    ws.Cells(XLCol(intFirstCol) & rowNum).Style.Fill.PatternType = ExcelFillStyle.Solid
                    ws.Cells(XLCol(intFirstCol + iTws1 - iTws0 + 2) & rowNum).Style.Fill.PatternType = ExcelFillStyle.Solid

                    If bApplyMixedModeCustomizations Then
                        ' The left label takes the criteria of the TWS bin shown in the first
                        ' value column, and the right label the bin in the last value column.
                        ws.Cells(XLCol(intFirstCol) & rowNum).Style.Fill.BackgroundColor.SetColor(If(perfCriteriaPerBin(IIf(bTwsAsc, iTws0, iTws1), j) = PerfConstants.PerfCriteriaEnum.VMG, colVmgCellColour, colLabelCellColour))
                        ws.Cells(XLCol(intFirstCol + iTws1 - iTws0 + 2) & rowNum).Style.Fill.BackgroundColor.SetColor(If(perfCriteriaPerBin(IIf(bTwsAsc, iTws1, iTws0), j) = PerfConstants.PerfCriteriaEnum.VMG, colVmgCellColour, colLabelCellColour))
                    Else
                        ws.Cells(XLCol(intFirstCol) & rowNum).Style.Fill.BackgroundColor.SetColor(colLabelCellColour)
                        ws.Cells(XLCol(intFirstCol + iTws1 - iTws0 + 2) & rowNum).Style.Fill.BackgroundColor.SetColor(colLabelCellColour)
                    End If

                Next

            End If


            If bTwaAtTop Then

                ' In the TWA-at-top layout, the TWS labels run down the rows. Example: intFirstCol
                ' 2 with TWA bins 0..5 puts the left labels in column 2 (B) and the right labels
                ' in column 9 (I).
                Dim cStartTableUpper As Integer = intFirstRow + 1
                Dim cEndTableUpper As Integer = intFirstRow + 1 + (iTws1 - iTws0)
                Dim rStartTableUpper As Integer = intFirstCol
                Dim rStartTableLower As Integer = intFirstCol + 1 + (jTwa1 - jTwa0) + 1

                Dim binValues(iTws1 - iTws0, 0) As Double
                For i As Integer = iTws0 To iTws1
                    Dim rowNum As Integer = cStartTableUpper + (i - iTws0)
                    ' The TWS label value is mirrored when TWS is descending, the same way as the
                    ' table rows.
                    binValues(i - iTws0, 0) = TWS_BIN(IIf(bTwsAsc, i, iTws1 - (i - iTws0)))
                    ws.Cells(XLCol(rStartTableUpper) & rowNum).Value = TWS_BIN(IIf(bTwsAsc, i, iTws1 - (i - iTws0)))
                    ws.Cells(XLCol(rStartTableLower) & rowNum).Value = TWS_BIN(IIf(bTwsAsc, i, iTws1 - (i - iTws0)))
                Next

                ws.Column(rStartTableUpper).AutoFit(3)
                ws.Column(rStartTableLower).AutoFit(3)

                ws.Cells(XLCol(rStartTableUpper) & cStartTableUpper & ":" & XLCol(rStartTableUpper) & cEndTableUpper).Style.Border.BorderAround(ExcelBorderStyle.Medium, Color.Black)
                ws.Cells(XLCol(rStartTableLower) & cStartTableUpper & ":" & XLCol(rStartTableLower) & cEndTableUpper).Style.Border.BorderAround(ExcelBorderStyle.Medium, Color.Black)

                ws.Cells(XLCol(rStartTableUpper) & cStartTableUpper & ":" & XLCol(rStartTableUpper) & cEndTableUpper).Style.Font.Bold = True
                ws.Cells(XLCol(rStartTableLower) & cStartTableUpper & ":" & XLCol(rStartTableLower) & cEndTableUpper).Style.Font.Bold = True

                ws.Cells(XLCol(rStartTableUpper) & cStartTableUpper & ":" & XLCol(rStartTableUpper) & cEndTableUpper).Style.Font.Size = 12
                ws.Cells(XLCol(rStartTableLower) & cStartTableUpper & ":" & XLCol(rStartTableLower) & cEndTableUpper).Style.Font.Size = 12

                ws.Cells(XLCol(rStartTableUpper) & cStartTableUpper & ":" & XLCol(rStartTableUpper) & cEndTableUpper).Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                ws.Cells(XLCol(rStartTableLower) & cStartTableUpper & ":" & XLCol(rStartTableLower) & cEndTableUpper).Style.HorizontalAlignment = ExcelHorizontalAlignment.Center

                ws.Cells(XLCol(rStartTableUpper) & cStartTableUpper & ":" & XLCol(rStartTableUpper) & cEndTableUpper).Style.VerticalAlignment = ExcelVerticalAlignment.Center
                ws.Cells(XLCol(rStartTableLower) & cStartTableUpper & ":" & XLCol(rStartTableLower) & cEndTableUpper).Style.VerticalAlignment = ExcelVerticalAlignment.Center


                For i As Integer = iTws0 To iTws1

                    ' Despite its name, colNum is the worksheet row of TWS bin i.
                    Dim colNum As Integer = intFirstRow + 1 + IIf(bTwsAsc, i - iTws0, iTws1 - i)

                    ws.Cells(XLCol(intFirstCol) & colNum).Style.Fill.PatternType = ExcelFillStyle.Solid
                    ws.Cells(XLCol(intFirstCol + 1 + jTwa1 - jTwa0 + 1) & colNum).Style.Fill.PatternType = ExcelFillStyle.Solid

                    If bApplyMixedModeCustomizations Then
                        ' The left label uses the criteria of the TWA bin shown in the first value
                        ' column, and the right label the bin in the last value column.
                        ws.Cells(XLCol(intFirstCol) & colNum).Style.Fill.BackgroundColor.SetColor(If(perfCriteriaPerBin(i, IIf(bTwaAsc, jTwa0, jTwa1)) = PerfConstants.PerfCriteriaEnum.VMG, colVmgCellColour, colLabelCellColour))
                        ws.Cells(XLCol(intFirstCol + 1 + jTwa1 - jTwa0 + 1) & colNum).Style.Fill.BackgroundColor.SetColor(If(perfCriteriaPerBin(i, IIf(bTwaAsc, jTwa1, jTwa0)) = PerfConstants.PerfCriteriaEnum.VMG, colVmgCellColour, colLabelCellColour))
                    Else
                        ws.Cells(XLCol(intFirstCol) & colNum).Style.Fill.BackgroundColor.SetColor(colLabelCellColour)
                        ws.Cells(XLCol(intFirstCol + 1 + jTwa1 - jTwa0 + 1) & colNum).Style.Fill.BackgroundColor.SetColor(colLabelCellColour)
                    End If

                Next

            Else

                ' In the vertical layout, the TWS labels run across the top and bottom rows. The
                ' bottom row lies one row past the last TWA row.
                Dim cStartTableUpper As Integer = intFirstCol + 1
                Dim cEndTableUpper As Integer = intFirstCol + 1 + (iTws1 - iTws0)
                Dim rStartTableUpper As Integer = intFirstRow
                Dim rStartTableLower As Integer = intFirstRow + (jTwa1 - jTwa0 + 2)

                Dim address = XLCol(cStartTableUpper) & intFirstRow & ":" & XLCol(cEndTableUpper) & intFirstRow
                Dim binValues(iTws1 - iTws0) As Double
                For i As Integer = iTws0 To iTws1
                    Dim colNum As Integer = cStartTableUpper + (i - iTws0)
                    ws.Cells(XLCol(colNum) & rStartTableUpper).Value = TWS_BIN(IIf(bTwsAsc, i, iTws1 - (i - iTws0)))
                    ws.Cells(XLCol(colNum) & rStartTableLower).Value = TWS_BIN(IIf(bTwsAsc, i, iTws1 - (i - iTws0)))
                Next

                ws.Cells(XLCol(cStartTableUpper) & rStartTableUpper & ":" & XLCol(cEndTableUpper) & rStartTableUpper).Style.Border.BorderAround(ExcelBorderStyle.Medium, Color.Black)
                ws.Cells(XLCol(cStartTableUpper) & rStartTableLower & ":" & XLCol(cEndTableUpper) & rStartTableLower).Style.Border.BorderAround(ExcelBorderStyle.Medium, Color.Black)

                ws.Cells(XLCol(cStartTableUpper) & rStartTableUpper & ":" & XLCol(cEndTableUpper) & rStartTableUpper).Style.Font.Bold = True
                ws.Cells(XLCol(cStartTableUpper) & rStartTableLower & ":" & XLCol(cEndTableUpper) & rStartTableLower).Style.Font.Bold = True

                ws.Cells(XLCol(cStartTableUpper) & rStartTableUpper & ":" & XLCol(cEndTableUpper) & rStartTableUpper).Style.Font.Size = 12
                ws.Cells(XLCol(cStartTableUpper) & rStartTableLower & ":" & XLCol(cEndTableUpper) & rStartTableLower).Style.Font.Size = 12

                ws.Cells(XLCol(cStartTableUpper) & rStartTableUpper & ":" & XLCol(cEndTableUpper) & rStartTableUpper).Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                ws.Cells(XLCol(cStartTableUpper) & rStartTableLower & ":" & XLCol(cEndTableUpper) & rStartTableLower).Style.HorizontalAlignment = ExcelHorizontalAlignment.Center

                ws.Cells(XLCol(cStartTableUpper) & rStartTableUpper & ":" & XLCol(cEndTableUpper) & rStartTableUpper).Style.VerticalAlignment = ExcelVerticalAlignment.Center
                ws.Cells(XLCol(cStartTableUpper) & rStartTableLower & ":" & XLCol(cEndTableUpper) & rStartTableLower).Style.VerticalAlignment = ExcelVerticalAlignment.Center


                For i As Integer = iTws0 To iTws1

                    ' This is the mirrored column of TWS bin i, matching the label loop above.
                    Dim colNum As Integer = intFirstCol + 1 + IIf(bTwsAsc, i - iTws0, iTws1 - i)

                    ws.Cells(XLCol(colNum) & intFirstRow).Style.Fill.PatternType = ExcelFillStyle.Solid
                    ws.Cells(XLCol(colNum) & (intFirstRow + jTwa1 - jTwa0 + 2)).Style.Fill.PatternType = ExcelFillStyle.Solid

                    If bApplyMixedModeCustomizations Then
                        ' The top label uses the criteria of the TWA bin in the first value row,
                        ' and the bottom label the bin in the last value row.
                        ws.Cells(XLCol(colNum) & intFirstRow).Style.Fill.BackgroundColor.SetColor(If(perfCriteriaPerBin(i, IIf(bTwaAsc, jTwa0, jTwa1)) = PerfConstants.PerfCriteriaEnum.VMG, colVmgCellColour, colLabelCellColour))
                        ws.Cells(XLCol(colNum) & (intFirstRow + jTwa1 - jTwa0 + 2)).Style.Fill.BackgroundColor.SetColor(If(perfCriteriaPerBin(i, IIf(bTwaAsc, jTwa1, jTwa0)) = PerfConstants.PerfCriteriaEnum.VMG, colVmgCellColour, colLabelCellColour))
                    Else
                        ws.Cells(XLCol(colNum) & intFirstRow).Style.Fill.BackgroundColor.SetColor(colLabelCellColour)
                        ws.Cells(XLCol(colNum) & (intFirstRow + jTwa1 - jTwa0 + 2)).Style.Fill.BackgroundColor.SetColor(colLabelCellColour)
                    End If

                Next

            End If

        Catch ex As Exception
            ' Any error stops the remaining labels, and the code calls the debugger whether or not
            ' one is attached.
            Debugger.Break()
        End Try

    End Sub

    ''' <summary>
    ''' Side of a bin cell on which a perf criteria change line is drawn
    ''' </summary>
    Private Enum BinChangeCriteriaSide As Integer
        ''' <summary>
        ''' Only CreateExcelBinTable uses these values, to choose which cell border carries a perf
        ''' criteria change line.
        ''' </summary>
        dyx = 0 ' top
        dyy = 1 ' bottom
        dyz = 2 ' left
        dza = 3 ' right
    End Enum

    ''' <summary>
    ''' Value reads the phase value directly. Min, Max and StdDev are worked out only for numeric
    ''' variables and are rounded to the variable's decimals.
    ''' </summary>
    Public Enum StatsTypeEnum As Integer
        Value = 0
        Min = 1
        Max = 2
        StdDev = 3
    End Enum

End Module
