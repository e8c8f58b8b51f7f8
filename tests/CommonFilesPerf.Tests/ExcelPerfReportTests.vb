Imports System.IO
Imports OfficeOpenXml
Imports CommonFilesPerf

Public Class ExcelPerfReportTests
    ''' <summary>
    ''' The phase table report writes the labels as a bold header row, one row per phase below it,
    ''' fills the coloured cells, widens the Details column to its longest comma-separated piece
    ''' and freezes the header; the saved workbook reads back with EPPlus.
    ''' </summary>
    <Fact>
    Public Sub PhaseTableReportWritesWorkbook()
        Dim labels = {"Phase", "BSP", "Details"}
        Dim value(,) As Object = {{"Upwind 1", 7.5, "Jib, Main"}, {"Downwind 1", 12.25, "A2 spinnaker, Main"}}
        Dim colour(,) As Color = {{Color.White, Color.White, Color.White}, {Color.White, Color.Yellow, Color.White}}
        Dim foreColour(,) As Color = {{Color.Black, Color.Black, Color.Black}, {Color.Black, Color.Red, Color.Black}}
        Dim file = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".xlsx")
        Dim err As String = ""
        Try
            Dim report As New clExcelPerfReport(Nothing)
            Assert.True(report.CreatePhaseTableReport(labels, value, 2, colour, foreColour, "Phases", file, err), err)

            Using pkg As New ExcelPackage(New FileInfo(file))
                Dim ws = pkg.Workbook.Worksheets("Phases")
                Assert.Equal("Phases", pkg.Workbook.Properties.Title)
                Assert.Equal("Phase", ws.Cells("A1").Value)
                Assert.Equal("Details", ws.Cells("C1").Value)
                Assert.True(ws.Cells("B1").Style.Font.Bold)
                Assert.Equal("Downwind 1", ws.Cells("A3").Value)
                Assert.Equal(12.25, CDbl(ws.Cells("B3").Value))
                Assert.Equal("A2 spinnaker, Main", ws.Cells("C3").Value)
                Assert.Equal("FFFFFF00", ws.Cells("B3").Style.Fill.BackgroundColor.Rgb)
                Assert.Equal("FFFF0000", ws.Cells("B3").Style.Font.Color.Rgb)
                Assert.Equal(Style.ExcelFillStyle.None, ws.Cells("B2").Style.Fill.PatternType)
                Assert.True(ws.Column(3).Width >= "A2 spinnaker".Length)
            End Using
        Finally
            If IO.File.Exists(file) Then IO.File.Delete(file)
        End Try
    End Sub

    ''' <summary>A report without labels writes no file and still succeeds.</summary>
    <Fact>
    Public Sub PhaseTableReportWithoutLabelsWritesNothing()
        Dim file = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".xlsx")
        Dim err As String = ""
        Assert.True(New clExcelPerfReport(Nothing).CreatePhaseTableReport(Nothing, Nothing, 0, Nothing, Nothing, "x", file, err))
        Assert.False(IO.File.Exists(file))
    End Sub
End Class
