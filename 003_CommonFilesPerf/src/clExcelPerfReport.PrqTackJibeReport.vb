' Builds an Excel workbook with EPPlus that summarises a list of tack and jibe manoeuvres, saves
' it to a temporary file and returns the path, or returns an empty string and sets err. The single
' function groups the manoeuvres into up to four blocks: tacks then jibes, each split into
' port-to-starboard and starboard-to-port. Each block gets a title, a band of group labels with
' thick column separators, a row of column names, one row per manoeuvre and an AVERAGE row. The
' thread culture is switched for the duration and restored in Finally. Progress and status go
' through ErrHandler while rows are written.
Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports CommonFilesPerf.AGGridObjects
Imports CommonFilesPerf.Améliorations.PerfPRViewFN.Common
Imports CommonFilesPerf.Améliorations.PerfPRViewFN.Cycle
Imports CommonFilesPerf.AVSpeedObjects
Imports CommonFilesPerf.LaylineObjects
Imports CommonFilesPerf.modSailLinkRecap
Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesUtil
Imports CommonFilesUtil.modErrorHandling
Imports CommonFilesUtil.modUtilities
Imports OfficeOpenXml
Imports OfficeOpenXml.ConditionalFormatting
Imports OfficeOpenXml.Style
Imports TenTec.Windows.iGridLib
Imports Misc = CommonFilesUtil.JalneRel.Misc

Partial Public Class clExcelPerfReport

