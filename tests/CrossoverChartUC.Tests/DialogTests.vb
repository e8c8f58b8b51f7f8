Imports CommonFilesUtil
Imports CommonFilesUtil.modCrossoverUtilities
Imports CrossoverChartUC

''' <summary>The chart's dialogs, driven as the chart opens them.</summary>
Public Class DialogTests
    Implements IDisposable

    ''' <summary>
    ''' As in the chart tests, each test gets its own sized host form, chart and temp folder.
    ''' </summary>
    Private ReadOnly host As New Form With {.Size = New Size(1100, 750)}
    Private ReadOnly chart As New ucCrossoverChart
    Private ReadOnly folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "xodlg" & Guid.NewGuid.ToString("N"))

    Public Sub New()
        IO.Directory.CreateDirectory(folder)
        chart.Dock = DockStyle.Fill
        host.Controls.Add(chart)
        ' No error handler is passed here, unlike the chart tests, which create one that logs into
        ' the folder.
        chart.InitializeUserControl("", Nothing, folder, IO.Path.Combine(folder, "global.xod"), folder, False, False, False, False,
                                    True, True, True, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, False, "tester", True, False)
        host.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        chart.ucCrossoverChart_Finalize()
        host.Dispose()
        IO.Directory.Delete(folder, True)
    End Sub

    ''' <summary>Runs act on the first open form of type T once a modal dialog is up.</summary>
    Private Shared Sub WhenOpen(Of T As Form)(act As Action(Of T))
        Dim tm As New Timer With {.Interval = 50}
        AddHandler tm.Tick, Sub()
                                Dim f = Application.OpenForms.OfType(Of T)().FirstOrDefault()
                                If f Is Nothing Then Exit Sub
                                tm.Stop()
                                act(f)
                            End Sub
        tm.Start()
    End Sub

    <Fact>
    Public Sub TransformMovesTheShapeAndUndoPutsItBack()
        Dim el = chart.AddNewElement("J1", "", ElementOrLineType.NewElement, Color.Red, False, {8, 12, 16, 12}, {50, 40, 60, 80})
        ' Fixing the TWS axis at 0–30 makes the "half way to the top" distance definite.
        chart.grTrueWind.YAxes(0).Range = New NationalInstruments.UI.Range(0, 30)
        ' Half the way from the shape's centre (TWS 12) to the top of the TWS axis (30): 9 knots up.
        WhenOpen(Of frmTransformObject)(Sub(dlg)
                                            dlg.trbTranslateTWS.Value = 50
                                            dlg.OK_Button.PerformClick()
                                        End Sub)
        ' The call returns only once the timer's action has clicked OK. By then the shape is moved
        ' by 9 kn: 8 becomes 17 and 16 becomes 25.
        el.ShowTransformShapeDialog()
        Assert.Equal(New Double() {17, 21, 25, 21}, el.CtrlPt_tws)
        ' Undo puts back the TWS values from before the transform.
        chart.mnuUndo_Click()
        Assert.Equal(New Double() {8, 12, 16, 12}, el.CtrlPt_tws)
    End Sub

    <Fact>
    Public Sub CancelledTransformLeavesTheShape()
        Dim el = chart.AddNewElement("J1", "", ElementOrLineType.NewElement, Color.Red, False, {8, 12, 16, 12}, {50, 40, 60, 80})
        WhenOpen(Of frmTransformObject)(Sub(dlg)
                                            ' A stretch of 150 is set and then dropped by Cancel,
                                            ' so the TWA values stay as they were.
                                            dlg.trbStretchTWA.Value = 150
                                            dlg.Cancel_Button.PerformClick()
                                        End Sub)
        el.ShowTransformShapeDialog()
        Assert.Equal(New Double() {50, 40, 60, 80}, el.CtrlPt_twa)
    End Sub

    <Fact>
    Public Sub NewElementFromTypedCoordinates()
        WhenOpen(Of PointsEntryForm)(Sub(dlg)
                                         Dim vals(,) As String = {{"8", "50"}, {"12", "40"}, {"16", "60"}, {"12", "80"}}
                                         For i As Integer = 0 To 3
                                             ' Typed the other way round, then swapped.
                                             dlg.dgPoints.Rows(i).Cells(0).Value = vals(i, 1)
                                             dlg.dgPoints.Rows(i).Cells(1).Value = vals(i, 0)
                                         Next
                                         ' After the swap, column 0 holds TWS and column 1 holds
                                         ' TWA, the order the dialog reads on OK.
                                         dlg.btnSwap.PerformClick()
                                         dlg.OK_Button.PerformClick()
                                     End Sub)
        chart.MenuAddNewElement("J2", ElementOrLineType.NewElement, True, False)
        ' The control points come back as Singles, with TWS as X and TWA as Y, in the order typed.
        Assert.Equal(New Single() {8, 12, 16, 12}, chart.GetElementControlPoints("J2").Select(Function(p) p.X))
        Assert.Equal(New Single() {50, 40, 60, 80}, chart.GetElementControlPoints("J2").Select(Function(p) p.Y))
    End Sub

    <Fact>
    Public Sub TypedCoordinateThatIsNoNumberKeepsTheDialogOpen()
        Dim stayedOpen As Boolean
        ' This second timer closes any other modal form that opens while the bad value is
        ' rejected, so the test cannot hang on it.
        Dim box As New Timer With {.Interval = 50}
        AddHandler box.Tick, Sub() Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Modal AndAlso Not TypeOf f Is PointsEntryForm)?.Close()
        WhenOpen(Of PointsEntryForm)(Sub(dlg)
                                         ' "4o" ends in a letter, not a zero, so that cell cannot
                                         ' be read as a number.
                                         Dim vals(,) As String = {{"8", "50"}, {"12", "4o"}, {"16", "60"}, {"12", "80"}}
                                         For i As Integer = 0 To 3
                                             dlg.dgPoints.Rows(i).Cells(0).Value = vals(i, 0)
                                             dlg.dgPoints.Rows(i).Cells(1).Value = vals(i, 1)
                                         Next
                                         box.Start()
                                         dlg.OK_Button.PerformClick()
                                         ' A DialogResult still set to None means OK did not close
                                         ' the dialog.
                                         stayedOpen = dlg.DialogResult = DialogResult.None
                                         ' With the cell corrected to 40, the second OK closes the
                                         ' dialog and the element is made from the four points.
                                         dlg.dgPoints.Rows(1).Cells(1).Value = "40"
                                         dlg.OK_Button.PerformClick()
                                     End Sub)
        chart.MenuAddNewElement("J2", ElementOrLineType.NewElement, True, False)
        box.Stop()
        Assert.True(stayedOpen)
        Assert.Equal(New Single() {50, 40, 60, 80}, chart.GetElementControlPoints("J2").Select(Function(p) p.Y))
    End Sub

    <Fact>
    Public Sub CrossoverTableNamesTheSailsOfEachBin()
        ' J1 covers TWS 6-14 / TWA 40-70, A2 covers TWS 10-20 / TWA 60-120. With these bins the
        ' TWS bins span 0-6, 6-10, 10-14, 14-32 and the TWA bins 0-37.5, 37.5-72.5, 72.5-110, 110-180.
        chart.AddNewElement("J1", "", ElementOrLineType.NewElement, Color.Red, True, {6, 14, 14, 6}, {40, 40, 70, 70})
        chart.AddNewElement("A2", "", ElementOrLineType.NewElement, Color.Blue, True, {10, 20, 20, 10}, {60, 60, 120, 120})
        Dim tws() As Double = {4, 8, 12, 16}, twa() As Double = {20, 55, 90, 130}
        Dim names = Function(t As List(Of clCrossoverElementGr)) String.Join(",", t.Select(Function(e) e.ElementName))
        ' The third argument is the minimum coverage of a bin, in percent. TWS bin 3 (14–32) by
        ' TWA bin 2 (72.5–110) stays empty because A2 covers only TWS 14–20 of it: 6 / 18 ≈ 33 %,
        ' below 50.
        Dim table = chart.CrossoverTable(tws, twa, 50, True)
        Assert.Equal("J1", names(table(1, 1)))
        Assert.Equal("J1", names(table(2, 1)))
        Assert.Equal("A2", names(table(2, 2)))
        Assert.Equal("", names(table(3, 2)))
        ' At TWS 12 / TWA 55 A2 covers about a third of the bin: in with a 30 % minimum, and then
        ' dropped again when a bin holds one sail only.
        Assert.Equal("J1,A2", names(chart.CrossoverTable(tws, twa, 30, True)(2, 1)))
        Assert.Equal("J1", names(chart.CrossoverTable(tws, twa, 30, False)(2, 1)))

        ' The bins form carries the same bin values to the workbook writer as the table above.
        Using dlg As New WindBinsForm
            dlg.TwsBinValues = tws
            dlg.TwaBinValues = twa
            Dim path As String = IO.Path.Combine(folder, "table.xlsx")
            chart.WriteCrossoverWorkbook(path, dlg)
            Using pck As New OfficeOpenXml.ExcelPackage(New IO.FileInfo(path))
                Dim ws = pck.Workbook.Worksheets("Crossover")
                ' On the sheet, row 1 holds the TWA bins and column 1 the TWS bins, so table index
                ' (i, j) sits in cell (i + 2, j + 2). J1 at (1, 1) therefore sits in cell (3, 3),
                ' and A2 at (2, 2) in cell (4, 4).
                Assert.Equal("55", CStr(ws.Cells(1, 3).Value))
                Assert.Equal("8", CStr(ws.Cells(3, 1).Value))
                Assert.Equal("J1", CStr(ws.Cells(3, 3).Value))
                Assert.Equal("A2", CStr(ws.Cells(4, 4).Value))
                ' The cell's fill ends in the RGB hex of J1's colour, Color.Red.
                Assert.EndsWith("FF0000", ws.Cells(3, 3).Style.Fill.BackgroundColor.Rgb)
            End Using
        End Using
    End Sub
End Class
