' Builds a race-analysis Excel workbook from the first phase group in a report-options object and
' saves it to the options' output file. The public entry point writes a title block on a "Print"
' sheet, then passes the next free row to CreateRaceAnalysisSheet to fill in the analysis.
' Progress and status go through the shared error handler. Failures come back as a False result
' with the message in err, and the thread culture is restored on every exit path.
Imports System.IO
Imports CommonFilesPerf.modExcelUtilities
Imports CommonFilesUtil.clUtil
Imports OfficeOpenXml
Imports CommonFilesPerf.PerformanceObjects
Imports Newtonsoft.Json.Linq
Imports CommonFilesUtil

Imports CommonFilesPerf.JsonIO
Imports System.Threading
Imports System.Windows.Forms
Imports OfficeOpenXml.Style

Partial Public Class clExcelPerfReport
    Private eh As CommonFilesUtil.clErrorHandling
    Public CodeExecutionMillisec As Integer

    ''' <summary>
    ''' When no error handler is passed in, a new one is created and initialized with an empty
    ''' argument, so later eh calls have an object to use.
    ''' </summary>
    Public Sub New(eh_ As clErrorHandling)
        eh = eh_
        If IsNothing(eh) Then
            eh = New clErrorHandling
            eh.Initialize("")
        End If
    End Sub

    Private Function GetExcelColumnName(columnNumber As Integer) As String
        Return modExcelUtilities.XLNumberToLetter(columnNumber)
    End Function

    Private Function GetExcelColumnNumber(ByVal name As String) As Integer
        Return modExcelUtilities.XLLetterToNumber(name)

    End Function

    Private ExcelShapeCount As Integer = 0
    ''' <summary>
    ''' Appends a per-instance running counter to the given letter, so "A" gives "A1" and then "A2".
    ''' The counter is never reset, so names stay unique within one report object.
    ''' </summary>
    Private Function GetXLLetterO(lastLetter As String) As String

        ExcelShapeCount += 1
        Return lastLetter & ExcelShapeCount.ToString
    End Function

    Public Function CreateRaceLegReport(opt As clPhaseReportOptions, ByRef err As String) As Boolean
        Dim excel_PackageXcl As ExcelPackage = Nothing
        Dim prevCulture As System.Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture
        Try
            err = ""
            ' Sets the calling thread to en-US until return. The "/"
            ' in the date formats below is the culture's date separator, so this fixes it to "/".
            System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
            eh.Message("Create Race Report", 128)
            eh.Message("Flatten Stats", 10)
            eh.SetProgressBarValue(0)

            ' Only the first key's array is used. A missing or empty dictionary, or an empty first
            ' array, ends the report before any workbook is created.
            If IsNothing(opt.dcPhGroup) OrElse opt.dcPhGroup.Count = 0 OrElse opt.dcPhGroup(opt.dcPhGroup.Keys(0)).Length = 0 Then
                err = "CreateRaceLegReport no valid phase group passed in"
                Return False
            End If

            Dim phGrp = opt.dcPhGroup(opt.dcPhGroup.Keys(0))
            ' Start and stop are compared by calendar day only, so two times on the same day clear
            ' bMultiDays. This line never sets it to True.
            If opt.dtStartTime.ToString("MM-dd-yyyy") = opt.dtStopTime.ToString("MM-dd-yyyy") Then opt.bMultiDays = False
            excel_PackageXcl = New ExcelPackage
            With excel_PackageXcl.Workbook
                .Properties.Title = "Race Analysis " & opt.BoatName
                Dim sheetPrint = .Worksheets.Add("Print")
                sheetPrint.Cells("A1").Value = "Race Analysis "
                sheetPrint.Cells("A1").Style.Font.Size = 14
                sheetPrint.Cells("A1").Style.Font.Bold = True
                sheetPrint.Cells("A2").Value = opt.BoatName & " - Start: " & opt.dtStartTime.ToString("MM/dd/yyyy HH:mm:ss") &
                                                    " End: " & opt.dtStopTime.ToString("MM/dd/yyyy HH:mm:ss")


                ' Row 3 holds comments when there are any, followed by one blank row. The analysis
                ' therefore starts at row 5 with comments, or at row 4 without them.
                Dim iLine = 3
                If opt.ReportComments <> "" Then
                    sheetPrint.Cells("A" & iLine).Value = "Comments:"
                    sheetPrint.Cells("A" & iLine).Style.Font.Bold = True
                    sheetPrint.Cells("A" & iLine).Style.HorizontalAlignment = ExcelHorizontalAlignment.Right
                    ' Turns HTML-style breaks into cell line feeds and drops paragraph tags. This
                    ' also changes opt.ReportComments for the caller.
                    opt.ReportComments = opt.ReportComments.Replace("<br>", vbLf)
                    opt.ReportComments = opt.ReportComments.Replace("<p>", "")
                    sheetPrint.Cells("B" & iLine).Value = opt.ReportComments

                    iLine += 1
                End If
                iLine += 1
                eh.Message("Write data to Excel  finished.", 138)
                If Not (CreateRaceAnalysisSheet(sheetPrint, phGrp, iLine,
                                                "Race Analysis", opt, True, err)) Then
                    Throw New Exception("Create Poi Summary Sheet: " + err)
                End If

                eh.Clear(128)
                eh.SetProgressBarValue(0)

                eh.SetProgressBarValue(0)

            End With


            ' Saving overwrites opt.outputFileName. A save error goes to the Catch block, which
            ' disposes the package and returns its message.
            excel_PackageXcl.SaveAs(New FileInfo(opt.outputFileName))

            excel_PackageXcl.Dispose()
            Return True
        Catch ex As Exception
            If Not IsNothing(excel_PackageXcl) Then excel_PackageXcl.Dispose()
            err = ex.Message

            Return False
        Finally
            System.Threading.Thread.CurrentThread.CurrentCulture = prevCulture
        End Try
    End Function


End Class
