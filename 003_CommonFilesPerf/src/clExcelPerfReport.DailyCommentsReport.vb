' Builds an Excel workbook with EPPlus that holds a day-report sheet and an events sheet for the
' given date range, saves it to a temporary file, and returns that file's path. An optional
' screenshot is placed on the first sheet. On any failure the path is empty and err holds the
' exception message.
Imports CommonFilesUtil.modUtilities
Imports CommonFilesUtil
Imports CommonFilesPerf.PerformanceObjects

Partial Public Class clExcelPerfReport

  Public Function CreateDailyCommentsReport(ByVal d As clData, dtFrom As Date, dtTo As Date, imgScreenShot As Image, ByRef err As String) As String
    Dim package As OfficeOpenXml.ExcelPackage = Nothing
    ' Captured before the Try so the Finally block can restore the caller's culture even when an
    ' exception is thrown.
    Dim prevCulture As System.Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture
    Try
      err = ""
      Dim sFileName As String = GetTmpFile(gc(176796))
      ' Changes the calling thread's culture until this function returns.
      System.Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo(gc(175468))

      package = New OfficeOpenXml.ExcelPackage
      Dim wb As OfficeOpenXml.ExcelWorkbook = package.Workbook
      wb.Properties.Title = gc(176807)

      Dim wsInfo As OfficeOpenXml.ExcelWorksheet

      eh.Message(gc(176834), clErrorHandling.MessageTypeEnum.Success)
      eh.SetProgressBarValue(0)
      wsInfo = wb.Worksheets.Add(gc(176893))
      wsInfo.Name = gc(176906)
      eh.SetProgressBarValue(30)
      PerfReport_DayReport(d, dtFrom, dtTo, wsInfo)

      If Not IsNothing(imgScreenShot) Then
        ' Picture errors are swallowed, so the workbook is still produced without the screenshot.
        Try
          Dim g As OfficeOpenXml.Drawing.ExcelPicture = wsInfo.Drawings.AddPicture(gc(176935), imgScreenShot)
          g.SetPosition(2, 0, XLLetterToNumber(gc(176956)), 0)
          g.SetSize(100, 100)
        Catch ex As Exception
        End Try
      End If

      Dim wsEvents As OfficeOpenXml.ExcelWorksheet = wb.Worksheets.Add(gc(176959))
      eh.SetProgressBarValue(60)
      DailyComments_AddEventsSheet(d, dtFrom, dtTo, wsEvents)

      package.SaveAs(New System.IO.FileInfo(sFileName))
      package.Dispose()

      Return sFileName
    Catch ex As Exception
      ' package is still Nothing if the exception came before it was created, so it is checked
      ' before disposing.
      If Not IsNothing(package) Then package.Dispose()
      err = ex.Message
      ' An empty path signals failure to callers, who then read err.
      Return ""
    Finally
      System.Threading.Thread.CurrentThread.CurrentCulture = prevCulture
    End Try
  End Function

End Class
