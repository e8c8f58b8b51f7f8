' Builds two Excel workbooks with EPPlus (OfficeOpenXml) and returns the path of the saved
' temporary file, plus two private helpers that average data points and pick polar targets. Both
' report functions follow the same sequence: take a path from GetTmpFile, create an ExcelPackage,
' fill one worksheet, SaveAs, then Dispose. On any exception they dispose the package, put the
' message in err and return an empty string, so callers must test for "" and read err. The daily
' comments report also switches the thread culture to en-AU while it runs and restores the saved
' culture in Finally.
Imports CommonFilesUtil
Imports OfficeOpenXml
Imports CommonFilesUtil.JalneRel
Imports CommonFilesPerf.PerformanceObjects
Imports System.Drawing
Imports OfficeOpenXml.Style
Imports System.IO
Imports System.Globalization
Imports System.Threading

Partial Public Class clExcelPerfReport

    ''' <summary>
    ''' Read-only alias for eh, through which this file sends debug messages and the progress-bar
    ''' value.
    ''' </summary>
    Private ReadOnly Property erh As clErrorHandling
        Get
            Return eh
        End Get
    End Property


    ''' <summary>
    ''' Writes a title in A1, a header row in row 3 and one data row per clDailyComments from row 4
    ''' on; column A holds the date and each entry of fields gets its own column, filled by looking
    ''' the field name up through the item's default indexer.
    ''' </summary>
    Public Function CreatePRQ_DailyCommentsFieldsReport(ByVal BoatName As String, ByVal dtFrom As Date, ByVal dtTo As Date,
                                 ByVal dailyComments As List(Of clDailyComments),
                                 ByVal fields As String(),
                                 ByRef err As String) As String

        'create dynamic variables, depending on the avaialble data
        Dim excelPack As ExcelPackage = Nothing
        Dim fileName As String
        Dim i As Integer
        Dim j As Integer
        Dim row As Integer = 1

        ' Captured before Try so the Finally block can restore it on every exit path, including
        ' the early return below.
        Dim prevCulture As System.Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture
        Try

            ' Empty or missing input returns "" with err set, before the culture is changed or any
            ' file is created.
            If IsNothing(dailyComments) OrElse dailyComments.Count = 0 Then
                err = "There has been no main sails used during these dates."
                Return ""
            End If

            'set culture to en-AU
            Thread.CurrentThread.CurrentCulture = New CultureInfo("en-AU")

            'start up the progress bar
            erh.Message("Start loading the performance data in the matrix into Excel Pivot table report process.", clErrorHandling.MessageTypeEnum.Debuging)
            erh.SetProgressBarValue(0)

            ' Thrown inside Try, so a missing field list ends up as err and an empty return value
            ' rather than escaping the method.
            If IsNothing(fields) Then Throw New Exception("No performance fields have been retrieved.")

            err = ""

            'set up file path
            fileName = GetTmpFile(".xlsx")

            'Create an instance of ExcelPackageS
            excelPack = New ExcelPackage()

            ' Setting the properties of the excel Sheet 
            With excelPack.Workbook
                .Properties.Title = "Daily Comments report from " + dtFrom.ToString("MM-dd-yyyy") + " to " + dtTo.ToString("MM-dd-yyyy")
            End With

            'add worksheet
            Dim WriteToExcelSheet As ExcelWorksheet
            WriteToExcelSheet = excelPack.Workbook.Worksheets.Add("Comments Report")

            'prepare the headers            
            row = 3
            ' Field i is written at column number i + 2, so with fields {"Wind", "Sea"} the
            ' headers land beside Date, one column each.
            WriteToExcelSheet.Cells("A" & CStr(row)).Value = "Date"
            For i = 0 To UBound(fields)
                WriteToExcelSheet.Cells(GetExcelColumnName(i + 2) & CStr(row)).Value = fields(i)
            Next
            ' The "3:3" address bolds the whole header row, not just the filled cells.
            WriteToExcelSheet.Cells(CStr(row) & ":" & CStr(row)).Style.Font.Bold = True

            'write data
            row += 1
            For i = 0 To dailyComments.Count - 1
                WriteToExcelSheet.Cells("A" & CStr(row)).Value = dailyComments(i).dtDate
                ' The format is set per cell, so only cells that actually hold a date get it.
                WriteToExcelSheet.Cells("A" & CStr(row)).Style.Numberformat.Format = "dd-MMM-yy"
                For j = 0 To UBound(fields)
                    ' The value comes from dailyComments(i)(fields(j)), so every name in fields
                    ' must be a key that indexer accepts, or the exception is returned through
                    ' err.
                    WriteToExcelSheet.Cells(GetExcelColumnName(j + 2) & CStr(row)).Value = dailyComments(i)(fields(j))
                Next
                row = row + 1
            Next


            ' Auto-fits columns 1 up to the field count, with 5 as the minimum width passed to
            ' AutoFit.
            For j = 0 To UBound(fields)
                WriteToExcelSheet.Column(j + 1).AutoFit(5)
            Next

            'Set Sheet Title 
            WriteToExcelSheet.Cells("A1").Value = BoatName & ": Daily Comments Report from " + dtFrom.ToString("MM-dd-yyyy") + " to " + dtTo.ToString("MM-dd-yyyy")
            ' The title is written after the auto-fit, so its long text does not widen column A.
            WriteToExcelSheet.Cells("A1").Style.Font.Size = 14
            WriteToExcelSheet.Cells("A1").Style.Font.Bold = True

            'SaveAs() function save our excel file with the location we specify as path
            excelPack.SaveAs(New IO.FileInfo(fileName))
            ' Disposed here after a successful save; the Catch block disposes only when an
            ' exception stopped the method before it got here.
            excelPack.Dispose()

            'return the file path 
            CreatePRQ_DailyCommentsFieldsReport = fileName

        Catch ex As Exception
            If Not IsNothing(excelPack) Then excelPack.Dispose()
            err = ex.Message
            Return ""
        Finally
            ' Restores the culture captured at the start whatever path left the Try.
            System.Threading.Thread.CurrentThread.CurrentCulture = prevCulture
        End Try


    End Function

    ''' <summary>
    ''' Lays out a block starting at row iPack: a title, then TWS, Target TWA, TWA, Target BSP, BSP,
    ''' Target VMG, VMG and a label row, with one column per tws value starting at column 2. Targets
    ''' come from evaluating the two splines at each tws. The twa, bsp, vmg and label arrays are
    ''' read at the same index as tws, so each must be at least as long as tws.
    ''' </summary>
    Public Function CreateVmgTargetExcelReport(ByVal bVmgUp As Boolean, splineBsp As JalneRel.clInterpLine, splineTwa As JalneRel.clInterpLine,
                                               ByVal tws() As Double, twa() As Double, bsp() As Double,
                                         ByVal vmg() As Double,
                                         ByVal iTwaDec As Integer,
                                         ByVal iBspDec As Integer,
                                         ByVal iVmgDec As Integer,
                                         ByVal bColourCodeCells As Boolean,
                                         ByVal label() As String,
                                         ByVal iRow As Integer,
                                         ByRef err As String) As String


        Dim fileName As String
        Dim excelPack As ExcelPackage = Nothing
        Dim iPack As Integer
        Try


            'init err msg
            err = ""

            'set up file path
            fileName = GetTmpFile(".xlsx")

            'Create an instance of ExcelPackage
            excelPack = New ExcelPackage()

            'add workbook
            With excelPack.Workbook
                .Properties.Title = IIf(bVmgUp, "Vmg Up Target Report", "Windward Target Report")
            End With

            'add worksheet
            Dim WriteToExcelSheet As ExcelWorksheet
            WriteToExcelSheet = excelPack.Workbook.Worksheets.Add(IIf(bVmgUp, "Vmg Up Target Report", "Windward Target Report"))

            ' Clamps the start row so an iRow of 0 or below still writes from row 1.
            iPack = Math.Max(iRow, 1)
            Dim colorOrig As Color = System.Drawing.Color.PowderBlue
            Dim colorBetter As Color = System.Drawing.Color.LightGreen
            Dim colorWorse As Color = System.Drawing.Color.MistyRose

            WriteToExcelSheet.Cells("A" + CStr(iPack)).Value = IIf(bVmgUp, "VMG UP Performance", "VMG DOWN Performance")
            WriteToExcelSheet.Cells("A" + CStr(iPack)).Style.Font.Bold = False
            ' Right-aligns a fixed 30 rows of column A, whatever number of rows the block actually
            ' uses.
            WriteToExcelSheet.Cells("A" + CStr(iPack + 1) + ":A" + CStr(iPack + 30)).Style.HorizontalAlignment = ExcelHorizontalAlignment.Right
            WriteToExcelSheet.Cells("A" + CStr(iPack + 1) + ":B" + CStr(iPack + 30)).Style.Font.Bold = False
            WriteToExcelSheet.Cells("A" + CStr(iPack + 1)).Value = "TWS"
            WriteToExcelSheet.Cells(CStr(iPack + 1) + ":" + CStr(iPack + 1)).Style.Font.Bold = True
            ' Greys the TWS header row from column A to column tws.Length + 1; with five wind
            ' speeds that spans A through the sixth column.
            WriteToExcelSheet.Cells("A" + CStr(iPack + 1) + ":" + GetExcelColumnName(tws.Length + 1) + CStr(iPack + 1)).Style.Fill.PatternType = ExcelFillStyle.Solid
            WriteToExcelSheet.Cells("A" + CStr(iPack + 1) + ":" + GetExcelColumnName(tws.Length + 1) + CStr(iPack + 1)).Style.Fill.BackgroundColor.SetColor(Color.LightGray)

            WriteToExcelSheet.Cells("A" + CStr(iPack + 2)).Value = "Target TWA"
            ' Without colour coding, the three target rows are shaded PowderBlue; with it, those
            ' rows stay plain and the measured rows are shaded green or rose further down.
            If Not bColourCodeCells Then
                WriteToExcelSheet.Cells("A" + CStr(iPack + 2)).Style.Fill.PatternType = ExcelFillStyle.Solid
                WriteToExcelSheet.Cells("A" + CStr(iPack + 2)).Style.Fill.BackgroundColor.SetColor(colorOrig)
            End If
            WriteToExcelSheet.Cells(CStr(iPack + 2) + ":" + CStr(iPack + 2)).Style.Font.Bold = True

            WriteToExcelSheet.Cells("A" + CStr(iPack + 3)).Value = "TWA"
            WriteToExcelSheet.Cells("A" + CStr(iPack + 4)).Value = "Target BSP"
            If Not bColourCodeCells Then
                WriteToExcelSheet.Cells("A" + CStr(iPack + 4)).Style.Fill.PatternType = ExcelFillStyle.Solid
                WriteToExcelSheet.Cells("A" + CStr(iPack + 4)).Style.Fill.BackgroundColor.SetColor(colorOrig)
            End If
            WriteToExcelSheet.Cells(CStr(iPack + 4) + ":" + CStr(iPack + 4)).Style.Font.Bold = True

            WriteToExcelSheet.Cells("A" + CStr(iPack + 5)).Value = "BSP"
            WriteToExcelSheet.Cells("A" + CStr(iPack + 6)).Value = "Target VMG"
            If Not bColourCodeCells Then
                WriteToExcelSheet.Cells("A" + CStr(iPack + 6)).Style.Fill.PatternType = ExcelFillStyle.Solid
                WriteToExcelSheet.Cells("A" + CStr(iPack + 6)).Style.Fill.BackgroundColor.SetColor(colorOrig)
            End If
            WriteToExcelSheet.Cells(CStr(iPack + 6) + ":" + CStr(iPack + 6)).Style.Font.Bold = True

            WriteToExcelSheet.Cells("A" + CStr(iPack + 7)).Value = "VMG"
            WriteToExcelSheet.Cells("A" + CStr(iPack + 8)).Value = "TWS"

            'display best historical volates

            For j = 0 To UBound(tws)
                WriteToExcelSheet.Cells(GetExcelColumnName(j + 2) + CStr(iPack + 1)).Value = tws(j)

                ' A zero measured value is treated as missing and shown as an empty cell; the same
                ' rule applies to BSP and VMG below.
                WriteToExcelSheet.Cells(GetExcelColumnName(j + 2) + CStr(iPack + 3)).Value = IIf(twa(j) <> 0, MathRound(twa(j), iTwaDec), "")

                WriteToExcelSheet.Cells(GetExcelColumnName(j + 2) + CStr(iPack + 5)).Value = IIf(bsp(j) <> 0, MathRound(bsp(j), iBspDec), "")

                WriteToExcelSheet.Cells(GetExcelColumnName(j + 2) + CStr(iPack + 7)).Value = IIf(vmg(j) <> 0, MathRound(vmg(j), iVmgDec), "")

                WriteToExcelSheet.Cells(GetExcelColumnName(j + 2) + CStr(iPack + 8)).Value = label(j)

                'display targets
                WriteToExcelSheet.Cells(GetExcelColumnName(j + 2) + CStr(iPack + 2)).Value = MathRound(splineTwa.Eval(tws(j)), iTwaDec)
                If Not bColourCodeCells Then
                    WriteToExcelSheet.Cells("" + GetExcelColumnName(j + 2) + CStr(iPack + 2)).Style.Fill.PatternType = ExcelFillStyle.Solid
                    WriteToExcelSheet.Cells(GetExcelColumnName(j + 2) + CStr(iPack + 2)).Style.Fill.BackgroundColor.SetColor(colorOrig)
                End If
                WriteToExcelSheet.Cells(GetExcelColumnName(j + 2) + CStr(iPack + 4)).Value = MathRound(splineBsp.Eval(tws(j)), iBspDec)
                If Not bColourCodeCells Then
                    WriteToExcelSheet.Cells(GetExcelColumnName(j + 2) + CStr(iPack + 4)).Style.Fill.PatternType = ExcelFillStyle.Solid
                    WriteToExcelSheet.Cells(GetExcelColumnName(j + 2) + CStr(iPack + 4)).Style.Fill.BackgroundColor.SetColor(colorOrig)
                End If

                ' Target VMG is |BSP × cos(TWA)|, so angles beyond 90° still give a positive
                ' figure; for example, BSP 7 at TWA 60 gives 7 × 0.5 = 3.5 before rounding to
                ' iVmgDec places.
                WriteToExcelSheet.Cells(GetExcelColumnName(j + 2) + CStr(iPack + 6)).Value = Math.Abs(MathRound(splineBsp.Eval(tws(j)) * Math.Cos(JalneRel.Angles.DegToRad(splineTwa.Eval(tws(j)))), iVmgDec))
                If Not bColourCodeCells Then
                    WriteToExcelSheet.Cells("" + GetExcelColumnName(j + 2) + CStr(iPack + 6)).Style.Fill.PatternType = ExcelFillStyle.Solid
                    WriteToExcelSheet.Cells(GetExcelColumnName(j + 2) + CStr(iPack + 6)).Style.Fill.BackgroundColor.SetColor(colorOrig)
                End If

                ' Colour-codes only the measured cells that are non-zero, comparing values rounded
                ' to the same decimals as they are displayed.
                If bColourCodeCells Then

                    If twa(j) <> 0 Then
                        WriteToExcelSheet.Cells(GetExcelColumnName(j + 2) + CStr(iPack + 3)).Style.Fill.PatternType = ExcelFillStyle.Solid
                        ' TWA equal to the target is green; below the target is green for VMG up
                        ' and rose otherwise, and above the target is the reverse. For example,
                        ' with bVmgUp, a target of 42 and an actual of 40 gives green.
                        If MathRound(twa(j), iTwaDec) = MathRound(splineTwa.Eval(tws(j)), iTwaDec) Then
                            WriteToExcelSheet.Cells(GetExcelColumnName(j + 2) + CStr(iPack + 3)).Style.Fill.BackgroundColor.SetColor(colorBetter)
                        ElseIf MathRound(twa(j), iTwaDec) < MathRound(splineTwa.Eval(tws(j)), iTwaDec) Then
                            WriteToExcelSheet.Cells(GetExcelColumnName(j + 2) + CStr(iPack + 3)).Style.Fill.BackgroundColor.SetColor(IIf(bVmgUp, colorBetter, colorWorse))
                        Else
                            WriteToExcelSheet.Cells(GetExcelColumnName(j + 2) + CStr(iPack + 3)).Style.Fill.BackgroundColor.SetColor(IIf(bVmgUp, colorWorse, colorBetter))
                        End If
                    End If

                    If bsp(j) <> 0 Then
                        WriteToExcelSheet.Cells(GetExcelColumnName(j + 2) + CStr(iPack + 5)).Style.Fill.PatternType = ExcelFillStyle.Solid
                        ' BSP below the target is rose; equal or above is green.
                        If MathRound(bsp(j), iBspDec) < MathRound(splineBsp.Eval(tws(j)), iBspDec) Then
                            WriteToExcelSheet.Cells(GetExcelColumnName(j + 2) + CStr(iPack + 5)).Style.Fill.BackgroundColor.SetColor(colorWorse)
                        Else
                            WriteToExcelSheet.Cells(GetExcelColumnName(j + 2) + CStr(iPack + 5)).Style.Fill.BackgroundColor.SetColor(colorBetter)
                        End If
                    End If

                    If vmg(j) <> 0 Then
                        WriteToExcelSheet.Cells(GetExcelColumnName(j + 2) + CStr(iPack + 7)).Style.Fill.PatternType = ExcelFillStyle.Solid
                        ' Both sides are compared as absolute values, so the sign of the measured
                        ' vmg does not affect the colour.
                        If Math.Abs(MathRound(vmg(j), iVmgDec)) < Math.Abs(MathRound(splineBsp.Eval(tws(j)) * Math.Cos(JalneRel.Angles.DegToRad(splineTwa.Eval(tws(j)))), iVmgDec)) Then
                            WriteToExcelSheet.Cells(GetExcelColumnName(j + 2) + CStr(iPack + 7)).Style.Fill.BackgroundColor.SetColor(colorWorse)
                        Else
                            WriteToExcelSheet.Cells(GetExcelColumnName(j + 2) + CStr(iPack + 7)).Style.Fill.BackgroundColor.SetColor(colorBetter)
                        End If
                    End If
                End If

            Next


            ' Centres the numeric rows iPack + 1 to iPack + 7 across all tws columns; the label
            ' row is left with its default alignment.
            WriteToExcelSheet.Cells(GetExcelColumnName(2) + CStr(iPack + 1) + ":" + GetExcelColumnName(2 + UBound(tws)) + CStr(iPack + 7)).Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
            WriteToExcelSheet.Column(1).AutoFit(10)

            'SaveAs() function save our excel file with the location we specify as path
            excelPack.SaveAs(New IO.FileInfo(fileName))

            'Close the Excel Package and End Application object
            excelPack.Dispose()

            'return the file path 
            CreateVmgTargetExcelReport = fileName

        Catch ex As Exception
            If Not IsNothing(excelPack) Then excelPack.Dispose()
            err = ex.Message
            CreateVmgTargetExcelReport = ""
        End Try

    End Function

    ''' <summary>
    ''' Averages the values whose timestamps fall within iFrom to iTo inclusive, and returns 0 when
    ''' d is Nothing, has no points or has none in range. The early exit assumes timestamps ascend:
    ''' with points at 10:00 (2), 10:01 (4) and 10:02 (6) and a range of 10:00 to 10:01, it averages
    ''' (2 + 4) / 2 = 3 and stops at 10:01.
    ''' </summary>
    Private Function GetAvgFromClDataPoints(ByVal d As clDataPoints, ByVal iFrom As DateTime, ByVal iTo As DateTime) As Double
        Dim avg As Double = 0
        Dim iCount As Integer
        Dim iNum As Integer = 0

        If IsNothing(d) OrElse Not d.HasDataPoints Then Return 0

        For iCount = 0 To d.NumDataPoints - 1
            If d.DateTime(iCount) >= iFrom And d.DateTime(iCount) <= iTo Then
                avg += d.Value(iCount, "")
                iNum += 1
                If d.DateTime(iCount) >= iTo Then
                    Exit For
                End If
            End If
        Next

        If iNum = 0 Then Return 0

        Return avg / iNum

    End Function

    ''' <summary>
    ''' For each wind index j, scans the columns i of the matrices and keeps the cell with the
    ''' highest VMG at or under 70° as the target, and the cell with the lowest VMG at or above 120°
    ''' as the worse entry. The matrices are indexed (tws index, twa index) and must cover both
    ''' ranges. The output arrays are resized to the length of tws and stay 0 (ref entries Nothing)
    ''' where no cell qualifies.
    ''' </summary>
    Private Function CalPolarTargetsFromMatrixVmgUp(tws() As Double, twa() As Double, bspMatrix(,) As Double,
       twaMatrix(,) As Double, refMatrix(,) As String, ByRef twaTarget() As Double, ByRef bspTarget() As Double, ByRef refTarget() As String,
                             ByRef twaWorse() As Double, ByRef bspWorse() As Double, ByRef refWorse() As String) As Boolean
        'resample polar to same wind ranges

        Try

            'allocate
            ReDim twaTarget(UBound(tws))
            ReDim bspTarget(UBound(tws))
            ReDim refTarget(UBound(tws))

            ReDim twaWorse(UBound(tws))
            ReDim bspWorse(UBound(tws))
            ReDim refWorse(UBound(tws))

            For j = 0 To UBound(tws)
                'init
                twaTarget(j) = 0 : bspTarget(j) = 0
                twaWorse(j) = 0 : bspWorse(j) = 0
                'take out any potential noise
                Dim iMaxVmg As Double = -1
                Dim iMinVmg As Double = 10000
                For i = 0 To UBound(twa)
                    'potential issue as we might be bringing in twa/bsp with the opposite sign

                    'get best possible targets
                    If bspMatrix(j, i) > 0 And twaMatrix(j, i) > 0 Then
                        Dim vmg As Double = bspMatrix(j, i) * Math.Cos(Math.Abs(twaMatrix(j, i)) * Math.PI / 180)
                        ' Angles between 70° and 120° fall in neither band and are ignored.
                        If Math.Abs(twaMatrix(j, i)) <= 70 And vmg > iMaxVmg Then
                            twaTarget(j) = twaMatrix(j, i)
                            bspTarget(j) = bspMatrix(j, i)
                            refTarget(j) = refMatrix(j, i)
                            iMaxVmg = vmg
                        ElseIf Math.Abs(twaMatrix(j, i)) >= 120 And vmg < iMinVmg Then
                            ' Downwind the cosine is negative, so the lowest VMG has the largest
                            ' magnitude: BSP 8 at 150° gives about -6.93 and BSP 9 at 130° about
                            ' -5.79, so 150° is kept.
                            twaWorse(j) = twaMatrix(j, i)
                            bspWorse(j) = bspMatrix(j, i)
                            refWorse(j) = refMatrix(j, i)
                            iMinVmg = vmg
                        End If
                    End If
                Next
            Next

            Return True

        Catch ex As Exception
            ' Any exception, such as an index beyond a matrix bound, is logged as a debug message
            ' and reported as False; the ByRef arrays may already be partly filled at that point.
            erh.Message("Error cleaning and interpolating: " & ex.Message, clErrorHandling.MessageTypeEnum.Debuging)
            Return False
        End Try

    End Function

End Class
