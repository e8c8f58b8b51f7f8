Imports System.Data
Imports System.Windows.Forms
Imports System.Windows.Forms.DataVisualization.Charting

Public Class FrmDataHistogramTests
    ''' <summary>
    ''' Values rounded to one decimal give the columns 1.2 (one value), 1.3 (two) and 2.7 (one), in
    ''' the table the form binds to its chart.
    ''' </summary>
    <Fact>
    Public Sub CountsOneColumnPerRoundedValue()
        Using form As New CommonFilesUtil.frmDataHistogram()
            form.Initialize(New Double() {1.24, 1.26, 1.3, 2.71}, "Depth", 1, "m")
            form.Show()
            Application.DoEvents()

            Dim chart = form.Controls.OfType(Of Chart)().Single()
            Assert.Equal("Depth [m]", chart.Titles(0).Text)
            Assert.Equal(2D, form.Controls.OfType(Of NumericUpDown)().Single().Value)

            Dim table = CType(chart.DataSource, DataTable)
            Assert.Equal(New Double() {1.2, 1.3, 2.7}, table.Rows.Cast(Of DataRow).Select(Function(r) Math.Round(CDbl(r("values")), 6)).ToArray)
            Assert.Equal(New Integer() {1, 2, 1}, table.Rows.Cast(Of DataRow).Select(Function(r) CInt(r("frequency"))).ToArray)
        End Using
    End Sub
End Class
