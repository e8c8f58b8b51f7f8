Imports System.Windows.Forms
Imports System.Windows.Forms.DataVisualization.Charting

Public Class FrmDataHistogramTests
    ''' <summary>
    ''' Values rounded to one decimal give the columns 1.2 (one value), 1.3 (two) and 2.7 (one); the
    ''' chart, drawn under Xvfb, shows three columns, the middle one twice as high.
    ''' </summary>
    <Fact>
    Public Sub DrawsOneColumnPerRoundedValue()
        Using form As New CommonFilesUtil.frmDataHistogram()
            form.Initialize(New Double() {1.24, 1.26, 1.3, 2.71}, "Depth", 1, "m")
            form.Show()
            Application.DoEvents()

            Dim chart = form.Controls.OfType(Of Chart)().Single()
            Assert.Equal("Depth [m]", chart.Titles(0).Text)
            Assert.Equal(2D, form.Controls.OfType(Of NumericUpDown)().Single().Value)

            Dim heights As New List(Of Integer)
            Dim w = chart.Width, h = chart.Height
            Dim pixels(w * h - 1) As Integer
            Using bmp As New Bitmap(w, h, Imaging.PixelFormat.Format32bppArgb)
                chart.DrawToBitmap(bmp, New Rectangle(0, 0, w, h))
                Dim data = bmp.LockBits(New Rectangle(0, 0, w, h), Imaging.ImageLockMode.ReadOnly, Imaging.PixelFormat.Format32bppArgb)
                Runtime.InteropServices.Marshal.Copy(data.Scan0, pixels, 0, pixels.Length)
                bmp.UnlockBits(data)
            End Using
            Dim previous = 0
            For x = 0 To w - 1
                Dim height = 0
                For y = 0 To h - 1
                    If pixels(y * w + x) = Color.SteelBlue.ToArgb() Then height += 1
                Next
                If height > 0 AndAlso previous = 0 Then heights.Add(height)
                previous = height
            Next
            Assert.Equal(3, heights.Count)
            Assert.InRange(heights(1), 2 * heights(0) - 2, 2 * heights(0) + 2)
            Assert.Equal(heights(0), heights(2))
        End Using
    End Sub
End Class
