' Builds an Excel performance photo report for one boat and saves it to a temporary file,
' returning that file's path, or "" with err set when there are no photo events or something
' fails. Each photo event with a valid photo path gets its own worksheet. That sheet holds the
' event details, the sail configuration at that moment, averaged performance variables over a
' short window around the photo time, and the photo itself. Photo events without a valid path
' share one final sheet, where each event takes a header row plus a data row. The thread culture
' is switched to en-US for the whole run and restored in Finally on every exit path, including the
' early returns.
Option Explicit On
Option Infer On

Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesUtil
Imports OfficeOpenXml
Imports OfficeOpenXml.Style
Imports System.Drawing
Imports System.IO
Imports System.Threading
Imports System.Globalization


Partial Public Class clExcelPerfReport



#Region "Photo Sheet"
    ''' <summary>
    ''' Stats for each photo come from a new clPhase spanning a window around the photo time,
    ''' computed from DataPoints with the given TWS/TWA bins and RawDataFreq; PerfVarOrder sets both
    ''' which variables appear and their row or column order.
    ''' </summary>
    Public Function CreatePhotoReport(dcPerfVars As Dictionary(Of String, clPerfVariable),
                                  PerfVarOrder() As String,
                                  ByVal Evs_ As CommonFilesPerf.PerformanceObjects.clEvents,
                                  ByVal DataPoints As clDataPoints,
                                  ByVal BoatName As String,
                                  ByVal dtDate As Date,
                                  ByVal AvgTime As Double,
                                  ByVal RawDataFreq As Integer,
                                  ByVal TWSBins() As Double, ByVal TWABins() As Double, bDisplayUnits As Boolean, bMultiDays As Boolean, ByRef err As String) As String
        Dim i As Integer
        Dim bAllPhotoes As New clEvents
        Dim phPerf As clPhase
        Dim package As ExcelPackage
        ' Captured before the Try so the Finally block can put the caller's culture back even when
        ' the method returns early or throws.
        Dim prevCulture As System.Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture
        Try
            ' Switches the calling thread to en-US until return, so month names in sheet names
            ' use that culture.
            Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")
            Dim Filename As String = GetTmpFile("PhotoReport")
            eh.Message("Creating Perf Photo Report", clErrorHandling.MessageTypeEnum.ToUser)
            eh.SetProgressBarValue(0)
            ' Both early returns still pass through Finally, so the culture is restored even
            ' though no workbook was built.
            If IsNothing(Evs_) OrElse Not Evs_.HasEvents Then
                err = "There are no photos on the selected day"
                Return ""
            End If

            ' Only photo-type events are copied into bAllPhotoes; every later loop still re-checks
            ' the type before using an event.
            bAllPhotoes.Add(Evs_.GetEventsOfType(EventTypeEnum.PhotoEvent))
            If Not bAllPhotoes.HasEvents Then
                err = "There are no photos on the selected day"
                Return ""
            End If

            package = New ExcelPackage

            Dim wb As ExcelWorkbook = package.Workbook
            Dim ws As ExcelWorksheet
            wb.Properties.Title = BoatName & " Perf Photoes"


            Dim PhotoSheets As New List(Of String)
            Dim PhotoOnLastPage As Boolean
            Dim rw As Integer

            ' With Option Infer On, p is declared here as a local Integer without a Dim. The
            ' progress value is (p + 1) / count × 100, so 4 events report 25, 50, 75 and 100.
            For p = 0 To bAllPhotoes.Ev.Length - 1
                rw = 1
                eh.Message("Processing events: " & CStr(CInt(100 * ((p + 1) / CDbl(bAllPhotoes.Ev.Length)))) & "%", clErrorHandling.MessageTypeEnum.ToScreen)
                eh.SetProgressBarValue(CInt(100 * ((p + 1) / CDbl(bAllPhotoes.Ev.Length))))
                If bAllPhotoes.Ev(p).EventType = EventTypeEnum.PhotoEvent AndAlso bAllPhotoes.Ev(p).HasValidPhotoPath Then
                    Dim dt As Date = bAllPhotoes.Ev(p).DateTime
                    ' The name is the photo time as "HHmmss - ss.fff", so 14:03:27.125 gives
                    ' "140327 - 27.125". When bMultiDays is set, a "MMM_dd " prefix separates the
                    ' same time on different days.
                    Dim sheetName As String = IIf(bMultiDays, dt.ToString("MMM_dd") & " ", "") & dt.ToString("HHmmss") & " - " & dt.ToString("ss.fff")
                    If PhotoSheets.Count > 0 Then
                        ' Duplicate names get numbered suffixes: the second photo with the same
                        ' name becomes "<name> (2)", the third "<name> (3)", and so on until the
                        ' name is unused.
                        If PhotoSheets.Contains(sheetName) Then
                            Dim inc As Integer = 2
                            Dim newname As String = sheetName & " (" & CStr(inc) & ")"
                            Do While PhotoSheets.Contains(newname)
                                inc += 1
                                newname = sheetName & " (" & CStr(inc) & ")"
                            Loop
                            sheetName = newname
                        End If
                    End If
                    ws = wb.Worksheets.Add(sheetName)
                    PhotoSheets.Add(sheetName)
                    ws.Cells("A2").Style.Font.Bold = True
                    ws.Cells("A1").Value = "Boat:"

                    ws.Cells("B" & CStr(1)).Value = BoatName
                    ws.Cells("A2").Value = "Event Comments:"
                    ' Rows start at 2 for comments, one per vbCrLf-separated line. With no
                    ' comments, B2 says "no comments" and details start at row 3. With three
                    ' comment lines, B2:B4 are filled and details start at row 5.
                    If bAllPhotoes.Ev(p).Comments = "" Then
                        ws.Cells("B" & CStr(2)).Value = "no comments"
                        rw = 3
                    Else
                        Dim sComments() As String = Split(bAllPhotoes.Ev(p).Comments, vbCrLf)
                        rw = 2
                        For i = 0 To UBound(sComments)
                            ws.Cells("B" & CStr(rw + i)).Value = sComments(i)
                        Next
                        rw += sComments.Length
                    End If

                    ws.Cells("A" & CStr(rw)).Value = "Date & Time:"
                    ws.Cells("B" & CStr(rw)).Value = bAllPhotoes.Ev(p).DateTime.ToString("dd-MMM-yyyy")
                    ws.Cells("B" & CStr(rw)).Style.Numberformat.Format = "dd-mmm-yyyy"
                    rw += 1
                    ws.Cells("A" & CStr(rw)).Value = "Time:"
                    ws.Cells("B" & CStr(rw)).Value = bAllPhotoes.Ev(p).DateTime.ToString("HH:mm:ss.fff")
                    ws.Cells("B" & CStr(rw)).Style.Numberformat.Format = "hh:mm:ss.000"
                    rw += 1
                    ws.Cells("A" & CStr(rw)).Value = "Filename:"

                    ' A path that Path.GetFileName rejects leaves the Filename cell empty, and the
                    ' rest of the sheet is still written.
                    Try
                        ws.Cells("B" & CStr(rw)).Value = Path.GetFileName(bAllPhotoes.Ev(p).PhotoPath)
                    Catch ex As Exception

                    End Try
                    rw += 1
                    ws.Cells("A" & CStr(rw)).Value = "Attribute:"
                    ws.Cells("B" & CStr(rw)).Value = bAllPhotoes.Ev(p).Attribute
                    rw += 1
                    ws.Cells("A" & CStr(rw)).Value = "Sail Configuration:"
                    ' Sail configuration is taken from the full Evs_ set, not the photo-only list,
                    ' because sail changes are events of other types.
                    Dim ps As clSailsUp = Evs_.GetSailsUpAtTime(bAllPhotoes.Ev(p).DateTime)
                    If Not IsNothing(ps) Then
                        ws.Cells("B" & CStr(rw)).Value = ps.Label
                    End If

                    rw += 1
                    ' The window starts max(AvgTime \ 2, 1) seconds before the photo and lasts
                    ' max(AvgTime, RawDataFreq) seconds. With AvgTime 10 and RawDataFreq 1, it
                    ' runs from 5 s before to 5 s after the photo. With AvgTime 1, it runs from 1
                    ' s before the photo up to the photo time.
                    Dim t1 As Date = DateAdd(DateInterval.Second, -Math.Max(CInt(AvgTime) \ 2, 1), bAllPhotoes.Ev(p).DateTime)
                    Dim t2 As Date = t1.AddSeconds(Math.Max(CInt(AvgTime), RawDataFreq))
                    phPerf = New clPhase(t1, t2, dcPerfVars)
                    ' When DataPoints(t1, t2) is false, a single "Summary: No Data" row replaces
                    ' the variable rows.
                    If DataPoints(t1, t2) Then
                        Dim b As Boolean = phPerf.ComputePhaseStats(DataPoints, TWSBins, TWABins, RawDataFreq, False, 0, Nothing, 0, 0, False, Nothing)
                        For pv As Integer = 0 To UBound(PerfVarOrder)
                            ' A variable that fails, for example a name missing from dcPerfVars,
                            ' is skipped silently. rw still advances, so it leaves a blank row
                            ' rather than shifting later variables up.
                            Try
                                Dim var As clPerfVariable = CType(dcPerfVars(PerfVarOrder(pv)), clPerfVariable)
                                Try
                                    'header

                                    ws.Cells("A" & CStr(rw)).Value = PerfVarOrder(pv)
                                    If bDisplayUnits Then
                                        If var.Units <> "" Then
                                            ws.Cells("A" & CStr(rw)).Value = ws.Cells("A" & CStr(rw)).Value & " (" & var.Units & ")"
                                        End If
                                    End If
                                Catch ex As Exception

                                End Try
                                'value
                                ws.Cells("B" & CStr(rw)).Value = phPerf.Average(var.Name)
                                ' Only numeric variables get a number format built from their
                                ' Decimals setting; other values keep the default format.
                                If var.IsNumeric Then
                                    ws.Cells("B" & CStr(rw)).Style.Numberformat.Format = DecimalsToNumberFormat(var.Decimals)
                                End If
                            Catch ex As Exception

                            End Try


                            rw += 1
                        Next
                    Else
                        ws.Cells("A" & CStr(rw)).Value = "Summary:"
                        ws.Cells("B" & CStr(rw)).Value = "No Data"
                    End If

                    ws.Cells("A2").Style.HorizontalAlignment = ExcelHorizontalAlignment.Right
                    ws.Cells("B4").Style.HorizontalAlignment = ExcelHorizontalAlignment.Left

                    ' Column A is auto-fitted after all labels, including unit suffixes, have been
                    ' written.
                    ws.Column(1).AutoFit()


                    If bAllPhotoes.Ev(p).HasValidPhotoPath Then
                        Try
                            ' The image is opened once only to read its size and add it to the sheet, then disposed.
                            Dim oImage As System.Drawing.Image = System.Drawing.Image.FromFile(bAllPhotoes.Ev(p).PhotoPath)
                            Dim w As Integer = oImage.Width
                            Dim h As Integer = oImage.Height
                            ' Images taller than 500 px are scaled to 500 px high with the aspect
                            ' ratio kept. For example, 4000×3000 becomes w = 4000×500/3000 ≈ 667
                            ' and h = 500.
                            If h > 500 Then
                                w = CInt((CDbl(w) * 500) / CDbl(h))
                                h = 500
                            End If
                            Dim objPicture As OfficeOpenXml.Drawing.ExcelPicture = ws.Drawings.AddPicture(colIndexToColumn("2"), oImage)
                            ' EPPlus SetPosition takes zero-based row and column indexes, so row
                            ' index 1 anchors the picture's top at sheet row 2. The column comes
                            ' from ColumnIndexFromName("H").
                            objPicture.SetPosition(1, 0, ColumnIndexFromName("H"), 0)
                            objPicture.SetSize(w, h)
                            oImage.Dispose()
                        Catch ex As Exception

                        End Try

                    End If
                End If
            Next


            'Now create a page for all non-valid photo events.
            PhotoOnLastPage = False
            ' A first scan decides whether the shared sheet is needed, so it is created only if at
            ' least one photo event lacks a valid path.
            For i = 0 To UBound(bAllPhotoes.Ev)
                If bAllPhotoes.Ev(i).EventType = EventTypeEnum.PhotoEvent AndAlso Not bAllPhotoes.Ev(i).HasValidPhotoPath Then
                    PhotoOnLastPage = True
                    Exit For
                End If
            Next


            If PhotoOnLastPage Then
                ws = wb.Worksheets.Add("No valid photo event")
                rw = 1
                For p = 0 To UBound(bAllPhotoes.Ev)
                    eh.SetProgressBarValue(CInt(100 * ((p + 1) / CDbl(bAllPhotoes.Ev.Length))))
                    If bAllPhotoes.Ev(p).EventType = EventTypeEnum.PhotoEvent AndAlso Not bAllPhotoes.Ev(p).HasValidPhotoPath Then
                        Dim dt As Date = bAllPhotoes.Ev(p).DateTime
                        ' Every event repeats its own bold, centred header row: four fixed columns
                        ' A–D, then one column per variable from column 5, then Comments. With 3
                        ' variables, they fill columns 5–7 and Comments sits in column 8.
                        Dim headers() As String = {"Boat:", "Time:", "Attribute:", "Sail Configuration:"}
                        For i = 0 To UBound(headers)
                            ws.Cells(colIndexToColumn(i + 1) & CStr(rw)).Value = headers(i)
                        Next
                        Dim perfStart As Integer = 5
                        For pv As Integer = 0 To UBound(PerfVarOrder)
                            ws.Cells(colIndexToColumn(perfStart + pv) & CStr(rw)).Value = PerfVarOrder(pv)
                        Next
                        ws.Cells(colIndexToColumn(1) & CStr(rw) & ":" & colIndexToColumn(PerfVarOrder.Length + perfStart) & CStr(rw)).Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                        ws.Cells(CStr(rw) & ":" & CStr(rw)).Style.Font.Bold = True
                        rw += 1
                        ws.Cells("A" & CStr(rw)).Value = BoatName
                        ws.Cells("B" & CStr(rw)).Value = bAllPhotoes.Ev(p).DateTimeStr
                        ws.Cells("B" & CStr(rw)).Style.Numberformat.Format = "@"
                        ws.Cells("C" & CStr(rw)).Value = bAllPhotoes.Ev(p).Attribute
                        Dim ps As clSailsUp = Evs_.GetSailsUpAtTime(bAllPhotoes.Ev(p).DateTime)
                        If Not IsNothing(ps) Then
                            ws.Cells("D" & CStr(rw)).Value = ps.Label
                        End If

                        ' Same averaging window as on the per-photo sheets, so values on both
                        ' kinds of sheet are comparable.
                        Dim t1 As Date = DateAdd(DateInterval.Second, -Math.Max(CInt(AvgTime) \ 2, 1), bAllPhotoes.Ev(p).DateTime)
                        Dim t2 As Date = t1.AddSeconds(Math.Max(CInt(AvgTime), RawDataFreq))
                        phPerf = New clPhase(t1, t2, dcPerfVars)
                        If DataPoints(t1, t2) Then
                            Dim b As Boolean = phPerf.ComputePhaseStats(DataPoints, TWSBins, TWABins, RawDataFreq, False, 0, Nothing, 0, 0, False, Nothing)
                            Dim phaseErr As String = ""
                            ' Receives the data row, the variable count and perfStart - 1 (4, the
                            ' last fixed column). A failure reported through phaseErr is only
                            ' logged and does not stop the report.
                            WriteSinglePhaseData(ws, phPerf, rw, PerfVarOrder.Length, perfStart - 1, PerfVarOrder, Nothing, Nothing, Nothing, "", 0, phaseErr)
                            If phaseErr <> "" Then
                                eh.Message("Error writing single phase data: " & phaseErr, clErrorHandling.MessageTypeEnum.ToLog)
                            End If

                            ' rw is 2 only for the first event's data row, so columns are
                            ' auto-fitted once, using the first header and data pair.
                            If rw = 2 Then
                                For c = 0 To UBound(PerfVarOrder) + perfStart
                                    ws.Column(c + 1).AutoFit()
                                Next
                            End If

                        Else
                            ws.Cells(colIndexToColumn(perfStart) & CStr(rw)).Value = "No Data"
                        End If

                        For c = 1 To PerfVarOrder.Length + perfStart
                            ws.Cells(colIndexToColumn(c) & CStr(rw)).Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                        Next
                        ' The Comments header goes into the header row just above (rw - 1), one
                        ' column past the last variable, so it never overwrites a variable
                        ' heading.
                        ws.Cells(colIndexToColumn(PerfVarOrder.Length + perfStart) & CStr(rw - 1)).Value = "Comments"
                        ws.Cells(colIndexToColumn(PerfVarOrder.Length + perfStart) & CStr(rw - 1)).Style.HorizontalAlignment = ExcelHorizontalAlignment.Left
                        ws.Cells(colIndexToColumn(PerfVarOrder.Length + perfStart) & CStr(rw)).Style.HorizontalAlignment = ExcelHorizontalAlignment.Left
                        If bAllPhotoes.Ev(p).Comments = "" Then
                            ws.Cells(colIndexToColumn(PerfVarOrder.Length + perfStart) & CStr(rw)).Value = "no comments"
                        Else
                            ' Multi-line comments are joined with ";" so each event's comments
                            ' stay in a single cell on its data row.
                            ws.Cells(colIndexToColumn(PerfVarOrder.Length + perfStart) & CStr(rw)).Value = bAllPhotoes.Ev(p).Comments.Replace(vbCrLf, ";")
                        End If
                        rw += 1
                    End If
                Next
            End If

            ' If SaveAs throws, the Catch block disposes the package and returns "" with err set
            ' instead of a path.
            package.SaveAs(New FileInfo(Filename))
            package.Dispose()
            Return Filename

        Catch ex As Exception
            ' The package is Nothing when the failure happens before the workbook is created, for
            ' example in GetTmpFile.
            If Not IsNothing(package) Then
                package.Dispose()
            End If
            err = ex.Message
            Return ""
        Finally
            ' Runs on success, on the early "no photos" returns and on exceptions, so the caller's
            ' thread culture is always restored.
            System.Threading.Thread.CurrentThread.CurrentCulture = prevCulture
        End Try


    End Function
#End Region


End Class
