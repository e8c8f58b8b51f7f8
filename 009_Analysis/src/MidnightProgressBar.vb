''' <summary>
''' Paints its own progress bar: first the themed empty bar where the renderer is supported, then a
''' midnight-blue fill inset 2 pixels, as wide as Value/Maximum of the client width less 4 (204 wide
''' at 50/100 gives 98).
''' </summary>
Public Class MidnightProgressBar
    Inherits ProgressBar

    Public Sub New()
        Me.SetStyle(ControlStyles.UserPaint, True)
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim rec As Rectangle = Me.ClientRectangle
        rec.Width = CInt(Math.Truncate(rec.Width * (CDbl(Value) / CDbl(Maximum)))) - 4
        If ProgressBarRenderer.IsSupported Then
            ProgressBarRenderer.DrawHorizontalBar(e.Graphics, Me.ClientRectangle)
        End If
        rec.Height = rec.Height - 4
        e.Graphics.FillRectangle(Brushes.MidnightBlue, 2, 2, rec.Width, rec.Height)
    End Sub
End Class
