''' <summary>
''' clExcelPerfReport's reports and their table helper on plain input, the workbook read back with
''' EPPlus.
''' </summary>
Public Class ExcelPerfReportPlainInputTests
    ''' <summary>
    ''' A phase table cell with a black background and a white font keeps its white font.
    ''' </summary>
    <Fact>
    Public Sub PhaseTableReportKeepsFontColourOnBlackBackground()
        Dim file = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString() & ".xlsx")
        Dim err As String = ""
        Try
            Assert.True(New CommonFilesPerf.clExcelPerfReport(Nothing).CreatePhaseTableReport({"Phase", "BSP"}, New Object(,) {{"Upwind 1", 7.5}}, 1,
                        New Color(,) {{Color.White, Color.Black}}, New Color(,) {{Color.Black, Color.White}}, "Phases", file, err), err)
            Using pkg As New OfficeOpenXml.ExcelPackage(New IO.FileInfo(file))
                Assert.Equal("FFFFFFFF", pkg.Workbook.Worksheets("Phases").Cells("B2").Style.Font.Color.Rgb)
            End Using
        Finally
            If IO.File.Exists(file) Then IO.File.Delete(file)
        End Try
    End Sub

    ''' <summary>
    ''' A shrunk bin table of a session with no data in any bin is still written.
    ''' </summary>
    <Fact>
    Public Sub ShrunkBinTableWithoutValuesIsWritten()
        Dim values(1, 2) As String
        Using pkg As New OfficeOpenXml.ExcelPackage()
            Dim ws = pkg.Workbook.Worksheets.Add("Bins")
            Dim lastRow = CommonFilesPerf.modExcelPerfReportTools.CreateExcelBinTable(pkg.Workbook, ws, {6.0, 10.0}, {40.0, 90.0, 150.0}, values, Nothing, True, Color.Green,
                        Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, "A", 1, True, False, OfficeOpenXml.Style.ExcelBorderStyle.Thin, Color.Black,
                        True, True, True, False, Nothing, 0)
            Assert.True(lastRow > 1)
        End Using
    End Sub

    ''' <summary>
    ''' A phase report started with no phases ends its run, so a caller polling IsRunning goes on.
    ''' </summary>
    <Fact>
    Public Sub PhaseReportWithoutPhasesEndsItsRun()
        Dim run As New CommonFilesPerf.clExcelPerfReport.clCreatePhasesReport_Thread(New CommonFilesPerf.clExcelPerfReport.clPhaseReportOptions, "Phases", False, New CommonFilesUtil.clErrorHandling)
        run.StartThread()
        Assert.True(run.th.Join(30000))
        Assert.False(run.IsRunning)
    End Sub

    ''' <summary>
    ''' The TWS/TWA report leaves the caller's culture as it found it.
    ''' </summary>
    <Fact>
    Public Sub TwsTwaReportKeepsCallersCulture()
        Dim saved = Threading.Thread.CurrentThread.CurrentCulture
        Dim err As String = ""
        Dim file As String = ""
        Try
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("fr-FR")
            Dim v(,) As Double = {{1.5, 0}, {0, 2.5}}
            file = New CommonFilesPerf.clExcelPerfReport(Nothing).CreateTWS_TWA_Report(v, v, v, {6.0, 10.0}, {40.0, 150.0}, False, "Zones", "min", True, True, True, err)
            Assert.True(file <> "", err)
            Assert.Equal("fr-FR", Threading.Thread.CurrentThread.CurrentCulture.Name)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = saved
            If file <> "" AndAlso IO.File.Exists(file) Then IO.File.Delete(file)
        End Try
    End Sub
End Class
