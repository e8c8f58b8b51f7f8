' Draws a scatter plot's points itself when per-point colours are set or the plot is highlighted,
' and draws optional text labels beside the points after either its own drawing or the standard
' drawing. OnBeforeDraw reads the label, font and colour arrays that the properties store, each
' indexed by data position, and most setters call Invalidate so the next paint uses the new
' values. MouseOver records the hover state, raises PlotMouseOver or PlotMouseLeave on each
' change, and repaints so the highlight appears or clears. Highlighted forces the same enlarged,
' black-ringed drawing whatever the mouse is doing.
Option Strict Off
Option Explicit On

Imports NationalInstruments.UI
Imports NationalInstruments.UI.WindowsForms
Imports NationalInstruments

Namespace CommonFilesNI

Public Class clCustomPointCloud

    Inherits ScatterPlot
    ''' <summary>
    ''' MouseOver raises this event only when the hover state changes to true, and raises
    ''' PlotMouseLeave below only when it changes to false.
    ''' </summary>
    Delegate Sub PlotMouseOverEventHandler(ByVal sender As clCustomPointCloud)
    Public Event PlotMouseOver As PlotMouseOverEventHandler
    Delegate Sub PlotMouseLeaveEventHandler(ByVal sender As clCustomPointCloud)
    Public Event PlotMouseLeave As PlotMouseLeaveEventHandler

    ''' <summary>
    ''' Label text per data point; Nothing turns labels off entirely, and an empty string skips just
    ''' that point.
    ''' </summary>
    Private pstrPointLabels() As String = Nothing
    Private pintLabelOpacity As Integer = 100
    ''' <summary>
    ''' Default label font, used when no per-point font array is set or the array has no entry for a
    ''' point; PointLabelFontSize replaces it.
    ''' </summary>
    Private pfontPointLabel As Font = New Font(gDEFAULT_FONT, 8.25F, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
    Private pfontPointLabels() As Font = Nothing
    Private psngPointLabelSize As Single = 8.25
    ''' <summary>
    ''' Per-point label colours; a missing array or entry falls back to a light grey background,
    ''' black text and a border matching the background.
    ''' </summary>
    Private pcolPointLabelBackColor() As Color = Nothing
    Private pcolPointLabelForeColor() As Color = Nothing
    Private pcolPointLabelBorderColor() As Color = Nothing

    Private pcolPointColors() As Color = Nothing
    Public ColourTag As Color = Color.Black
    Private pblnMouseOver As Boolean = False
    Private pblnHighlight As Boolean = False
    Private pblnHighlightOnMouseOver As Boolean = True
    ''' <summary>
    ''' Held as a percentage clamped to 0..100, so 150 is stored as 100 and -5 as 0; at 0
    ''' PlotPointLabel draws no background or border, only the text.
    ''' </summary>
    Public Property LabelOpacity() As Integer
        Get
            Return pintLabelOpacity
        End Get
        Set(ByVal value As Integer)
            pintLabelOpacity = value
            If pintLabelOpacity > 100 Then pintLabelOpacity = 100
            If pintLabelOpacity < 0 Then pintLabelOpacity = 0
            Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' When False, hovering no longer enlarges the points, but MouseOver still tracks the state and
    ''' raises its events.
    ''' </summary>
    Public Property HighlightOnMouseOver() As Boolean
        Get
            Return pblnHighlightOnMouseOver
        End Get
        Set(value As Boolean)
            pblnHighlightOnMouseOver = value
        End Set
    End Property
    ''' <summary>
    ''' Forces the enlarged drawing used for hover; the setter does not repaint, so the change shows
    ''' at the next draw.
    ''' </summary>
    Public Property Highlighted() As Boolean
        Get
            Return pblnHighlight
        End Get
        Set(ByVal value As Boolean)
            pblnHighlight = value
        End Set
    End Property
    ''' <summary>
    ''' Clears the base plot's data and then the labels, so old labels are not drawn against new
    ''' points; colour and font arrays are kept.
    ''' </summary>
    Public Sub ClearData()
        MyBase.ClearData()
        ClearLabels()
    End Sub

    Public Sub ClearLabels()
        pstrPointLabels = Nothing
    End Sub

    Public Property PointLabels() As String()
        Get
            Return pstrPointLabels
        End Get
        Set(ByVal Value As String())
            pstrPointLabels = Value
            Invalidate()
        End Set
    End Property

    Public Property PointLabelFonts() As Font()
        Get
            Return pfontPointLabels
        End Get
        Set(ByVal Value As Font())
            pfontPointLabels = Value
            Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' Rebuilds the default font and every per-point font at the new size, keeping each family and
    ''' style; e.g. setting 10 turns a bold 8.25-point font into a bold 10-point one.
    ''' </summary>
    Public Property PointLabelFontSize() As Single
        Get
            Return psngPointLabelSize
        End Get
        Set(ByVal Value As Single)
            psngPointLabelSize = Value
            pfontPointLabel = New Font(pfontPointLabel.FontFamily, Value, pfontPointLabel.Style, GraphicsUnit.Point)
            If Not IsNothing(pfontPointLabels) Then
                For intN As Integer = 0 To UBound(pfontPointLabels)
                    pfontPointLabels(intN) = New Font(pfontPointLabels(intN).FontFamily, Value, pfontPointLabels(intN).Style, GraphicsUnit.Point)
                Next
            End If
            Invalidate()
        End Set
    End Property
    Public Property PointLabelBackColours() As Color()
        Get
            Return pcolPointLabelBackColor
        End Get
        Set(ByVal Value As Color())
            pcolPointLabelBackColor = Value
            Invalidate()
        End Set
    End Property
    Public Property PointLabelForeColours() As Color()
        Get
            Return pcolPointLabelForeColor
        End Get
        Set(ByVal Value As Color())
            pcolPointLabelForeColor = Value
            Invalidate()
        End Set
    End Property
    Public Property PointLabelBorderColours() As Color()
        Get
            Return pcolPointLabelBorderColor
        End Get
        Set(ByVal Value As Color())
            pcolPointLabelBorderColor = Value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Entry n colours data point n. If the array is shorter, the last
    ''' colour is repeated.
    ''' </summary>
    Public Property PointColoursArray() As Color()
        Get
            Return pcolPointColors
        End Get
        Set(ByVal Value As Color())
            pcolPointColors = Value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Chooses between custom and standard point drawing, then draws labels on top in both cases.
    ''' </summary>
    Protected Overrides Sub OnBeforeDraw(ByVal e As NationalInstruments.UI.BeforeDrawXYPlotEventArgs)

        ' The empty first branch sends highlighting down the custom path even when there is no
        ' colour array; otherwise the standard drawing is used when there are no per-point colours
        ' or points are hidden.
        If (pblnHighlightOnMouseOver And pblnMouseOver) Or pblnHighlight Then
        ElseIf IsNothing(pcolPointColors) OrElse PointStyle Is NationalInstruments.UI.PointStyle.None Then
            GoTo PlotAsUsual
        End If

        Dim plotUs As XYPlot = e.Plot

        'get the cartesian data the user added; points outside the plot area are skipped below
        Dim xCartesianData() As Double = GetXData()
        Dim yCartesianData() As Double = GetYData()

        'only proceed if there is some data to plot
        If IsNothing(xCartesianData) OrElse xCartesianData.Length = 0 Then GoTo PlotAsUsual

        'replicate the standard point cloud plotting
        Dim drawPointSize As Size = PointSize
        Dim G As Graphics = e.Graphics
        Dim cPen As New Pen(PointColor)

        ' Each point gets its own brush, which is disposed on every way out of the iteration,
        ' including the skips for NaN and out-of-bounds points.
        For intN As Integer = 0 To xCartesianData.Length - 1
            Dim cBrush As SolidBrush
            If IsNothing(pcolPointColors) Then
                cBrush = New System.Drawing.SolidBrush(PointColor)
            ElseIf intN <= UBound(pcolPointColors) Then
                cBrush = New System.Drawing.SolidBrush(pcolPointColors(intN))
            Else
                'this really should not happen...
                cBrush = New System.Drawing.SolidBrush(pcolPointColors(UBound(pcolPointColors)))
            End If

            Dim xCartesianPoint As Double = xCartesianData(intN)
            Dim yCartesianPoint As Double = yCartesianData(intN)

            If Double.IsNaN(xCartesianPoint) OrElse Double.IsNaN(yCartesianPoint) Then cBrush.Dispose() : Continue For

            Dim cListLoc As PointF = plotUs.MapDataPoint(e.Bounds, (xCartesianPoint), (yCartesianPoint))
            ' Points whose mapped pixel falls outside the plot bounds are skipped, so nothing is
            ' painted beyond the plot area.
            If cListLoc.X < e.Bounds.Left OrElse cListLoc.X > e.Bounds.Right OrElse cListLoc.Y < e.Bounds.Top OrElse cListLoc.Y > e.Bounds.Bottom Then cBrush.Dispose() : Continue For

            'this highlights point when the mouse hovers over it these lines do this....
            If (pblnHighlightOnMouseOver And pblnMouseOver) Or pblnHighlight Then
                ' Highlight enlarges the dot by 2 pixels and puts a disc 2 pixels larger again
                ' behind it; e.g. a 5x5 PointSize draws a 7x7 coloured dot over a 9x9 black disc,
                ' both centred on the point.
                drawPointSize = New Size(PointSize.Width + 2, PointSize.Height + 2)
                Dim backSquareSize As New Size(drawPointSize.Width + 2, drawPointSize.Height + 2)
                Dim bottomLeftCorner As PointF = cListLoc
                bottomLeftCorner.X = bottomLeftCorner.X - backSquareSize.Width / 2
                bottomLeftCorner.Y = bottomLeftCorner.Y - backSquareSize.Height / 2
                Dim bottomSquareRect As New RectangleF(bottomLeftCorner, backSquareSize)
                G.FillEllipse(System.Drawing.Brushes.Black, bottomSquareRect)
            End If

            ' Moves from the point's centre to the top-left corner, because RectangleF is built
            ' from a corner.
            cListLoc.X = cListLoc.X - drawPointSize.Width / 2
            cListLoc.Y = cListLoc.Y - drawPointSize.Height / 2
            Dim rectPoints As New RectangleF(cListLoc, drawPointSize)
            G.FillEllipse(cBrush, rectPoints)
            cBrush.Dispose()
        Next
        cPen.Dispose()

        ' Stops the base class from drawing the points again over the custom ones; the jump then
        ' skips the base call and goes straight to the labels.
        e.Cancel = True
        GoTo plotLabels

PlotAsUsual:
        MyBase.OnBeforeDraw(e)

plotLabels:
        ' Labels are drawn in the same callback after the points, so they appear above them.
        If IsNothing(pstrPointLabels) Then Return

        'plot point labels if any defined-----------

        Dim pointsArray() As PointF = MapDataPoints(e.Bounds)
        Dim xCartesianValues() As Double = GetXData()
        Dim yCartesianValues() As Double = GetYData()

        ' Only positions that have both a mapped point and a label are drawn; e.g. 10 points and 4
        ' labels label points 0 to 3. Points with NaN coordinates stay unlabelled.
        For n As Integer = 0 To Math.Min(pointsArray.Length, pstrPointLabels.Length) - 1
            If pstrPointLabels(n) = "" OrElse Double.IsNaN(xCartesianValues(n)) OrElse Double.IsNaN(yCartesianValues(n)) Then Continue For

            'get the settings for this label/point
            Dim fn As Font
            If IsNothing(pfontPointLabels) Then
                fn = pfontPointLabel
            Else
                ' A per-point array shorter than the data throws on the index and the Catch falls
                ' back to the default; the three colour arrays below use the same pattern.
                Try
                    fn = pfontPointLabels(n)
                Catch ex As Exception
                    fn = pfontPointLabel
                End Try
            End If
            Dim bk As Color
            If IsNothing(pcolPointLabelBackColor) Then
                bk = Color.LightGray
            Else
                Try
                    bk = pcolPointLabelBackColor(n)
                Catch ex As Exception
                    bk = Color.LightGray
                End Try
            End If
            Dim fr As Color
            If IsNothing(pcolPointLabelForeColor) Then
                fr = Color.Black
            Else
                Try
                    fr = pcolPointLabelForeColor(n)
                Catch ex As Exception
                    fr = Color.Black
                End Try
            End If
            Dim br As Color
            If IsNothing(pcolPointLabelBorderColor) Then
                ' With no border colours, the border takes the background colour and so does not
                ' stand out.
                br = bk
            Else
                Try
                    br = pcolPointLabelBorderColor(n)
                Catch ex As Exception
                    br = bk
                End Try
            End If

            'plot the label
            PlotPointLabel(e.Graphics, pointsArray(n), xCartesianValues(n), yCartesianValues(n), pstrPointLabels(n), fn, bk, fr, br, pintLabelOpacity)
        Next

    End Sub

    ''' <summary>
    ''' Places the label's top-left corner 1 pixel right of the point and one font height plus 1
    ''' pixel above it; e.g. a point at (100, 50) with a 13-pixel font gives (101, 36). The
    ''' background alpha is Opacity*255/100, so 40 gives 102.
    ''' </summary>
    Private Sub PlotPointLabel(ByVal e As Graphics, ByVal p As PointF, ByVal x As Double, ByVal y As Double, ByVal label As String, ByVal fnt As Font, ByVal bk As Color, ByVal fr As Color, ByVal br As Color, ByVal Opacity As Integer)
        Dim sz As SizeF = e.MeasureString(label, fnt)
        Dim r As RectangleF = Nothing
        r.Location = New PointF(p.X + 1, p.Y - 1 - fnt.Height)
        r.Size = New SizeF(sz.Width, sz.Height)
        Dim col As Color = Color.FromArgb(Math.Min(Opacity * 255 / 100, 255), bk)
        If pintLabelOpacity > 0 Then
            Using bkBrush As New SolidBrush(col)
                e.FillRectangle(bkBrush, r)
            End Using
            Using brPen As New Pen(br)
                e.DrawRectangle(brPen, r.Left, r.Top, r.Width, r.Height)
            End Using
        End If
        Using frBrush As New SolidBrush(fr)
            e.DrawString(label, fnt, frBrush, r.Location)
        End Using
    End Sub

    ''' <summary>
    ''' Returns early when the state is unchanged, so each event fires only on a transition; any
    ''' exception from Invalidate is ignored.
    ''' </summary>
    Public Sub MouseOver(ByVal val As Boolean)
        If pblnMouseOver = val Then Return

        pblnMouseOver = val

        If pblnMouseOver Then
            RaiseEvent PlotMouseOver(Me)
        Else
            RaiseEvent PlotMouseLeave(Me)
        End If

        Try
            Invalidate()
        Catch ex As Exception
        End Try

    End Sub

End Class

End Namespace
