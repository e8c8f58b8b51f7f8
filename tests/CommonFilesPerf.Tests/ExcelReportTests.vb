Imports OfficeOpenXml
Imports CommonFilesPerf

Public Class ExcelUtilitiesTests
    ''' <summary>
    ''' Column numbers and letters convert both ways in base 26 without a zero digit, lower case
    ''' letters read as upper case.
    ''' </summary>
    <Fact>
    Public Sub ColumnLettersRoundTrip()
        Dim pairs = {(1, "A"), (26, "Z"), (27, "AA"), (28, "AB"), (52, "AZ"), (53, "BA"), (702, "ZZ"), (703, "AAA")}
        For Each p In pairs
            Assert.Equal(p.Item2, modExcelUtilities.XLNumberToLetter(p.Item1))
            Assert.Equal(p.Item1, modExcelUtilities.XLLetterToNumber(p.Item2))
        Next
        Assert.Equal("", modExcelUtilities.XLNumberToLetter(0))
        Assert.Equal(28, modExcelUtilities.XLLetterToNumber("ab"))
    End Sub

    ''' <summary>
    ''' A 2-D block lands at the given 1-based cell: numbers as numbers, text as text, lines split on
    ''' LF kept with wrapping, Nothing leaves the cell as it was, and columns grow to 4/3 of the
    ''' longest text.
    ''' </summary>
    <Fact>
    Public Sub WritesArrayBlockIntoSheet()
        Using pkg As New ExcelPackage()
            Dim ws = pkg.Workbook.Worksheets.Add("s")
            ws.Cells(3, 3).Value = "keep"
            Dim arr(,) As String = {{"1.5", "label"}, {"first" & vbLf & "a much longer line", Nothing}}
            modExcelUtilities.Array2DToExcelWorkSheet(ws, 2, 2, arr)
            Assert.Equal(1.5, ws.Cells(2, 2).Value)
            Assert.Equal("label", ws.Cells(2, 3).Value)
            Assert.Equal("first" & vbLf & "a much longer line", ws.Cells(3, 2).Value)
            Assert.True(ws.Cells(3, 2).Style.WrapText)
            Assert.Equal("keep", ws.Cells(3, 3).Value)
            Assert.Equal(18 * 4 / 3, ws.Column(2).Width, 3)
        End Using
    End Sub

    ''' <summary>A filled rectangle is drawn on the sheet at the 1-based cell given.</summary>
    <Fact>
    Public Sub DrawsRectangleShape()
        Using pkg As New ExcelPackage()
            Dim ws = pkg.Workbook.Worksheets.Add("s")
            modExcelUtilities.DrawExcelRectangleShape(ws, "box", 4, 2, 50, 20, Color.Red, Color.Black, 1)
            Dim shp = CType(ws.Drawings("box"), Drawing.ExcelShape)
            Assert.Equal(eShapeStyle.Rect, shp.Style)
            Assert.Equal(3, shp.From.Row)
            Assert.Equal(1, shp.From.Column)
        End Using
    End Sub
End Class