#Region "Excel PRQ Export"

	''' <summary>
	''' Returns the saved file path on success. On a null or empty list, or on any exception, it
	''' returns "" with err set. bDistanceLostInFt scales the two distance-lost columns by 3.28084
	''' and picks the unit text in their group label.
	''' </summary>
	Function CreatePRQ_TackJibe_Report( _
	 ByVal boatname_ As String, _
	 tj As List(Of clTackJibe), _
	 ByVal bDistanceLostInFt As Boolean, _
	 ByRef err As String _
	) As String

		Dim eP As ExcelPackage = Nothing
		' Captured before the Try so that Finally can restore it on the early return, on success
		' and on an exception.
		Dim prevCulture As System.Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture
		Try
			ErrHandler.StartCodeExecutionTimer()

			' No workbook is created for empty input; Finally still runs, restoring the unchanged
			' culture.
			If IsNothing(tj) OrElse tj.Count = 0 Then
				err = sys.GetStr()
				Return ("")
			End If
			' The culture is set on the calling thread until return.
			Thread.CurrentThread.CurrentCulture = New CultureInfo(sys.GetStr())
			' err is cleared only after the input check, so the empty-list message survives.
			err = ""

			Dim file_to_create As String = GetTmpFile(sys.GetStr())

			eP = New ExcelPackage
			Dim wb As ExcelWorkbook = eP.Workbook
			wb.Properties.Title = sys.GetStr()
			Dim ws As ExcelWorksheet = wb.Worksheets.Add(sys.GetStr())

			' r is the running sheet row. Block titles start at row 3, and row 1 is filled with
			' the report title only after all blocks are written.
			Dim r As Integer = 3

			Dim nLoop As Integer

			' Index 0 means some port-to-starboard manoeuvre of that kind exists and index 1 the
			' reverse; col_t covers tacks and col_g jibes. A block is emitted only for a true
			' flag, so no empty table is written.
			Dim col_t() As Boolean = {False, False}
			Dim col_g() As Boolean = {False, False}
			' Set to the first data column to be averaged while the header is built.
			Dim DebTack As Integer = 1

			For nLoop = 0 To tj.Count - 1
				If tj(nLoop).IsTack Then
					If tj(nLoop).IsPortToStbd Then
						col_t(0) = True
					Else
						col_t(1) = True
					End If
				Else
					If tj(nLoop).IsPortToStbd Then
						col_g(0) = True
					Else
						col_g(1) = True
					End If
				End If
			Next

			Dim nTypeTJ As Integer
			Dim px As TackEnum
			' nTypeTJ 1 selects tacks (IsTack) and 2 jibes. A kind with neither direction present
			' is skipped, but the r += 1 after this If still adds a blank row.
			For nTypeTJ = 1 To 2
				If Not (((nTypeTJ = 1) And Not (col_t(0) Or col_t(1))) OrElse ((nTypeTJ = 2) And Not (col_g(0) Or col_g(1)))) Then

					For px = TackEnum.Port To TackEnum.Stbd
						' Skips a direction that has no manoeuvre of the current kind; r is still
						' advanced by one after it.
						If Not If(nTypeTJ = 1,
						 (px = TackEnum.Port And Not col_t(0)) OrElse (px = TackEnum.Stbd And Not col_t(1)),
						 (px = TackEnum.Port And Not col_g(0)) OrElse (px = TackEnum.Stbd And Not col_g(1))) Then
							'titre
							ws.Cells(AZ22.GetStr() & r).Value = IIf(nTypeTJ = 1, sys.GetStr(), sys.GetStr())
							ws.Cells(AZ22.GetStr() & r).Style.Font.Bold = True
							ws.Cells(AZ22.GetStr() & r).Style.Font.Size = 12
							r += 1

							' After the title r points at the column-name row. Group labels are
							' written at r - 1, which is the title row itself. The thick outer
							' border starts here.
							Dim r_subtitle As Integer = r
							Dim col_color_begin As Color
							Dim col_color_end As Color
							' Fills follow the side rather than the time order. Port-to-starboard
							' colours the before-time coral and the after-time green;
							' starboard-to-port swaps them, so coral always marks port and green
							' starboard.
							If px = TackEnum.Port Then
								col_color_begin = Color.LightCoral
								col_color_end = Color.PaleGreen
							Else
								col_color_begin = Color.PaleGreen
								col_color_end = Color.LightCoral
							End If
							Dim r_begin As Integer = r
							Dim c As Integer
							If Not IsNothing(tj) Then
								' i counts the manoeuvres in this block. It sizes each thick
								' separator from r to r + i + 1, which covers the column-name row,
								' i data rows and the average row.
								Dim i As Integer = 0
								For nLoop = 0 To tj.Count - 1
									If px = TackEnum.Port And Not tj(nLoop).IsPortToStbd Then Continue For
									If px = TackEnum.Stbd And tj(nLoop).IsPortToStbd Then Continue For
									If nTypeTJ = 1 And Not tj(nLoop).IsTack Then Continue For
									If nTypeTJ = 2 And tj(nLoop).IsTack Then Continue For
									i += 1
								Next
								c = 1
								ws.Cells(r - 1 & ":" & r - 1).Style.Font.Bold = True
								ws.Cells(r - 1 & ":" & r - 1).Style.Font.Size = 12

								' These become the column names along row rSt from column A. With
								' the five names appended below there are 34, one per value
								' written in each data row.
								Dim TJHeaders As New List(Of String)
								TJHeaders.AddRange({AZ24.GetStr(), AZ26.GetStr(), AZ27.GetStr(), AZ28.GetStr(),
									AZ29.GetStr(), AZ30.GetStr(), AZ5.GetStr(), AZ32.GetStr(), AZ33.GetStr(), AZ52.GetStr(),
									AZ35.GetStr(), AZ36.GetStr(), AZ37.GetStr(), AZ38.GetStr(),
									AZ39.GetStr(), AZ40.GetStr(), AZ39.GetStr(), AZ40.GetStr(), AZ39.GetStr(), AZ40.GetStr(),
									AZ39.GetStr(), AZ40.GetStr(), AZ39.GetStr(), AZ40.GetStr(), AZ39.GetStr(), AZ40.GetStr(),
									AZ39.GetStr(), AZ40.GetStr(), AZ41.GetStr()})

								' c walks the group-label columns. Traced: direction label at C,
								' first averaged column G (DebTack = 7), angle label at H,
								' distance label at M, then pairs starting at O, Q, S, U, W, Y,
								' AA. The single columns follow at AC and AD–AE, then AF–AG, with
								' c ending at 34 (AH).
								c += 2
								ws.Cells(ColLetter(c) & r - 1).Value = IIf(px = TackEnum.Port, sys.GetStr(), sys.GetStr())

								c += 1
								' Déb Manoeuvre
								c += 3
								ws.Cells(r, c, r + i + 1, c).Style.Border.Left.Style = ExcelBorderStyle.Thick
								ws.Cells(ColLetter(c) & r).Value = AZ5.GetStr()
								' Averages run from this column to c - 1, so the last column (the
								' error text) is never averaged.
								DebTack = c
								c += 1
								' HDG vs COG
								ws.Cells(r, c, r + i + 1, c).Style.Border.Left.Style = ExcelBorderStyle.Thick
								ws.Cells(ColLetter(c) & r - 1).Value = IIf(nTypeTJ = 1, AZ49.GetStr(), AZ50.GetStr()) &
														sys.GetStr()
								c += 4
								' The separator goes at c + 1 because the five angle columns H–L
								' end there, before the distance columns.
								ws.Cells(r, c + 1, r + i + 1, c + 1).Style.Border.Left.Style = ExcelBorderStyle.Thick
								c += 1
								ws.Cells(ColLetter(c) & r - 1).Value = sys.GetStr() &
												IIf(bDistanceLostInFt, sys.GetStr(), sys.GetStr())

								c += 1
								ws.Cells(r, c + 1, r + i + 1, c + 1).Style.Border.Left.Style = ExcelBorderStyle.Thick
								c += 1
								ws.Cells(ColLetter(c) & r - 1).Value = AZ52.GetStr()
								c += 2
								ws.Cells(r, c, r + i + 1, c).Style.Border.Left.Style = ExcelBorderStyle.Thick
								ws.Cells(ColLetter(c) & r - 1).Value = AZ5.GetStr()
								c += 2
								ws.Cells(r, c, r + i + 1, c).Style.Border.Left.Style = ExcelBorderStyle.Thick
								ws.Cells(ColLetter(c) & r - 1).Value = AZ16.GetStr()
								c += 2
								ws.Cells(r, c, r + i + 1, c).Style.Border.Left.Style = ExcelBorderStyle.Thick
								ws.Cells(ColLetter(c) & r - 1).Value = AZ55.GetStr()
								c += 2
								ws.Cells(r, c, r + i + 1, c).Style.Border.Left.Style = ExcelBorderStyle.Thick
								ws.Cells(ColLetter(c) & r - 1).Value = AZ6.GetStr()
								c += 2
								ws.Cells(r, c, r + i + 1, c).Style.Border.Left.Style = ExcelBorderStyle.Thick
								ws.Cells(ColLetter(c) & r - 1).Value = AZ90.GetStr()
								c += 2
								ws.Cells(r, c, r + i + 1, c).Style.Border.Left.Style = ExcelBorderStyle.Thick
								ws.Cells(ColLetter(c) & r - 1).Value = AZ68.GetStr()
								c += 2
								ws.Cells(r, c, r + i + 1, c).Style.Border.Left.Style = ExcelBorderStyle.Thick
								ws.Cells(ColLetter(c) & r - 1).Value = AZ60.GetStr()
								c += 1
								ws.Cells(r, c, r + i + 1, c).Style.Border.Left.Style = ExcelBorderStyle.Thick
								ws.Cells(ColLetter(c) & r - 1).Value = AZ61.GetStr()
								ws.Cells(ColLetter(c + 1) & r - 1).Value = AZ62.GetStr()
								TJHeaders.Add(AZ63.GetStr())
								TJHeaders.Add(AZ64.GetStr())
								c += 2
								ws.Cells(r, c, r + i + 1, c).Style.Border.Left.Style = ExcelBorderStyle.Thick
								ws.Cells(ColLetter(c) & r - 1).Value = sys.GetStr()
								ws.Cells(ColLetter(c + 1) & r - 1).Value = AZ62.GetStr()
								TJHeaders.Add(AZ67.GetStr())
								TJHeaders.Add(AZ64.GetStr())
								c += 2
								ws.Cells(r, c, r + i + 1, c).Style.Border.Left.Style = ExcelBorderStyle.Thick
								TJHeaders.Add(AZ69.GetStr())
								ws.Cells(ColLetter(c) & r).Value = AZ69.GetStr()
								' rSt is the column-name row; data rows go at rSt + 1 + icurLine.
								Dim rSt As Integer = r

								For i_st = 0 To TJHeaders.Count - 1
									ws.Cells(ColLetter(1 + i_st) & rSt).Value = TJHeaders(i_st)
								Next

								'on saute une ligne pour faire bloc
								r += 1

								' Starts at -1 so that the first manoeuvre lands directly under
								' the column names.
								Dim icurLine As Integer = -1
								For nLoop = 0 To tj.Count - 1
									If px = TackEnum.Port And Not tj(nLoop).IsPortToStbd Then Continue For
									If px = TackEnum.Stbd And tj(nLoop).IsPortToStbd Then Continue For
									If nTypeTJ = 1 And Not tj(nLoop).IsTack Then Continue For
									If nTypeTJ = 2 And tj(nLoop).IsTack Then Continue For
									' Uses the index in the full list, so the bar advances across
									' all blocks rather than restarting per block.
									ErrHandler.SetProgressBarValue(nLoop + 1, tj.Count)
									ErrHandler.Message(IIf(nTypeTJ = 1, AZ19.GetStr(), AZ17.GetStr()) &
								 AZ20.GetStr() &
								 px.ToString & AZ23.GetStr(), clErrorHandling.MessageTypeEnum.Status)
									ErrHandler.SetProgressBarValue(nLoop + 1, tj.Count)

									Dim icol As Integer = 0
									icurLine += 1

									'date_time()
									ws.Cells(ColLetter(1 + icol) & CStr(rSt + icurLine + 1)).Value =
									 tj(nLoop).DateTime.ToString(AZ1.GetStr())
									' Holds the date as text produced with the format from AZ1,
									' with a number format applied on top.
									ws.Cells(ColLetter(1 + icol) & CStr(rSt + icurLine + 1)).Style.Numberformat.Format = AZ91.GetStr()
									'bateau nom()
									icol += 1
									ws.Cells(ColLetter(1 + icol) & CStr(rSt + icurLine + 1)).Value = tj(nLoop).BoatName

									icol += 1
									ws.Cells(ColLetter(1 + icol) & CStr(rSt + icurLine + 1)).Value =
									 tj(nLoop).TimeBeforeSeconds
									ws.Cells(ColLetter(icol + 1) & CStr(rSt + icurLine + 1)).Style.Fill.PatternType = ExcelFillStyle.Solid
									ws.Cells(ColLetter(icol + 1) & CStr(rSt + icurLine + 1)).Style.Fill.BackgroundColor.SetColor(
													col_color_begin)

									icol += 1
									ws.Cells(ColLetter(1 + icol) & CStr(rSt + icurLine + 1)).Value = tj(nLoop).TimeAfterSeconds
									ws.Cells(ColLetter(icol + 1) & CStr(rSt + icurLine + 1)).Style.Fill.PatternType = ExcelFillStyle.Solid
									ws.Cells(ColLetter(icol + 1) & CStr(rSt + icurLine + 1)).Style.Fill.BackgroundColor.SetColor(
													col_color_end)

									icol += 1
									ws.Cells(ColLetter(1 + icol) & CStr(rSt + icurLine + 1)).Value = tj(nLoop).AvgTime
									icol += 1
									ws.Cells(ColLetter(1 + icol) & CStr(rSt + icurLine + 1)).Value = tj(nLoop).SailsUp.Label(False, True, False)
									icol += 1
									ws.Cells(ColLetter(1 + icol) & CStr(rSt + icurLine + 1)).Value = tj(nLoop).ValueBefore(AZ5.GetStr())

									icol += 1
									' Tacks show half the heading range and jibes 180 minus half.
									' For example, a tack range of 84 shows 42.0 and a jibe range
									' of 100 shows 130.0.
									ws.Cells(ColLetter(1 + icol) & CStr(rSt + icurLine + 1)).Value =
											Misc.MathRound(IIf(tj(nLoop).IsTack, tj(nLoop).TJAngleRangeHDG / 2,
												180 - tj(nLoop).TJAngleRangeHDG / 2), 1)
									' Colour compares full ranges, not the displayed halves: a
									' difference of at most 3 is green, at most 6 khaki, otherwise
									' coral. For example, polar 86 against heading 84 gives 2,
									' which is green.
									Dim d_tj_diff As Double = Math.Abs(tj(nLoop).TJAngleRangePolar - tj(nLoop).TJAngleRangeHDG)
									If d_tj_diff <= 3 Then
										ws.Cells(ColLetter(1 + icol) & CStr(rSt + icurLine + 1)).Style.Fill.PatternType = ExcelFillStyle.Solid
										ws.Cells(ColLetter(1 + icol) & CStr(rSt + icurLine + 1)).Style.Fill.BackgroundColor.SetColor(Color.PaleGreen)
									ElseIf d_tj_diff <= 6 Then
										ws.Cells(ColLetter(1 + icol) & CStr(rSt + icurLine + 1)).Style.Fill.PatternType = ExcelFillStyle.Solid
										ws.Cells(ColLetter(1 + icol) & CStr(rSt + icurLine + 1)).Style.Fill.BackgroundColor.SetColor(Color.Khaki)
									Else
										ws.Cells(ColLetter(1 + icol) & CStr(rSt + icurLine + 1)).Style.Fill.PatternType = ExcelFillStyle.Solid
										ws.Cells(ColLetter(1 + icol) & CStr(rSt + icurLine + 1)).Style.Fill.BackgroundColor.SetColor(Color.LightCoral)
									End If

									icol += 1
									ws.Cells(ColLetter(1 + icol) & CStr(rSt + icurLine + 1)).Value =
											Misc.MathRound(IIf(tj(nLoop).IsTack, tj(nLoop).TJAngleRangeCSE / 2,
												180 - tj(nLoop).TJAngleRangeCSE / 2), 1)

									'POLAR VS CSE RANGE ANGLE
									d_tj_diff = Math.Abs(tj(nLoop).TJAngleRangePolar - tj(nLoop).TJAngleRangeCSE)
									ws.Cells(ColLetter(1 + icol) & CStr(rSt + icurLine + 1)).Style.Fill.PatternType = ExcelFillStyle.Solid
									If d_tj_diff <= 3 Then
										ws.Cells(ColLetter(1 + icol) & CStr(rSt + icurLine + 1)).Style.Fill.BackgroundColor.SetColor(Color.PaleGreen)
									ElseIf d_tj_diff <= 6 Then
										ws.Cells(ColLetter(1 + icol) & CStr(rSt + icurLine + 1)).Style.Fill.BackgroundColor.SetColor(Color.Khaki)
									Else
										ws.Cells(ColLetter(1 + icol) & CStr(rSt + icurLine + 1)).Style.Fill.BackgroundColor.SetColor(Color.LightCoral)
									End If

									icol += 1

									Dim du As Double
									' For tacks du is the absolute before/after difference,
									' rounded; for jibes it is 360 minus both absolute values. For
									' example, a jibe with -150 and 155 gives 55 and displays
									' 152.5, and a tack with 42 and -40 gives 82 and displays
									' 41.0.
									If nTypeTJ = 1 Then
										du = Misc.MathRound(Math.Abs(tj(nLoop).ValueBefore(AZ52.GetStr()) -
																		tj(nLoop).ValueAfter(AZ52.GetStr())), 1)
									Else
										du = 360 - Math.Abs(tj(nLoop).ValueBefore(AZ52.GetStr())) -
										Math.Abs(tj(nLoop).ValueAfter(AZ52.GetStr()))
									End If
									ws.Cells(ColLetter(1 + icol) & CStr(rSt + icurLine + 1)).Value =
											JalneRel.Misc.MathRound(IIf(tj(nLoop).IsTack, du / 2, 180 - du / 2), 1)
									' Same 3/6 thresholds, measured against du instead of a stored
									' range.
									d_tj_diff = Math.Abs(tj(nLoop).TJAngleRangePolar - du)
									ws.Cells(ColLetter(1 + icol) & CStr(rSt + icurLine + 1)).Style.Fill.PatternType = ExcelFillStyle.Solid
									If d_tj_diff <= 3 Then
										ws.Cells(ColLetter(1 + icol) & CStr(rSt + icurLine + 1)).Style.Fill.BackgroundColor.SetColor(Color.PaleGreen)
									ElseIf d_tj_diff <= 6 Then
										ws.Cells(ColLetter(1 + icol) & CStr(rSt + icurLine + 1)).Style.Fill.BackgroundColor.SetColor(Color.Khaki)
									Else
										ws.Cells(ColLetter(1 + icol) & CStr(rSt + icurLine + 1)).Style.Fill.BackgroundColor.SetColor(Color.LightCoral)
									End If

									icol += 1
									ws.Cells(ColLetter(1 + icol) & CStr(rSt + icurLine + 1)).Value =
											Misc.MathRound(IIf(tj(nLoop).IsTack, tj(nLoop).TJAngleRangeCOG / 2,
												180 - tj(nLoop).TJAngleRangeCOG / 2), 1)
									'POLAR VS COG RANGE ANGLE
									d_tj_diff = Math.Abs(tj(nLoop).TJAngleRangePolar - tj(nLoop).TJAngleRangeCOG)
									ws.Cells(ColLetter(1 + icol) & CStr(rSt + icurLine + 1)).Style.Fill.PatternType = ExcelFillStyle.Solid
									If d_tj_diff <= 3 Then
										ws.Cells(ColLetter(1 + icol) & CStr(rSt + icurLine + 1)).Style.Fill.BackgroundColor.SetColor(Color.PaleGreen)
									ElseIf d_tj_diff <= 6 Then
										ws.Cells(ColLetter(1 + icol) & CStr(rSt + icurLine + 1)).Style.Fill.BackgroundColor.SetColor(Color.Khaki)
									Else
										ws.Cells(ColLetter(1 + icol) & CStr(rSt + icurLine + 1)).Style.Fill.BackgroundColor.SetColor(Color.LightCoral)
									End If

									icol += 1
									' The polar value is shown in cyan as the reference the three
									' coloured columns are compared with.
									ws.Cells(ColLetter(1 + icol) & CStr(rSt + icurLine + 1)).Value =
											Misc.MathRound(IIf(tj(nLoop).IsTack, tj(nLoop).TJAngleRangePolar / 2,
											180 - tj(nLoop).TJAngleRangePolar / 2), 1)
									ws.Cells(ColLetter(1 + icol) & CStr(rSt + icurLine + 1)).Style.Fill.PatternType = ExcelFillStyle.Solid
									ws.Cells(ColLetter(1 + icol) & CStr(rSt + icurLine + 1)).Style.Fill.BackgroundColor.SetColor(Color.Cyan)

									icol += 1
									' The sign is dropped before conversion; for example, -10 m
									' becomes 32.8 when feet are requested.
									ws.Cells(ColLetter(1 + icol) & CStr(rSt + icurLine + 1)).Value =
										 Misc.MathRound(Math.Abs(tj(nLoop).DistanceLost_m) *
											IIf(bDistanceLostInFt, 3.28084, 1), 1)

									icol += 1
									ws.Cells(ColLetter(1 + icol) & CStr(rSt + icurLine + 1)).Value =
											Misc.MathRound(Math.Abs(tj(nLoop).DistanceLostGPS_m) *
											IIf(bDistanceLostInFt, 3.28084, 1), 1)

									icol += 1
									' The before/after pairs are written as absolute values
									' rounded to one decimal, so negative readings appear
									' positive.
									ws.Cells(ColLetter(1 + icol) & CStr(rSt + icurLine + 1)).Value =
										 Misc.MathRound(Math.Abs(tj(nLoop).ValueBefore(AZ52.GetStr())), 1)
									icol += 1
									ws.Cells(ColLetter(1 + icol) & CStr(rSt + icurLine + 1)).Value =
										 Misc.MathRound(Math.Abs(tj(nLoop).ValueAfter(AZ52.GetStr())), 1)


									'stw info
									icol += 1
									ws.Cells(ColLetter(1 + icol) & CStr(rSt + icurLine + 1)).Value =
										 Misc.MathRound(Math.Abs(tj(nLoop).ValueBefore(AZ5.GetStr())), 1)
									icol += 1
									ws.Cells(ColLetter(1 + icol) & CStr(rSt + icurLine + 1)).Value =
										 Misc.MathRound(Math.Abs(tj(nLoop).ValueAfter(AZ5.GetStr())), 1)

									icol += 1
									ws.Cells(ColLetter(1 + icol) & CStr(rSt + icurLine + 1)).Value =
										 Misc.MathRound(Math.Abs(tj(nLoop).ValueBefore(AZ16.GetStr())), 1)
									icol += 1
									ws.Cells(ColLetter(1 + icol) & CStr(rSt + icurLine + 1)).Value =
										 Misc.MathRound(Math.Abs(tj(nLoop).ValueAfter(AZ16.GetStr())), 1)

									icol += 1
									ws.Cells(ColLetter(1 + icol) & CStr(rSt + icurLine + 1)).Value =
										 Misc.MathRound(Math.Abs(tj(nLoop).ValueBefore(AZ25.GetStr())), 1)
									icol += 1
									ws.Cells(ColLetter(1 + icol) & CStr(rSt + icurLine + 1)).Value =
										 Misc.MathRound(Math.Abs(tj(nLoop).ValueAfter(AZ25.GetStr())), 1)

									icol += 1
									ws.Cells(ColLetter(1 + icol) & CStr(rSt + icurLine + 1)).Value =
										 Misc.MathRound(Math.Abs(tj(nLoop).ValueBefore(AZ6.GetStr())), 1)
									icol += 1
									ws.Cells(ColLetter(1 + icol) & CStr(rSt + icurLine + 1)).Value =
										 Misc.MathRound(Math.Abs(tj(nLoop).ValueAfter(AZ6.GetStr())), 1)

									icol += 1
									ws.Cells(ColLetter(1 + icol) & CStr(rSt + icurLine + 1)).Value =
										 Misc.MathRound(Math.Abs(tj(nLoop).ValueBefore(AZ90.GetStr())), 1)
									icol += 1
									ws.Cells(ColLetter(1 + icol) & CStr(rSt + icurLine + 1)).Value =
										 Misc.MathRound(Math.Abs(tj(nLoop).ValueAfter(AZ90.GetStr())), 1)
									icol += 1
									ws.Cells(ColLetter(1 + icol) & CStr(rSt + icurLine + 1)).Value =
										 Misc.MathRound(Math.Abs(tj(nLoop).ValueBefore(AZ68.GetStr())), 1)
									icol += 1
									ws.Cells(ColLetter(1 + icol) & CStr(rSt + icurLine + 1)).Value =
										 Misc.MathRound(Math.Abs(tj(nLoop).ValueAfter(AZ68.GetStr())), 1)

									icol += 1
									Dim vmg_before As Double = tj(nLoop).ValueBefore(AZ81.GetStr())
									Dim vmg_after As Double = tj(nLoop).ValueAfter(AZ81.GetStr())
									' Before and after are swapped for starboard-to-port
									' manoeuvres. This passes them to Angle360Diff in the same
									' port-then-starboard order for every manoeuvre.
									If Not tj(nLoop).IsPortToStbd Then
										JalneRel.Arrays.SwapXY(vmg_before, vmg_after)
									End If
									Dim vmg_stb As Double = JalneRel.Angles.Angle360Diff(vmg_before, vmg_after)
									ws.Cells(ColLetter(1 + icol) & CStr(rSt + icurLine + 1)).Value =
										 Misc.MathRound(vmg_stb, 1)

									icol += 1
									ws.Cells(ColLetter(1 + icol) & CStr(rSt + icurLine + 1)).Value =
										 Misc.MathRound(Math.Abs(tj(nLoop).Rudder_Max), 1)

									icol += 1
									' Times are rounded to whole units, while the magnitudes next
									' to them keep one decimal.
									ws.Cells(ColLetter(1 + icol) & CStr(rSt + icurLine + 1)).Value =
										 Misc.MathRound(tj(nLoop).TimeRudder_Max, 0)

									icol += 1
									ws.Cells(ColLetter(1 + icol) & CStr(rSt + icurLine + 1)).Value =
										 Misc.MathRound(Math.Abs(tj(nLoop).Rotation_Max), 1)

									icol += 1
									ws.Cells(ColLetter(1 + icol) & CStr(rSt + icurLine + 1)).Value =
										 Misc.MathRound(tj(nLoop).TimeRotation_Max, 0)

									icol += 1
									' The error text fills column 34, which is outside the
									' averaged range.
									ws.Cells(ColLetter(1 + icol) & CStr(rSt + icurLine + 1)).Value = tj(nLoop).ErrCodeToString

								Next

								' Moves r to the row after the last data row, which becomes the
								' average row. For example, with rSt 4 and three manoeuvres, the
								' data sits in rows 5–7 and r becomes 8.
								r += icurLine + 1
								' The label sits just left of the first averaged column, clamped
								' to column A.
								ws.Cells(ColLetter(Math.Max(DebTack - 1, 1)) & CStr(r)).Value = AZ98.GetStr()
								For n As Integer = DebTack To c - 1
									' The range starts at r_begin, the column-name row. AVERAGE
									' ignores the text there, so only the data rows count; for
									' example, G4:G7.
									ws.Cells(ColLetter(n) & CStr(r)).Formula = "=AVERAGE(" + ColLetter(n) & CStr(r_begin) +
														"" + ":" + "" + ColLetter(n) & CStr(r - 1) + ")"
								Next

								ws.Cells(AZ22.GetStr() & r & "" + ":" & ColLetter(c) & r).Style.Fill.PatternType = ExcelFillStyle.Solid
								ws.Cells(AZ22.GetStr() & r & "" + ":" & ColLetter(c) & r).Style.Fill.BackgroundColor.SetColor(Color.MistyRose)

								' The box runs from the column-name row down to the average row.
								' The group labels above it stay outside.
								ws.Cells(r_subtitle, 1, r, c).Style.Border.BorderAround(ExcelBorderStyle.Thick)

								ws.Cells(AZ22.GetStr() & rSt & "" + ":" & ColLetter(c) & rSt).Style.Font.Bold = True
								ws.Cells(AZ22.GetStr() & rSt & "" + ":" & ColLetter(c) & r).Style.HorizontalAlignment =
									ExcelHorizontalAlignment.Center

							End If
						End If

						' Leaves a blank row after each direction, whether or not its block was
						' written.
						r += 1

					Next
				End If
				r += 1

			Next

			'Titre R1C1
			ws.Column(1).AutoFit()
			' The title is written last, at row 1. A failure here is swallowed so the report is
			' still saved.
			Try
				ws.Cells(AZ22.GetStr() & 1).Value = boatname_ & AZ99.GetStr()
				ws.Cells(AZ22.GetStr() & 1).Style.Font.Bold = True
				ws.Cells(AZ22.GetStr() & 1).Style.Font.Size = 14
			Catch ex As Exception

			End Try

			' Stops the timer and resets the status and progress shown during the row loop.
			CodeExecutionMillisec = ErrHandler.GetCodeExecutionMillisec(True)
			ErrHandler.Clear(clErrorHandling.MessageTypeEnum.Status)
			ErrHandler.SetProgressBarValue(0)
			ErrHandler.SetProgressBarValue(0)

			' Saves first, then disposes. The path is returned only after both succeed.
			eP.SaveAs(New FileInfo(file_to_create))
			eP.Dispose()

			Return file_to_create

		Catch ex As Exception
			' Disposes the package on failure; no file path is returned and err carries the
			' exception message.
			If Not IsNothing(eP) Then eP.Dispose()

			err = ex.Message
			Return ("")
		Finally
			' Runs on every exit path, so the caller's culture is always restored.
			System.Threading.Thread.CurrentThread.CurrentCulture = prevCulture
		End Try
	End Function

#End Region

End Class
