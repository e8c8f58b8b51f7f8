' Builds an Excel workbook with EPPlus from the chart's polar targets and the wizard project's
' sail list, then saves it to the given path. The workbook is written in order: guards on the
' wizard state, a GUIDE sheet with a wind-speed target table and a chart screenshot, a second
' sheet that stacks sail tables one under another, and a HullLibrary sheet of fixed factor tables.
' The sail blocks share hdrRow and rowNum, so each block's position is worked out from the last
' row the block before it wrote. Any exception, including the two guard throws, ends in the Catch.
' There the cursor is reset, the package is disposed if it was created, the message goes back
' through erMsg, and the function returns False.
Imports System.IO
Imports CommonFilesUtil.modUtilities
Imports Embedded
Imports OfficeOpenXml
Imports OfficeOpenXml.Style

Partial Public Class frmMain
    Inherits Form

    '*******************************************************************************************************
    'Handles all special formatting for exportin the Target VMG file 
    '*******************************************************************************************************
    Private Function ExportSailsWorkbook(ByVal fn As String, ByRef erMsg As String) As Boolean
        ' Declared without a value because the guard checks can throw before the package is
        ' created; the Catch therefore tests it with IsNothing before disposing.
        Dim xlPck As ExcelPackage
        Dim xlEngine As ExcelWorkbook
        Dim ws As ExcelWorksheet

        ' One picture variable is reused for the GUIDE logo, the legend screenshot and the
        ' sail-sheet logo; each AddPicture replaces the reference before it is positioned and
        ' sized.
        Dim p As OfficeOpenXml.Drawing.ExcelPicture
        Dim lastCol As String
        ' Object-typed so it can hold either a raw TWS entry or an Eval result, which is then
        ' passed through CDbl before rounding.
        Dim v As Object
        Dim u As String
        ' Header row of the sail block being written; blocks after the first move it below the
        ' previous block's last data row.
        Dim hdrRow As Integer
        ' Last row written so far; each sail loop increments it before writing, so it always ends
        ' on the block's final data row.
        Dim rowNum As Integer

        ' The two greys mark alternating column groups in the sail tables and are reused for the
        ' small colour key at E89 and E90.
        Dim clrLightGrey As Color = Color.FromArgb(255, 245, 245, 245)
        Dim clrGrey As Color = Color.FromArgb(255, 200, 200, 200)

        Try
            ' Set before any work so the wait cursor shows during the export; both the success
            ' path and the Catch put it back to the default.
            Cursor = Cursors.WaitCursor

            ' Cleared first so a caller never sees a message left over from an earlier failed
            ' export when this call succeeds.
            erMsg = ""
            ' Throwing rather than returning sends the guard failure through the Catch, which
            ' copies this text into erMsg and returns False; no file is written.
            If IsNothing(WizardDialog) Then Throw New Exception("No datafile has been loaded")

            ' At least one dataset must be selected in the wizard, otherwise the export stops here
            ' with its own message.
            If Not WizardDialog.HasSelectedRows Then Throw New Exception("No datasets selected to record")

            ' A new in-memory package; nothing touches disk until SaveAs at the end, so a failure
            ' part way leaves no partial file.
            xlPck = New ExcelPackage

            xlEngine = xlPck.Workbook
            ' The document title is the target file name without folder or extension, so
            ' "Boat1.xlsx" gives the title "Boat1".
            xlEngine.Properties.Title = Path.GetFileNameWithoutExtension(fn)

            '**********************************************************************************************************
            ' GUIDE Tab 
            '**********************************************************************************************************
            ws = xlEngine.Worksheets.Add("GUIDE")

            ' lastCol comes from the same helper the TWS loop uses, fed the last TWS index, so the
            ' shaded bands and header styling span exactly the columns the loop fills; with 8 wind
            ' speeds the index passed is 7.
            lastCol = XLNumToChar("B", ChartControl.Polar.TWS.Length - 1)
            ' EPPlus only accepts a background colour once the fill pattern is Solid, which is why
            ' each PatternType line comes before its SetColor call.
            ws.Cells("B20:" & lastCol & "23").Style.Fill.PatternType = ExcelFillStyle.Solid
            ws.Cells("B20:" & lastCol & "23").Style.Fill.BackgroundColor.SetColor(Color.FromArgb(255, 0, 114, 187))

            ' This band covers rows 27 to 30, the four target rows the TWS loop writes, so the
            ' target numbers sit on the dark fill.
            ws.Cells("B27:" & lastCol & "30").Style.Fill.PatternType = ExcelFillStyle.Solid
            ws.Cells("B27:" & lastCol & "30").Style.Fill.BackgroundColor.SetColor(Color.FromArgb(255, 1, 0, 102))

            ws.Cells("B2").Value = "Guide to the NS VMG Target Table"
            ws.Cells("B2").Style.Font.Size = 18
            ws.Cells("B2").Style.Font.Bold = True
            ws.Cells("B2").Style.Font.Color.SetColor(Color.White)

            ws.Cells("B5").Value = "Generated from RenraNex Elements Performance Software"
            ws.Cells("B5").Style.Font.Color.SetColor(Color.White)

            ' The logo comes from an embedded bitmap; SetPosition takes zero-based row and column
            ' indexes plus pixel offsets, so it lands in the second row, 10 pixels down, in column
            ' A.
            p = ws.Drawings.AddPicture("LogoDrawing", Embedded.Resources.RenraNexIcon_118_124)
            p.SetPosition(1, 10, 0, 0)
            ' Width and height are given in pixels as 124 by 118.
            p.SetSize(124, 118)

            ws.Cells("B7").Value = "Report an Issue: vmg.analysis@perfsoftware.example"
            ws.Cells("B7").Style.Font.Color.SetColor(Color.White)

            ' The month part of this format is the current culture's abbreviated month name, so
            ' the text depends on the machine's regional settings.
            ws.Cells("B9").Value = "Creation Date: " & Now.ToString("yyyy MMM dd")
            ws.Cells("B9").Style.Font.Color.SetColor(Color.White)

            ws.Cells("B12").Value = "Target Boat Speed (BSP), True Wind Angles (TWA) and Polar Data as shown in the Elements Crossover Chart"
            ws.Cells("B13").Value = "Units: kts for BSP and Degrees for TWA"
            ws.Cells("B16").Value = "In Crossover Chart Select Multiple Datasets to open the Polar Panel"
            ws.Cells("B17").Value = "To Save as Excel: From the Polar Panel select the Green Excel File Icon"
            ws.Cells("B19").Value = "Note: Do not change file name - information needed for processing"

            ' One column per true wind speed, starting at B. Row 26 holds the speed and rows 27 to
            ' 30 hold the upwind angle, upwind speed, downwind angle and downwind speed, each
            ' evaluated at that wind speed.
            For i = 0 To ChartControl.Polar.TWS.Length - 1

                u = XLNumToChar("B", i)

                v = ChartControl.Polar.TWS(i)
                ws.Cells(String.Format("{0}26", u)).Value = v

                v = ChartControl.Polar.UpTWATarget.Eval(ChartControl.Polar.TWS(i))
                ' Angles are rounded to whole degrees and speeds to one decimal. Math.Round
                ' defaults to rounding halves to even, so an angle of 42.5 is written as 42.
                ws.Cells(String.Format("{0}27", u)).Value = Math.Round(CDbl(v), 0)

                v = ChartControl.Polar.UpBSPTarget.Eval(ChartControl.Polar.TWS(i))
                ws.Cells(String.Format("{0}28", u)).Value = Math.Round(CDbl(v), 1)

                v = ChartControl.Polar.DnTWATarget.Eval(ChartControl.Polar.TWS(i))
                ws.Cells(String.Format("{0}29", u)).Value = Math.Round(CDbl(v), 0)

                v = ChartControl.Polar.DnBSPTarget.Eval(ChartControl.Polar.TWS(i))
                ws.Cells(String.Format("{0}30", u)).Value = Math.Round(CDbl(v), 1)
            Next

            ' Row 26 is the wind-speed header row; the medium white bottom border separates it
            ' from the four target rows below it.
            ws.Cells(String.Format("B26:{0}26", lastCol)).Style.Font.Bold = True
            ws.Cells(String.Format("B26:{0}26", lastCol)).Style.Border.Bottom.Style = ExcelBorderStyle.Medium
            ws.Cells(String.Format("B26:{0}26", lastCol)).Style.Border.Bottom.Color.SetColor(Color.White)
            ' The ResourceHolder.sk values here are used as String.Format templates with lastCol
            ' as argument {0}, so whatever ranges they give end at the same last column as the
            ' table.
            ws.Cells(String.Format(ResourceHolder.sk(20689), lastCol)).Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
            ws.Cells(String.Format(ResourceHolder.sk(20704), lastCol)).Style.Font.Size = 9

            ' Rows 31 to 34 get white text but no values are written to them here.
            ws.Cells("B31:" & lastCol & "34").Style.Font.Color.SetColor(Color.White)

            ws.Cells("B37").Value = "**Entry/Edit Area**"
            ws.Cells("B37").Style.Font.Color.SetColor(Color.White)
            ws.Cells("P37").Value = "Guided by Legend Below"
            ws.Cells("P37").Style.Font.Color.SetColor(Color.White)
            ws.Cells("P37").Style.HorizontalAlignment = ExcelHorizontalAlignment.Right

            ' save the guide image as a legend
            ChartControl.ClosePolarNumbersPanel()
            ' The screenshot may come back as Nothing; in that case no legend image is added and
            ' the export goes on without it.
            Dim bm As Bitmap = ChartControl.GetScreenShot()

            If Not IsNothing(bm) Then
                p = ws.Drawings.AddPicture("LegendImage", bm)
                ' Zero-based position row 9, column 1 puts the image's top-left corner at cell
                ' B10. It is fixed at 720 by 480 pixels whatever the size of the captured bitmap.
                p.SetPosition(9, 0, 1, 0)
                p.SetSize(720, 480)
            End If

            ' add a legend for the entry/edit area 
            ws.Cells("B55").Value = "<- ESC_Elements Sailing Crossover Chart -> Enter TWA and Boat Speed (BSP) Data in Blue Table"
            ws.Cells("K80").Value = "<-Current Boat Options and Color Key->"

            ' Setting Value on a multi-cell range in EPPlus writes the same text into every cell
            ' from B83 to the last TWS column, and the right alignment is applied across that
            ' whole row segment.
            ws.Cells(String.Format("B83:{0}83", lastCol)).Value = "Number of TWS Targets for Polar Table ="
            ws.Cells(String.Format("B83:{0}83", lastCol)).Style.HorizontalAlignment = ExcelHorizontalAlignment.Right
            ws.Cells(String.Format(ResourceHolder.sk(21461), lastCol)).Style.Font.Color.SetColor(Color.White)
            ws.Cells(String.Format(ResourceHolder.sk(21461), lastCol)).Style.Font.Size = 8

            ' pr is the wizard's project and supplies the hull type and sail list for the second
            ' sheet and the hull library.
            Dim pr As clNSProject = WizardDialog.Project

            ' A second worksheet is added, and ws now points to it. Everything up to the
            ' HullLibrary sheet writes to this sheet, not to GUIDE.
            ws = xlEngine.Worksheets.Add(ResourceHolder.sk(21480))

            ' The filtered list is assigned back to pr.Sails, so every count and loop below runs
            ' on the upwind (polar tab) sails only.
            pr.Sails = pr.Sails.Where(Function(s As clNSSail) (s.type = NSSailType.Upwind)).ToList

            ' With no upwind sails the sheet gets only a bold notice in A27. The hull selector,
            ' the sail tables and the whole HullLibrary sheet are all inside the Else branch, so
            ' none of them is written in that case.
            If IsNothing(pr) OrElse pr.Sails.Count() = 0 OrElse pr.Sails.Where(Function(s As clNSSail) (s.type = NSSailType.Upwind)).Count() = 0 Then
                ws.Cells("A27").Value = "No Sails defined on Polar tab"
                ws.Cells("A27").Style.Font.Bold = True
                ws.Cells("A27").Style.Font.Size = 14
            Else
                ws.Cells("P80").Value = "Hull Selection"
                ' P83 starts with the project's current hull type as text, and the list validation
                ' added next limits later edits of that cell to the four listed names.
                ws.Cells("P83").Value = pr.HullType.ToString()

                ' These four ResourceHolder.sk keys are the same ones written as headers in B1 to
                ' E1 on the HullLibrary sheet above its factor row. Changing one set without the
                ' other breaks that pairing.
                Dim listHullName = ws.DataValidations.AddListValidation("P83")
                listHullName.Formula.Values.Add(ResourceHolder.sk(4661))
                listHullName.Formula.Values.Add(ResourceHolder.sk(21598))
                listHullName.Formula.Values.Add(ResourceHolder.sk(21631))
                listHullName.Formula.Values.Add(ResourceHolder.sk(4493))

                ' E89 and E90 form a two-cell colour key using the same two greys as the sail
                ' tables, each boxed with a thick black outline.
                ws.Cells("E89").Style.Border.BorderAround(ExcelBorderStyle.Thick, Color.Black)
                ws.Cells("E90").Style.Border.BorderAround(ExcelBorderStyle.Thick, Color.Black)

                ws.Cells(ResourceHolder.sk(21672)).Style.Fill.PatternType = ExcelFillStyle.Solid
                ws.Cells("E89").Style.Fill.BackgroundColor.SetColor(clrGrey)
                ws.Cells("E90").Style.Fill.BackgroundColor.SetColor(clrLightGrey)

                ' Rows 87 and 88 from K to O hold a small labelled example row: angle, wind speed,
                ' boat speed and VMG headers, with text values underneath.
                ws.Cells("K87").Value = ResourceHolder.sk(21688)

                ws.Cells("L87").Value = "TWA (degree)"
                ws.Cells("M87").Value = "TWS (kts)"
                ws.Cells("N87").Value = "BSP (kts)"

                ' Stored as the string "0", not a number, so Excel treats L88 as text.
                ws.Cells("L88").Value = "0"
                ws.Cells("M88").Value = ResourceHolder.sk(21755)
                ws.Cells("N88").Value = ResourceHolder.sk(21767)
                ws.Cells("O87").Value = "VMG"

                ' Eight cells, each addressed by a ResourceHolder.sk value, are filled with the
                ' placeholder text "n/a".
                ws.Cells(ResourceHolder.sk(21794)).Value = "n/a"
                ws.Cells(ResourceHolder.sk(21802)).Value = "n/a"
                ws.Cells(ResourceHolder.sk(21807)).Value = "n/a"
                ws.Cells(ResourceHolder.sk(21812)).Value = "n/a"
                ws.Cells(ResourceHolder.sk(21817)).Value = "n/a"
                ws.Cells(ResourceHolder.sk(9865)).Value = "n/a"
                ws.Cells(ResourceHolder.sk(21822)).Value = "n/a"
                ws.Cells(ResourceHolder.sk(21827)).Value = "n/a"

                ' Eight passes, with i from 4 to 11, each outline two ranges built from the same
                ' column, found i places from the base the helper is given.
                For i = 4 To 11
                    ws.Cells(String.Format(ResourceHolder.sk(21832), XLNumToChar(ResourceHolder.sk(21851), i), XLNumToChar(ResourceHolder.sk(21851), i))).Style.Border.BorderAround(ExcelBorderStyle.Thick, Color.Black)
                    ws.Cells(String.Format(ResourceHolder.sk(21854), XLNumToChar(ResourceHolder.sk(21851), i), XLNumToChar(ResourceHolder.sk(21851), i))).Style.Border.BorderAround(ExcelBorderStyle.Thick, Color.Black)
                Next

                ' J10 and J11 are styled by fixed address, whatever rows the sail table ends up
                ' using.
                ws.Cells("J10").Style.Fill.PatternType = ExcelFillStyle.Solid
                ws.Cells("J10").Style.Fill.BackgroundColor.SetColor(clrGrey)
                ws.Cells("J11").Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                ws.Cells("J11").Style.VerticalAlignment = ExcelVerticalAlignment.Center
                ws.Cells(ResourceHolder.sk(21895)).Style.Font.Bold = True

                Dim sailCnt As Boolean = pr.Sails.Where(Function(s As clNSSail) (s.type = NSSailType.Upwind)).Count > 0

                ' The upwind block starts with its column headers on row 7, its title two rows
                ' above on row 5, and a group header line on row 6.
                hdrRow = 7
                rowNum = hdrRow

                If sailCnt Then
                    ws.Cells(String.Format("B{0}", hdrRow - 2)).Value = "Polar Sail Characteristics (Sheet 1 of 4)"
                    ws.Cells(String.Format("B{0}", hdrRow - 2)).Style.Font.Bold = True
                    ws.Cells(String.Format("B{0}", hdrRow - 2)).Style.Font.Size = 14

                    ws.Cells(String.Format("B{0}", hdrRow)).Value = "Color"
                    ws.Cells(String.Format("C{0}", hdrRow)).Value = "Sail Name"
                    ws.Cells(String.Format("D{0}", hdrRow)).Value = "Sail Area"
                    ws.Cells(String.Format("E{0}", hdrRow)).Value = "Luff Len"
                    ws.Cells(String.Format("F{0}", hdrRow)).Value = "Leech Len"
                    ws.Cells(String.Format("G{0}", hdrRow)).Value = "Size Ratio"
                    ws.Cells(String.Format("H{0}", hdrRow)).Value = "TWS (Kts)"
                    ' Row hdrRow - 1 carries a second header line above some columns, so a few
                    ' columns have a two-line heading.
                    ws.Cells(String.Format("I{0}", hdrRow - 1)).Value = ResourceHolder.sk(22079)
                    ws.Cells(String.Format("I{0}", hdrRow)).Value = "TWA (Deg)"
                    ws.Cells(String.Format("J{0}", hdrRow - 1)).Value = ResourceHolder.sk(22142)
                    ws.Cells(String.Format("J{0}", hdrRow)).Value = "MH_Offset"
                    ws.Cells(String.Format("K{0}", hdrRow)).Value = "Load %"
                    ' The remaining headers are placed at column addresses taken from
                    ' ResourceHolder.sk values formatted with the header row. The same keys are
                    ' used again below for the data cells, so headers and data stay in the same
                    ' columns.
                    ws.Cells(String.Format(ResourceHolder.sk(22194), hdrRow)).Value = ResourceHolder.sk(22203)
                    ws.Cells(String.Format(ResourceHolder.sk(22218), hdrRow - 1)).Value = ResourceHolder.sk(22227)
                    ws.Cells(String.Format(ResourceHolder.sk(22218), hdrRow)).Value = ResourceHolder.sk(22248)
                    ws.Cells(String.Format(ResourceHolder.sk(22269), hdrRow)).Value = ResourceHolder.sk(22278)
                    ws.Cells(String.Format(ResourceHolder.sk(22291), hdrRow)).Value = ResourceHolder.sk(22300)
                    ws.Cells(String.Format(ResourceHolder.sk(22321), hdrRow)).Value = ResourceHolder.sk(22330)
                    ws.Cells(String.Format(ResourceHolder.sk(22343), hdrRow)).Value = ResourceHolder.sk(22352)
                    ws.Cells(String.Format(ResourceHolder.sk(22367), hdrRow)).Value = ResourceHolder.sk(22376)
                    ws.Cells(String.Format(ResourceHolder.sk(22395), hdrRow)).Value = ResourceHolder.sk(22404)
                    ws.Cells(String.Format(ResourceHolder.sk(22415), hdrRow)).Value = ResourceHolder.sk(22424)
                    ws.Cells(String.Format(ResourceHolder.sk(22437), hdrRow)).Value = ResourceHolder.sk(22446)
                    ws.Cells(String.Format(ResourceHolder.sk(22459), hdrRow)).Value = ResourceHolder.sk(22468)
                    ws.Cells(String.Format(ResourceHolder.sk(22485), hdrRow)).Value = ResourceHolder.sk(22494)
                    ws.Cells(String.Format(ResourceHolder.sk(22511), hdrRow)).Value = ResourceHolder.sk(22520)

                    ' The loop goes over the full list and skips anything that is not upwind, so
                    ' rows are written in the list's own order.
                    For Each s As clNSSail In pr.Sails
                        If s.type <> NSSailType.Upwind Then
                            Continue For
                        End If

                        ' rowNum is incremented before writing, so the first sail lands on row
                        ' hdrRow + 1 (row 8), directly under the header.
                        rowNum = rowNum + 1
                        ' A blank alias falls back to the sail's name. In VB a Nothing string also
                        ' compares equal to "", so a missing alias falls back as well.
                        ws.Cells(String.Format("B{0}", rowNum)).Value = IIf(s.alias = "", s.name, s.alias)
                        ' IIf evaluates both branches, but Math.Round on NaN just returns NaN
                        ' without throwing. The NaN check still decides the result, so a missing
                        ' area shows as "n/a".
                        ws.Cells(String.Format("C{0}", rowNum)).Value = IIf(Double.IsNaN(s.sailArea), "n/a", Math.Round(s.sailArea, 2))
                        ws.Cells(String.Format("D{0}", rowNum)).Value = IIf(Double.IsNaN(s.LL), "n/a", Math.Round(s.LL, 2))
                        ws.Cells(String.Format("E{0}", rowNum)).Value = IIf(Double.IsNaN(s.LP), "n/a", Math.Round(s.LP, 2))
                        ' A live Excel ratio of columns D and E on this row. If either cell holds
                        ' "n/a", Excel shows #VALUE!, and a zero in E shows #DIV/0!.
                        ws.Cells(String.Format("F{0}", rowNum)).Formula = String.Format("D{0}/E{0}", rowNum, rowNum)
                        ' Control points are looked up by alias first, then by name if the alias
                        ' lookup gives nothing or an empty list.
                        Dim pts As List(Of PointF) = ChartControl.GetElementControlPoints(s.alias)

                        If IsNothing(pts) OrElse pts.Count = 0 Then
                            pts = ChartControl.GetElementControlPoints(s.name)
                        End If

                        ' The cell gets the mean X of the control points, rounded to one decimal;
                        ' X values 10, 12 and 15 give 37 / 3, written as 12.3. With no points
                        ' found it gets "n/a", so the division never runs on an empty list.
                        Dim ptsSum As Double = 0
                        If Not IsNothing(pts) AndAlso pts.Count > 0 Then
                            For i = 0 To pts.Count - 1
                                ptsSum += pts(i).X
                            Next

                            ptsSum = Math.Round(ptsSum / pts.Count, 1)
                            ws.Cells(String.Format("G{0}", rowNum)).Value = ptsSum
                        Else
                            ws.Cells(String.Format("G{0}", rowNum)).Value = "n/a"
                        End If

                        ' When no target is set, the midpoint of the min and max is used instead,
                        ' so min 12 and max 18 with a NaN target gives 15.0.
                        ws.Cells(String.Format("H{0}", rowNum)).Value = Math.Round(IIf(Double.IsNaN(s.targAws), ((s.minAws + s.maxAws) / 2), s.targAws), 1)
                        ' The formula comes from a ResourceHolder.sk template, with rowNum filling
                        ' each placeholder, so every formula refers only to cells on its own row.
                        ws.Cells(String.Format("I{0}", rowNum)).Formula = String.Format(ResourceHolder.sk(22569), rowNum, rowNum)
                        ws.Cells(String.Format("J{0}", rowNum)).Formula = String.Format(ResourceHolder.sk(22668), rowNum, rowNum, rowNum, rowNum, rowNum, rowNum, rowNum)
                        ws.Cells(String.Format("K{0}", rowNum)).Value = Math.Round(s.maxAws, 1)
                        ws.Cells(String.Format(ResourceHolder.sk(22194), rowNum)).Formula = String.Format(ResourceHolder.sk(22759), rowNum, rowNum, rowNum, rowNum, rowNum)
                        ' The load share is written raw, with no rounding or NaN check.
                        ws.Cells(String.Format(ResourceHolder.sk(22218), rowNum)).Value = s.loadShare
                        ' A thin black line under each data row separates sails within the
                        ' outlined block.
                        ws.Cells(String.Format(ResourceHolder.sk(22905), rowNum, rowNum)).Style.Border.Bottom.Style = ExcelBorderStyle.Thin
                        ws.Cells(String.Format(ResourceHolder.sk(22905), rowNum, rowNum)).Style.Border.Bottom.Color.SetColor(Color.Black)
                        ws.Cells(String.Format(ResourceHolder.sk(22269), rowNum)).Formula = String.Format(ResourceHolder.sk(22924), rowNum)
                        ws.Cells(String.Format(ResourceHolder.sk(22291), rowNum)).Formula = String.Format(ResourceHolder.sk(22965), rowNum)
                        ' Two fixed numbers are written into every upwind row, in the columns
                        ' given by ResourceHolder.sk(22321) and (22343).
                        ws.Cells(String.Format(ResourceHolder.sk(22321), rowNum)).Value = 2
                        ws.Cells(String.Format(ResourceHolder.sk(22343), rowNum)).Value = 3.3
                        ws.Cells(String.Format(ResourceHolder.sk(22367), rowNum)).Formula = String.Format(ResourceHolder.sk(23026), rowNum, rowNum)
                        ws.Cells(String.Format(ResourceHolder.sk(22395), rowNum)).Formula = String.Format(ResourceHolder.sk(23109), rowNum, rowNum)
                        ws.Cells(String.Format(ResourceHolder.sk(22415), rowNum)).Formula = String.Format(ResourceHolder.sk(23166), rowNum)
                        ws.Cells(String.Format(ResourceHolder.sk(22437), rowNum)).Formula = String.Format(ResourceHolder.sk(23201), rowNum, rowNum, rowNum, rowNum, rowNum, rowNum, rowNum)
                        ws.Cells(String.Format(ResourceHolder.sk(22459), rowNum)).Formula = String.Format(ResourceHolder.sk(23397), rowNum)
                        ws.Cells(String.Format(ResourceHolder.sk(22485), rowNum)).Formula = String.Format(ResourceHolder.sk(23482), rowNum)
                        ws.Cells(String.Format(ResourceHolder.sk(22511), rowNum)).Formula = String.Format(ResourceHolder.sk(23567), rowNum, rowNum)
                    Next

                    ' Number formats are applied only to the data rows, hdrRow + 1 to rowNum, so
                    ' header text in these columns is unaffected; column R is shown as
                    ' month/day/year.
                    ws.Cells(String.Format("N{0}:N{1}", hdrRow + 1, rowNum)).Style.Numberformat.Format = ResourceHolder.sk(23611)
                    ws.Cells(String.Format("O{0}:O{1}", hdrRow + 1, rowNum)).Style.Numberformat.Format = ResourceHolder.sk(23639)
                    ws.Cells(String.Format("P{0}:P{1}", hdrRow + 1, rowNum)).Style.Numberformat.Format = ResourceHolder.sk(23665)
                    ws.Cells(String.Format("Q{0}:Q{1}", hdrRow + 1, rowNum)).Style.Numberformat.Format = ResourceHolder.sk(23639)
                    ws.Cells(String.Format("R{0}:R{1}", hdrRow + 1, rowNum)).Style.Numberformat.Format = "mm/dd/yyyy"

                    ' format the sail data inputs making them easy to change and edit and see
                    ws.Cells(String.Format("L{0}:N{1}", hdrRow - 1, rowNum)).Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                    ws.Cells(String.Format("L{0}:N{1}", hdrRow - 1, rowNum)).Style.VerticalAlignment = ExcelVerticalAlignment.Center

                    ' Both header lines, hdrRow - 1 and hdrRow, are made bold across the range
                    ' this template gives.
                    ws.Cells(String.Format(ResourceHolder.sk(22905), hdrRow - 1, hdrRow)).Style.Font.Bold = True

                    ws.Cells(String.Format(ResourceHolder.sk(22905), hdrRow - 2, hdrRow - 2)).Style.Fill.PatternType = ExcelFillStyle.Solid
                    ' Solid fill is switched on for the title row and for every row from the group
                    ' header to the last sail before the colours below are set.
                    ws.Cells(String.Format(ResourceHolder.sk(22905), hdrRow - 1, rowNum)).Style.Fill.PatternType = ExcelFillStyle.Solid

                    ws.Cells(String.Format(ResourceHolder.sk(22905), hdrRow - 2, hdrRow - 2)).Style.Fill.BackgroundColor.SetColor(clrGrey)
                    ' Later fills override earlier ones on overlapping cells. The orange header
                    ' row and grey data rows set further down therefore win over these column
                    ' greys, leaving mainly row hdrRow - 1 with the alternating shades.
                    ws.Cells(String.Format("B{0}:K{1}", hdrRow - 1, rowNum)).Style.Fill.BackgroundColor.SetColor(clrLightGrey)
                    ws.Cells(String.Format(ResourceHolder.sk(23752), hdrRow - 1, rowNum)).Style.Fill.BackgroundColor.SetColor(clrGrey)
                    ws.Cells(String.Format("O{0}:O{1}", hdrRow - 1, rowNum)).Style.Fill.BackgroundColor.SetColor(clrLightGrey)
                    ws.Cells(String.Format("P{0}:P{1}", hdrRow - 1, rowNum)).Style.Fill.BackgroundColor.SetColor(clrGrey)
                    ws.Cells(String.Format("Q{0}:Q{1}", hdrRow - 1, rowNum)).Style.Fill.BackgroundColor.SetColor(clrLightGrey)
                    ws.Cells(String.Format("R{0}:R{1}", hdrRow - 1, rowNum)).Style.Fill.BackgroundColor.SetColor(clrGrey)
                    ws.Cells(String.Format(ResourceHolder.sk(23771), hdrRow - 1, rowNum)).Style.Fill.BackgroundColor.SetColor(clrLightGrey)

                    ' Three nested thick outlines: title row to last sail, group header to last
                    ' sail, and data rows only, so the header area reads as its own box.
                    ws.Cells(String.Format(ResourceHolder.sk(22905), hdrRow - 2, rowNum)).Style.Border.BorderAround(ExcelBorderStyle.Thick, Color.Black)
                    ws.Cells(String.Format(ResourceHolder.sk(22905), hdrRow - 1, rowNum)).Style.Border.BorderAround(ExcelBorderStyle.Thick, Color.Black)
                    ws.Cells(String.Format(ResourceHolder.sk(22905), hdrRow + 1, rowNum)).Style.Border.BorderAround(ExcelBorderStyle.Thick, Color.Black)

                    ' Eleven columns, starting from the column the helper is given, get a thin
                    ' left border from the group header to the last sail.
                    For j As Integer = 0 To 10
                        Dim colName As String = XLNumToChar(ResourceHolder.sk(23790), j)
                        ws.Cells(String.Format("{0}{1}:{2}{3}", colName, hdrRow - 1, colName, rowNum)).Style.Border.Left.Style = ExcelBorderStyle.Thin
                        ws.Cells(String.Format("{0}{1}:{2}{3}", colName, hdrRow - 1, colName, rowNum)).Style.Border.Left.Color.SetColor(Color.Black)
                    Next

                    ' The header row becomes orange and the data rows grey in B to N and in the
                    ' second ResourceHolder.sk range; this must come after the column greys so
                    ' these colours are the ones that remain.
                    ws.Cells(String.Format("B{0}:N{1}", hdrRow, rowNum)).Style.Fill.PatternType = ExcelFillStyle.Solid
                    ws.Cells(String.Format(ResourceHolder.sk(23839), hdrRow, rowNum)).Style.Fill.PatternType = ExcelFillStyle.Solid
                    ws.Cells(String.Format("B{0}:N{1}", hdrRow, hdrRow)).Style.Fill.BackgroundColor.SetColor(Color.Orange)
                    ws.Cells(String.Format(ResourceHolder.sk(23839), hdrRow, hdrRow)).Style.Fill.BackgroundColor.SetColor(Color.Orange)
                    ws.Cells(String.Format("B{0}:N{1}", hdrRow + 1, rowNum)).Style.Fill.BackgroundColor.SetColor(clrGrey)
                    ws.Cells(String.Format(ResourceHolder.sk(23839), hdrRow + 1, rowNum)).Style.Fill.BackgroundColor.SetColor(clrGrey)

                    ' Twelve columns are outlined from the header row down as input cells. Column
                    ' M is skipped, so it has no thick box of its own.
                    For j As Integer = 0 To 11
                        Dim colName As String = XLNumToChar(ResourceHolder.sk(23858), j)
                        If colName = "M" Then Continue For
                        ws.Cells(String.Format("{0}{1}:{2}{3}", colName, hdrRow, colName, rowNum)).Style.Border.BorderAround(ExcelBorderStyle.Thick, Color.Black) 'data input cells
                    Next

                End If

                ' Each later block is gated on a count of its own sail type in pr.Sails, tested
                ' the same way as the upwind block.
                Dim reachSailCount As Boolean = pr.Sails.Where(Function(s As clNSSail) (s.type = NSSailType.Reaching)).Count > 0

                If reachSailCount Then
                    ' Starts the block five rows below the last row written, leaving its title
                    ' three rows after it. If the upwind block ended on row 12, hdrRow becomes 17,
                    ' with the title on 15 and the group header on 16. If nothing was written,
                    ' rowNum still equals hdrRow and the header stays where it is.
                    If rowNum > hdrRow Then hdrRow = rowNum + 5

                    ws.Cells(String.Format("B{0}", hdrRow - 2)).Value = "Reaching Sail Characteristics (Sheet 2 of 4)"
                    ws.Cells(String.Format("B{0}", hdrRow - 2)).Style.Font.Bold = True
                    ws.Cells(String.Format("B{0}", hdrRow - 2)).Style.Font.Size = 14

                    ws.Cells(String.Format("B{0}", hdrRow)).Value = "Color"
                    ws.Cells(String.Format("C{0}", hdrRow)).Value = "Sail Name"
                    ws.Cells(String.Format("D{0}", hdrRow)).Value = "Sail Area"
                    ws.Cells(String.Format("E{0}", hdrRow)).Value = "Luff Len"
                    ws.Cells(String.Format("F{0}", hdrRow)).Value = "Leech Len"
                    ws.Cells(String.Format("G{0}", hdrRow)).Value = "TWS (Kts)"
                    ws.Cells(String.Format("H{0}", hdrRow)).Value = "TWS_MAX"
                    ws.Cells(String.Format("I{0}", hdrRow - 1)).Value = ResourceHolder.sk(22142)
                    ws.Cells(String.Format("I{0}", hdrRow)).Value = "MH_Offset"
                    ws.Cells(String.Format("J{0}", hdrRow)).Value = ResourceHolder.sk(23926)
                    ws.Cells(String.Format("K{0}", hdrRow)).Value = ResourceHolder.sk(22203)
                    ws.Cells(String.Format(ResourceHolder.sk(22194), hdrRow - 1)).Value = ResourceHolder.sk(22227)
                    ws.Cells(String.Format(ResourceHolder.sk(22194), hdrRow)).Value = ResourceHolder.sk(22248)
                    ' The bold range here spans from the title row down to the header row, not
                    ' into the data.
                    ws.Cells(String.Format(ResourceHolder.sk(23941), hdrRow - 2, hdrRow)).Style.Font.Bold = True
                    ws.Cells(String.Format(ResourceHolder.sk(22269), hdrRow)).Value = ResourceHolder.sk(23960)
                    ws.Cells(String.Format(ResourceHolder.sk(22291), hdrRow)).Value = ResourceHolder.sk(23987)
                    ws.Cells(String.Format(ResourceHolder.sk(22321), hdrRow)).Value = ResourceHolder.sk(24006)
                    ws.Cells(String.Format(ResourceHolder.sk(22343), hdrRow)).Value = ResourceHolder.sk(24027)
                    ws.Cells(String.Format(ResourceHolder.sk(24050), hdrRow)).Value = ResourceHolder.sk(24059)

                    ' rowNum is reset to the header row so the loop's pre-increment puts the first
                    ' reaching sail on hdrRow + 1.
                    rowNum = hdrRow

                    For Each s As clNSSail In pr.Sails
                        If s.type <> NSSailType.Reaching Then
                            Continue For
                        End If

                        rowNum = rowNum + 1
                        ws.Cells(String.Format("B{0}", rowNum)).Value = IIf(s.alias = "", s.name, s.alias)
                        ws.Cells(String.Format("C{0}", rowNum)).Value = IIf(Double.IsNaN(s.sailArea), "n/a", Math.Round(s.sailArea, 2))
                        ws.Cells(String.Format("D{0}", rowNum)).Value = IIf(Double.IsNaN(s.LL), "n/a", Math.Round(s.LL, 2))
                        ws.Cells(String.Format("E{0}", rowNum)).Value = IIf(Double.IsNaN(s.LP), "n/a", Math.Round(s.LP, 2))
                        ws.Cells(String.Format("F{0}", rowNum)).Formula = String.Format("D{0}/E{0}", rowNum, rowNum)

                        ' As in the upwind table, a NaN target falls back to the midpoint of min
                        ' and max, rounded to one decimal.
                        ws.Cells(String.Format("G{0}", rowNum)).Value = IIf(Double.IsNaN(s.targAws), Math.Round((s.minAws + s.maxAws) / 2, 1), Math.Round(s.targAws, 1))
                        ' Uses the angle values, not the wind speeds: a NaN target angle with min
                        ' 80 and max 120 gives 100.0.
                        ws.Cells(String.Format("H{0}", rowNum)).Value = IIf(Double.IsNaN(s.targAwa), Math.Round((s.minAwa + s.maxAwa) / 2, 1), Math.Round(s.targAwa, 1))

                        ws.Cells(String.Format("I{0}", rowNum)).Formula = String.Format(ResourceHolder.sk(24074), rowNum, rowNum, rowNum)
                        ' These two cells guard against NaN and write "n/a" instead of a number.
                        ws.Cells(String.Format("J{0}", rowNum)).Value = IIf(Double.IsNaN(s.maxAws), "n/a", Math.Round(s.maxAws, 1))
                        ws.Cells(String.Format("K{0}", rowNum)).Value = IIf(Double.IsNaN(s.adjustedModulous), "n/a", Math.Round(s.adjustedModulous, 1))
                        ws.Cells(String.Format(ResourceHolder.sk(22194), rowNum)).Value = s.loadShare
                        ws.Cells(String.Format(ResourceHolder.sk(23941), rowNum, rowNum)).Style.Border.Bottom.Style = ExcelBorderStyle.Thin
                        ws.Cells(String.Format(ResourceHolder.sk(23941), rowNum, rowNum)).Style.Border.Bottom.Color.SetColor(Color.Black)
                        ws.Cells(String.Format(ResourceHolder.sk(22269), rowNum)).Formula = String.Format("CEILING(I{0},12.5) ", rowNum)
                        ws.Cells(String.Format(ResourceHolder.sk(22291), rowNum)).Formula = String.Format(ResourceHolder.sk(24267), rowNum, rowNum, rowNum)
                        ' The constant 12.5 written here is the same step the CEILING formula on
                        ' this row rounds to.
                        ws.Cells(String.Format(ResourceHolder.sk(22321), rowNum)).Value = 12.5
                        ws.Cells(String.Format(ResourceHolder.sk(22343), rowNum)).Formula = String.Format(ResourceHolder.sk(24403), rowNum, rowNum, rowNum, rowNum)
                        ws.Cells(String.Format(ResourceHolder.sk(24050), rowNum)).Formula = String.Format(ResourceHolder.sk(24484), rowNum, rowNum, rowNum, rowNum)
                    Next

                    ' Formats apply only to data rows. Column S shares a format with column O, and
                    ' the range from ResourceHolder.sk(24654) shares one with column P in the
                    ' upwind table.
                    ws.Cells(String.Format("N{0}:N{1}", hdrRow + 1, rowNum)).Style.Numberformat.Format = ResourceHolder.sk(23611)
                    ws.Cells(String.Format("O{0}:O{1}", hdrRow + 1, rowNum)).Style.Numberformat.Format = ResourceHolder.sk(23639)
                    ws.Cells(String.Format(ResourceHolder.sk(24654), hdrRow + 1, rowNum)).Style.Numberformat.Format = ResourceHolder.sk(23665)
                    ws.Cells(String.Format("S{0}:S{1}", hdrRow + 1, rowNum)).Style.Numberformat.Format = ResourceHolder.sk(23639)

                    ws.Cells(String.Format("M{0}:N{1}", hdrRow - 1, rowNum)).Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                    ws.Cells(String.Format("M{0}:N{1}", hdrRow - 1, rowNum)).Style.VerticalAlignment = ExcelVerticalAlignment.Center

                    ws.Cells(String.Format("M{0}:N{1}", hdrRow - 1, hdrRow - 1)).Style.Font.Bold = True
                    ws.Cells(String.Format(ResourceHolder.sk(23941), hdrRow - 2, hdrRow - 2)).Style.Fill.PatternType = ExcelFillStyle.Solid
                    ' Fills are switched on separately for B to M, for Q's two header rows and for
                    ' R's full height before any colour is set on those cells.
                    ws.Cells(String.Format("B{0}:M{1}", hdrRow - 1, rowNum)).Style.Fill.PatternType = ExcelFillStyle.Solid
                    ws.Cells(String.Format("Q{0}:Q{1}", hdrRow - 1, hdrRow)).Style.Fill.PatternType = ExcelFillStyle.Solid
                    ws.Cells(String.Format("R{0}:R{1}", hdrRow - 1, rowNum)).Style.Fill.PatternType = ExcelFillStyle.Solid

                    ws.Cells(String.Format(ResourceHolder.sk(23941), hdrRow - 2, hdrRow - 2)).Style.Fill.BackgroundColor.SetColor(clrGrey)
                    ws.Cells(String.Format("B{0}:K{1}", hdrRow - 1, rowNum)).Style.Fill.BackgroundColor.SetColor(clrLightGrey)
                    ws.Cells(String.Format(ResourceHolder.sk(23752), hdrRow - 1, rowNum)).Style.Fill.BackgroundColor.SetColor(clrGrey)
                    ws.Cells(String.Format("O{0}:O{1}", hdrRow - 1, rowNum)).Style.Fill.BackgroundColor.SetColor(clrLightGrey)
                    ws.Cells(String.Format(ResourceHolder.sk(24654), hdrRow - 1, rowNum)).Style.Fill.BackgroundColor.SetColor(clrGrey)
                    ws.Cells(String.Format("S{0}:S{1}", hdrRow - 1, rowNum)).Style.Fill.BackgroundColor.SetColor(clrLightGrey)
                    ws.Cells(String.Format("Q{0}:Q{1}", hdrRow - 1, hdrRow)).Style.Fill.BackgroundColor.SetColor(clrGrey)
                    ws.Cells(String.Format("R{0}:R{1}", hdrRow - 1, rowNum)).Style.Fill.BackgroundColor.SetColor(clrLightGrey)
                    ' Two thick outlines: one around the whole block from its title down, and one
                    ' around just the two header lines.
                    ws.Cells(String.Format(ResourceHolder.sk(23941), hdrRow - 2, rowNum)).Style.Border.BorderAround(ExcelBorderStyle.Thick, Color.Black)
                    ws.Cells(String.Format(ResourceHolder.sk(23941), hdrRow - 1, hdrRow)).Style.Border.BorderAround(ExcelBorderStyle.Thick, Color.Black)

                    ' Only five columns get thin left dividers here, compared with eleven in the
                    ' upwind table.
                    For j As Integer = 0 To 4
                        Dim colName As String = XLNumToChar(ResourceHolder.sk(23790), j)
                        ws.Cells(String.Format("{0}{1}:{2}{3}", colName, hdrRow - 1, colName, rowNum)).Style.Border.Left.Style = ExcelBorderStyle.Thin
                        ws.Cells(String.Format("{0}{1}:{2}{3}", colName, hdrRow - 1, colName, rowNum)).Style.Border.Left.Color.SetColor(Color.Black)
                    Next

                    ' The range from ResourceHolder.sk(24730) gets an orange header cell row and
                    ' grey data rows, marking it as the editable area.
                    ws.Cells(String.Format(ResourceHolder.sk(24730), hdrRow, hdrRow)).Style.Fill.PatternType = ExcelFillStyle.Solid
                    ws.Cells(String.Format(ResourceHolder.sk(24730), hdrRow + 1, rowNum)).Style.Fill.PatternType = ExcelFillStyle.Solid
                    ws.Cells(String.Format(ResourceHolder.sk(24730), hdrRow, hdrRow)).Style.Fill.BackgroundColor.SetColor(Color.Orange)
                    ws.Cells(String.Format(ResourceHolder.sk(24730), hdrRow + 1, rowNum)).Style.Fill.BackgroundColor.SetColor(clrGrey)

                    ' Five columns are boxed individually from the header row down as input cells.
                    For j As Integer = 0 To 4
                        Dim colName As String = XLNumToChar(ResourceHolder.sk(23858), j)
                        ws.Cells(String.Format("{0}{1}:{2}{3}", colName, hdrRow, colName, rowNum)).Style.Border.BorderAround(ExcelBorderStyle.Thick, Color.Black) 'data input cells
                    Next

                End If

                Dim downwindSailCount As Boolean = pr.Sails.Where(Function(s As clNSSail) (s.type = NSSailType.Downwind)).Count > 0

                If downwindSailCount Then
                    ' The same five-row spacing rule places this block under whichever block was
                    ' written last.
                    If rowNum > hdrRow Then hdrRow = rowNum + 5

                    ws.Cells(String.Format("B{0}", hdrRow - 2)).Value = "Downwind Sail Characteristics (Sheet 3 of 4)"
                    ws.Cells(String.Format("B{0}", hdrRow - 2)).Style.Font.Bold = True
                    ws.Cells(String.Format("B{0}", hdrRow - 2)).Style.Font.Size = 14

                    ws.Cells(String.Format("B{0}", hdrRow)).Value = "Color"
                    ws.Cells(String.Format("C{0}", hdrRow)).Value = "Sail Name"
                    ws.Cells(String.Format("D{0}", hdrRow)).Value = "TWA_Min"
                    ws.Cells(String.Format("E{0}", hdrRow)).Value = "TWS_AVE"
                    ws.Cells(String.Format("F{0}", hdrRow)).Value = "TWS_MAX"
                    ws.Cells(String.Format("G{0}", hdrRow - 1)).Value = ResourceHolder.sk(22142)
                    ws.Cells(String.Format("G{0}", hdrRow)).Value = "MH_Offset"
                    ws.Cells(String.Format("H{0}", hdrRow - 1)).Value = ResourceHolder.sk(22227)
                    ws.Cells(String.Format("H{0}", hdrRow)).Value = ResourceHolder.sk(22248)
                    ' The bold range covers the title and both header lines of the downwind table.
                    ws.Cells(String.Format(ResourceHolder.sk(24800), hdrRow - 2, hdrRow)).Style.Font.Bold = True

                    ' rowNum is reset here too, so rowNum ends on this table's last sail and later
                    ' placement is measured from it.
                    rowNum = hdrRow

                    For Each s As clNSSail In pr.Sails
                        If s.type <> NSSailType.Downwind Then
                            Continue For
                        End If

                        rowNum = rowNum + 1
                        ws.Cells(String.Format("B{0}", rowNum)).Value = IIf(s.alias = "", s.name, s.alias)
                        ws.Cells(String.Format("C{0}", rowNum)).Value = IIf(Double.IsNaN(s.sailArea), "n/a", Math.Round(s.sailArea, 2))

                        ' D gets the minimum and E the min/max midpoint. Example: 10 and 16 give
                        ' 10.0 and 13.0. If either value is NaN, both cells get "n/a".
                        If Not (Double.IsNaN(s.minAws) Or Double.IsNaN(s.maxAws)) Then
                            ws.Cells(String.Format("D{0}", rowNum)).Value = Math.Round(s.minAws, 1)
                        Else
                            ws.Cells(String.Format("D{0}", rowNum)).Value = "n/a"
                        End If

                        If Not (Double.IsNaN(s.minAws) Or Double.IsNaN(s.maxAws)) Then
                            ws.Cells(String.Format("E{0}", rowNum)).Value = Math.Round(((s.minAws + s.maxAws) / 2), 1)
                        Else
                            ws.Cells(String.Format("E{0}", rowNum)).Value = "n/a"
                        End If

                        ' Column F takes the target angle, with "n/a" for NaN; unlike the speed
                        ' columns there is no midpoint fallback.
                        ws.Cells(String.Format("F{0}", rowNum)).Value = IIf(Double.IsNaN(s.targAwa), "n/a", Math.Round(s.targAwa, 1))

                        ' The miter depth is divided by 100 and kept to three decimals, so 12.5
                        ' becomes 0.125.
                        ws.Cells(String.Format("G{0}", rowNum)).Value = IIf(Double.IsNaN(s.miterDepth), "n/a", Math.Round((s.miterDepth / 100), 3))

                        ws.Cells(String.Format("H{0}", rowNum)).Value = s.loadShare
                        ws.Cells(String.Format(ResourceHolder.sk(24800), rowNum, rowNum)).Style.Border.Bottom.Style = ExcelBorderStyle.Thin
                        ws.Cells(String.Format(ResourceHolder.sk(24800), rowNum, rowNum)).Style.Border.Bottom.Color.SetColor(Color.Black)

                    Next

                    ' The two number formats reuse format values from the earlier tables, applied
                    ' to data rows only.
                    ws.Cells(String.Format(ResourceHolder.sk(24819), hdrRow + 1, rowNum)).Style.Numberformat.Format = ResourceHolder.sk(23639)
                    ws.Cells(String.Format(ResourceHolder.sk(24838), hdrRow + 1, rowNum)).Style.Numberformat.Format = ResourceHolder.sk(23665)

                    ws.Cells(String.Format(ResourceHolder.sk(24800), hdrRow - 1, rowNum)).Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                    ws.Cells(String.Format(ResourceHolder.sk(24800), hdrRow - 1, rowNum)).Style.VerticalAlignment = ExcelVerticalAlignment.Center

                    ws.Cells(String.Format(ResourceHolder.sk(24800), hdrRow - 1, hdrRow - 1)).Style.Font.Bold = True
                    ws.Cells(String.Format(ResourceHolder.sk(24800), hdrRow - 2, hdrRow - 2)).Style.Fill.PatternType = ExcelFillStyle.Solid
                    ws.Cells(String.Format(ResourceHolder.sk(24800), hdrRow - 1, rowNum)).Style.Fill.PatternType = ExcelFillStyle.Solid

                    ws.Cells(String.Format(ResourceHolder.sk(24800), hdrRow - 2, hdrRow - 2)).Style.Fill.BackgroundColor.SetColor(clrGrey)
                    ' B to H get the light grey across all rows, and a separate ResourceHolder.sk
                    ' range gets the darker grey; column J is light grey.
                    ws.Cells(String.Format("B{0}:H{1}", hdrRow - 1, rowNum)).Style.Fill.BackgroundColor.SetColor(clrLightGrey)
                    ws.Cells(String.Format(ResourceHolder.sk(24838), hdrRow - 1, rowNum)).Style.Fill.BackgroundColor.SetColor(clrGrey)
                    ws.Cells(String.Format("J{0}:J{1}", hdrRow - 1, rowNum)).Style.Fill.BackgroundColor.SetColor(clrLightGrey)
                    ws.Cells(String.Format(ResourceHolder.sk(24800), hdrRow - 2, rowNum)).Style.Border.BorderAround(ExcelBorderStyle.Thick, Color.Black)
                    ws.Cells(String.Format(ResourceHolder.sk(24800), hdrRow - 1, hdrRow)).Style.Border.BorderAround(ExcelBorderStyle.Thick, Color.Black)

                    ' Five columns, from the same starting column as the other tables, get thin
                    ' left dividers.
                    For j As Integer = 0 To 4
                        Dim colName As String = XLNumToChar(ResourceHolder.sk(23790), j)
                        ws.Cells(String.Format("{0}{1}:{2}{3}", colName, hdrRow - 1, colName, rowNum)).Style.Border.Left.Style = ExcelBorderStyle.Thin
                        ws.Cells(String.Format("{0}{1}:{2}{3}", colName, hdrRow - 1, colName, rowNum)).Style.Border.Left.Color.SetColor(Color.Black)
                    Next

                End If

                ' The sheet-4 label is always written two rows under whatever block wrote last,
                ' even when no reef sails follow.
                ws.Cells(String.Format("B{0}", rowNum + 2)).Value = "Sheet 4 of 4 - "
                ws.Cells(String.Format("B{0}", rowNum + 2)).Style.Font.Size = 8

                Dim upwindReefCount As Boolean = pr.Sails.Where(Function(s As clNSSail) (s.type = NSSailType.UpwindReef)).Count > 0

                If upwindReefCount Then

                    ' ic is the starting column number for the reef table. It is 1 when the table
                    ' goes below the others, and 9 when a downwind table exists so the reef table
                    ' sits beside it.
                    Dim ic As Integer = 1

                    ' Moving hdrRow up one row places the reef title on the downwind title's row
                    ' and its column headers on the downwind group-header row, so the two tables
                    ' line up side by side.
                    If downwindSailCount Then
                        ic = 9
                        hdrRow = hdrRow - 1
                    Else
                        If rowNum > hdrRow Then hdrRow = rowNum + 5
                    End If

                    ' Reef headers use ColumnLetter with ic and ic + 1, so the table is always two
                    ' columns wide, starting at column ic.
                    ws.Cells(String.Format("{0}{1}", ColumnLetter(ic), hdrRow - 1)).Value = "Reef Points"
                    ws.Cells(String.Format("{0}{1}", ColumnLetter(ic), hdrRow - 1)).Style.Font.Bold = True
                    ws.Cells(String.Format("{0}{1}", ColumnLetter(ic), hdrRow - 1)).Style.Font.Size = 14

                    ws.Cells(String.Format("{0}{1}", ColumnLetter(ic), hdrRow)).Value = ResourceHolder.sk(25001)
                    ws.Cells(String.Format("{0}{1}", ColumnLetter(ic + 1), hdrRow)).Value = "TWA_Min"

                    ws.Cells(String.Format("{0}{1}:{2}{3}", ColumnLetter(ic), hdrRow - 1, ColumnLetter(ic + 1), hdrRow)).Style.Font.Bold = True

                    ' Reef rows start under the reef header. In the side-by-side case rowNum can
                    ' end above the downwind table's last row, and the row-height loop below then
                    ' stops at rowNum + 1.
                    rowNum = hdrRow

                    For Each s As clNSSail In pr.Sails
                        If s.type <> NSSailType.UpwindReef Then
                            Continue For
                        End If

                        rowNum = rowNum + 1
                        ' Name with the alias-or-name fallback, and beside it the minimum rounded
                        ' to one decimal.
                        ws.Cells(String.Format("{0}{1}", ColumnLetter(ic), rowNum)).Value = IIf(s.alias = "", s.name, s.alias)
                        ws.Cells(String.Format("{0}{1}", ColumnLetter(ic + 1), rowNum)).Value = Math.Round(s.minAws, 1)

                        ws.Cells(String.Format("{0}{1}:{2}{3}", ColumnLetter(ic), rowNum, ColumnLetter(ic + 1), rowNum)).Style.Border.Bottom.Style = ExcelBorderStyle.Thin
                        ws.Cells(String.Format("{0}{1}:{2}{3}", ColumnLetter(ic), rowNum, ColumnLetter(ic + 1), rowNum)).Style.Border.Bottom.Color.SetColor(Color.Black)

                    Next

                    ' The reef table is centred, given a grey title row over light grey rows, and
                    ' outlined in three nested boxes: from the title, from the header and data
                    ' rows only. A thin divider goes between its two columns.
                    ws.Cells(String.Format("{0}{1}:{2}{3}", ColumnLetter(ic), hdrRow, ColumnLetter(ic + 1), rowNum)).Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                    ws.Cells(String.Format("{0}{1}:{2}{3}", ColumnLetter(ic), hdrRow, ColumnLetter(ic + 1), rowNum)).Style.VerticalAlignment = ExcelVerticalAlignment.Center
                    ws.Cells(String.Format("{0}{1}:{2}{3}", ColumnLetter(ic), hdrRow - 1, ColumnLetter(ic + 1), rowNum)).Style.Fill.PatternType = ExcelFillStyle.Solid
                    ws.Cells(String.Format("{0}{1}:{2}{3}", ColumnLetter(ic), hdrRow - 1, ColumnLetter(ic + 1), hdrRow - 1)).Style.Fill.BackgroundColor.SetColor(clrGrey)
                    ws.Cells(String.Format("{0}{1}:{2}{3}", ColumnLetter(ic), hdrRow, ColumnLetter(ic + 1), rowNum)).Style.Fill.BackgroundColor.SetColor(clrLightGrey)
                    ws.Cells(String.Format("{0}{1}:{2}{3}", ColumnLetter(ic), hdrRow - 1, ColumnLetter(ic + 1), rowNum)).Style.Border.BorderAround(ExcelBorderStyle.Thick, Color.Black)
                    ws.Cells(String.Format("{0}{1}:{2}{3}", ColumnLetter(ic), hdrRow, ColumnLetter(ic + 1), rowNum)).Style.Border.BorderAround(ExcelBorderStyle.Thick, Color.Black)
                    ws.Cells(String.Format("{0}{1}:{2}{3}", ColumnLetter(ic), hdrRow + 1, ColumnLetter(ic + 1), rowNum)).Style.Border.BorderAround(ExcelBorderStyle.Thick, Color.Black)
                    ws.Cells(String.Format("{0}{1}:{2}{3}", ColumnLetter(ic + 1), hdrRow, ColumnLetter(ic + 1), rowNum)).Style.Border.Left.Style = ExcelBorderStyle.Thin
                    ws.Cells(String.Format("{0}{1}:{2}{3}", ColumnLetter(ic + 1), hdrRow, ColumnLetter(ic + 1), rowNum)).Style.Border.Left.Color.SetColor(Color.Black)

                End If

                ' Columns 2 to 26 are auto-fitted first, then column 14 is set to 25 afterwards.
                ' Reversing the order would let AutoFit overwrite that fixed width.
                For j As Integer = 2 To 26
                    ws.Column(j).AutoFit()
                Next
                ws.Column(14).Width = 25

                ' Every row from 1 to one past the last written row gets height 16, whatever font
                ' sizes were set on title cells.
                For i As Integer = 1 To rowNum + 1
                    ws.Row(i).Height = 16
                Next

                p = ws.Drawings.AddPicture(ResourceHolder.sk(25004), Embedded.Resources.RenraNexIcon_118_124)
                ' The second logo's top-left corner goes on the row above the last block's header
                ' (zero-based hdrRow - 2) in zero-based column 11, at the same 124 by 118 pixel
                ' size.
                p.SetPosition(hdrRow - 2, 0, 11, 0)
                p.SetSize(124, 118)

                ' Hull Library
                ws = xlEngine.Worksheets.Add("HullLibrary")

                ' Row 1 names the four hull types with the same ResourceHolder.sk keys used by the
                ' P83 dropdown, and row 2 holds one factor per type: 1, 1.15, 1.15 and 1.2.
                ws.Cells("A1").Value = "Hull DataSets"
                ws.Cells("B1").Value = ResourceHolder.sk(4661)
                ws.Cells("B2").Value = 1
                ws.Cells("C1").Value = ResourceHolder.sk(21598)
                ws.Cells("C2").Value = 1.15
                ws.Cells("D1").Value = ResourceHolder.sk(21631)
                ws.Cells("D2").Value = 1.15
                ws.Cells("E1").Value = ResourceHolder.sk(4493)
                ws.Cells("E2").Value = 1.2

                ' B3 is boxed on its own, just below the factor row, with no value written to it
                ' here.
                ws.Cells("B3").Style.Border.BorderAround(ExcelBorderStyle.Thick, Color.Black)

                ' Row 7 of the History section is filled from ResourceHolder.sk values, partly at
                ' addresses that are also ResourceHolder.sk values.
                ws.Cells("A6").Value = "History"
                ws.Cells("A7").Value = ResourceHolder.sk(25128)

                ws.Cells("B7").Value = ResourceHolder.sk(25149)
                ws.Cells(ResourceHolder.sk(25166)).Value = ResourceHolder.sk(25171)
                ws.Cells(ResourceHolder.sk(25188)).Value = ResourceHolder.sk(25193)

                ' Column S and nearby cells hold groups of four numbers plus a label. The first
                ' value rises 9.99, 14.99, 19.99, 24.99, 29.99, 35.99, 100, the second counts 1 to
                ' 7, and the third and fourth follow fixed sequences.
                ws.Cells("S1").Value = 9.99
                ws.Cells("S2").Value = 1.0
                ws.Cells("S3").Value = 0.074
                ws.Cells("S4").Value = 1.16
                ws.Cells(ResourceHolder.sk(25227)).Value = ResourceHolder.sk(25232)

                ws.Cells(ResourceHolder.sk(25249)).Value = 14.99
                ws.Cells(ResourceHolder.sk(25254)).Value = 2.0
                ws.Cells(ResourceHolder.sk(25259)).Value = 0.096
                ws.Cells(ResourceHolder.sk(25264)).Value = 1.04
                ws.Cells("S10").Value = ResourceHolder.sk(25232)

                ws.Cells(ResourceHolder.sk(25269)).Value = 19.99
                ws.Cells(ResourceHolder.sk(25276)).Value = 3.0
                ws.Cells(ResourceHolder.sk(25283)).Value = 0.168
                ws.Cells(ResourceHolder.sk(25290)).Value = 0.83
                ws.Cells(ResourceHolder.sk(25297)).Value = ResourceHolder.sk(25232)

                ws.Cells(ResourceHolder.sk(25304)).Value = 24.99
                ws.Cells(ResourceHolder.sk(25311)).Value = 4.0
                ws.Cells(ResourceHolder.sk(25318)).Value = 0.255
                ws.Cells(ResourceHolder.sk(25325)).Value = 0.69
                ws.Cells(ResourceHolder.sk(25332)).Value = ResourceHolder.sk(25232)

                ws.Cells(ResourceHolder.sk(25339)).Value = 29.99
                ws.Cells(ResourceHolder.sk(25346)).Value = 5.0
                ws.Cells(ResourceHolder.sk(25353)).Value = 0.385
                ws.Cells(ResourceHolder.sk(25360)).Value = 0.56
                ws.Cells(ResourceHolder.sk(25367)).Value = ResourceHolder.sk(25232)

                ws.Cells(ResourceHolder.sk(25374)).Value = 35.99
                ws.Cells(ResourceHolder.sk(25381)).Value = 6.0
                ws.Cells(ResourceHolder.sk(25388)).Value = 0.48
                ws.Cells(ResourceHolder.sk(25395)).Value = 0.493
                ws.Cells(ResourceHolder.sk(25402)).Value = ResourceHolder.sk(25232)

                ws.Cells(ResourceHolder.sk(25409)).Value = 100.0
                ws.Cells(ResourceHolder.sk(25416)).Value = 7.0
                ws.Cells(ResourceHolder.sk(25423)).Value = 0.655
                ws.Cells(ResourceHolder.sk(25430)).Value = 0.404
                ws.Cells(ResourceHolder.sk(25437)).Value = ResourceHolder.sk(25232)

                ' The same seven groups repeat with identical first, third and fourth values, but
                ' with the count running 8 to 14 and a different label, ResourceHolder.sk(25479).
                ws.Cells(ResourceHolder.sk(25444)).Value = 9.99
                ws.Cells(ResourceHolder.sk(25451)).Value = 8.0
                ws.Cells(ResourceHolder.sk(25458)).Value = 0.074
                ws.Cells(ResourceHolder.sk(25465)).Value = 1.16
                ws.Cells(ResourceHolder.sk(25472)).Value = ResourceHolder.sk(25479)

                ws.Cells(ResourceHolder.sk(25496)).Value = 14.99
                ws.Cells(ResourceHolder.sk(25503)).Value = 9.0
                ws.Cells(ResourceHolder.sk(25510)).Value = 0.096
                ws.Cells(ResourceHolder.sk(25517)).Value = 1.04
                ws.Cells(ResourceHolder.sk(25524)).Value = ResourceHolder.sk(25479)

                ws.Cells(ResourceHolder.sk(25531)).Value = 19.99
                ws.Cells(ResourceHolder.sk(25538)).Value = 10.0
                ws.Cells(ResourceHolder.sk(25545)).Value = 0.168
                ws.Cells(ResourceHolder.sk(25552)).Value = 0.83
                ws.Cells(ResourceHolder.sk(25559)).Value = ResourceHolder.sk(25479)

                ws.Cells(ResourceHolder.sk(25566)).Value = 24.99
                ws.Cells(ResourceHolder.sk(25573)).Value = 11.0
                ws.Cells(ResourceHolder.sk(25580)).Value = 0.255
                ws.Cells(ResourceHolder.sk(25587)).Value = 0.69
                ws.Cells(ResourceHolder.sk(25594)).Value = ResourceHolder.sk(25479)

                ws.Cells(ResourceHolder.sk(25601)).Value = 29.99
                ws.Cells(ResourceHolder.sk(25608)).Value = 12.0
                ws.Cells(ResourceHolder.sk(25615)).Value = 0.385
                ws.Cells(ResourceHolder.sk(25622)).Value = 0.56
                ws.Cells(ResourceHolder.sk(25629)).Value = ResourceHolder.sk(25479)

                ws.Cells(ResourceHolder.sk(25636)).Value = 35.99
                ws.Cells(ResourceHolder.sk(25643)).Value = 13.0
                ws.Cells(ResourceHolder.sk(25650)).Value = 0.48
                ws.Cells(ResourceHolder.sk(25657)).Value = 0.493
                ws.Cells(ResourceHolder.sk(25664)).Value = ResourceHolder.sk(25479)

                ws.Cells("S66").Value = 100.0
                ws.Cells(ResourceHolder.sk(25671)).Value = 14.0
                ws.Cells(ResourceHolder.sk(25678)).Value = 0.655
                ws.Cells(ResourceHolder.sk(25685)).Value = 0.404
                ws.Cells(ResourceHolder.sk(25692)).Value = ResourceHolder.sk(25479)

                ' Five ranges given by ResourceHolder.sk values are boxed with thick outlines, and
                ' one more range is centred both ways.
                ws.Cells(ResourceHolder.sk(25699)).Style.Border.BorderAround(ExcelBorderStyle.Thick, Color.Black)
                ws.Cells(ResourceHolder.sk(25710)).Style.Border.BorderAround(ExcelBorderStyle.Thick, Color.Black)
                ws.Cells(ResourceHolder.sk(25723)).Style.Border.BorderAround(ExcelBorderStyle.Thick, Color.Black)
                ws.Cells(ResourceHolder.sk(25736)).Style.Border.BorderAround(ExcelBorderStyle.Thick, Color.Black)
                ws.Cells(ResourceHolder.sk(25751)).Style.Border.BorderAround(ExcelBorderStyle.Thick, Color.Black)
                ws.Cells(ResourceHolder.sk(25766)).Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                ws.Cells(ResourceHolder.sk(25766)).Style.VerticalAlignment = ExcelVerticalAlignment.Center
            End If

            ' save the workbook
            xlPck.SaveAs(New FileInfo(fn))
            ' SaveAs writes the whole package to fn, replacing any file already there. The package
            ' is then disposed, since it is not used again.
            xlPck.Dispose()

            ' The cursor is reset before the successful return, mirroring the Catch.
            Cursor = Cursors.Default

            ' True means the file was written. erMsg stays empty on this path because it was
            ' cleared at the start.
            Return True

        Catch ex As Exception
            ' Reached from the guard throws and from any EPPlus, drawing or file error. The cursor
            ' is restored first so the form does not stay busy.
            Cursor = Cursors.Default
            ' The package is disposed only if it was created; a guard failure happens before
            ' creation, so xlPck is still Nothing.
            If Not IsNothing(xlPck) Then xlPck.Dispose()
            ' Only the exception's message is passed back. The caller gets the text through erMsg
            ' and the failure through the False return value.
            erMsg = ex.Message
        End Try

        ' Reached only after the Catch, because the success path returns inside the Try.
        Return False

    End Function

End Class
