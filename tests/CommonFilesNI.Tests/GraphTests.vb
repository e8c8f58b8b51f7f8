Imports CommonFilesNI
Imports NationalInstruments.UI
Imports NationalInstruments.UI.WindowsForms

''' <summary>A graph whose mouse handlers a test can drive.</summary>
Friend Class DraggableGraph
    Inherits ScatterGraph

    ''' <summary>
    ''' Drag presses the left button at the cursor's current pixel, moves through each data point in
    ''' turn and releases at the last pixel reached; with no points given, the release falls where
    ''' the press did.
    ''' </summary>
    Public Sub Drag(cursor As XYCursor, ParamArray toData() As PointF)
        Dim p = PixelOf(cursor.XPosition, cursor.YPosition)
        OnMouseDown(New MouseEventArgs(MouseButtons.Left, 1, p.X, p.Y, 0))
        For Each d In toData
            p = PixelOf(d.X, d.Y)
            ' Each move carries the left button as held and a click count of 0, as a real drag
            ' between press and release would.
            OnMouseMove(New MouseEventArgs(MouseButtons.Left, 0, p.X, p.Y, 0))
        Next
        OnMouseUp(New MouseEventArgs(MouseButtons.Left, 1, p.X, p.Y, 0))
    End Sub

    ''' <summary>
    ''' PixelOf turns each coordinate into a 0..1 fraction of the first X or Y axis range and lets
    ''' VirtualToPoint place that fraction in pixels; with X 0..40 and Y 0..20, (10, 5) becomes
    ''' (0.25, 0.25).
    ''' </summary>
    Public Function PixelOf(x As Double, y As Double) As Point
        Dim rx = XAxes(0).Range, ry = YAxes(0).Range
        Return VirtualToPoint(New PointF(CSng((x - rx.Minimum) / (rx.Maximum - rx.Minimum)), CSng((y - ry.Minimum) / (ry.Maximum - ry.Minimum))))
    End Function
End Class

''' <summary>
''' xUnit builds a new instance for each Fact, so every test starts from a fresh graph with the
''' cursor at (10, 5).
''' </summary>
Public Class CursorTests
    Private ReadOnly graph As DraggableGraph
    ''' <summary>
    ''' Floating lets the cursor stand anywhere rather than on a plot's points; only the snapping
    ''' test switches it to ToPlot.
    ''' </summary>
    Private ReadOnly cursor As New clCustomCursor With {.SnapMode = CursorSnapMode.Floating}

    Public Sub New()
        ' The display must answer before the first control is built.
        XDisplay.Ready()
        ' A fixed size keeps the plot area, and so every pixel that PixelOf gives, the same from
        ' run to run.
        graph = New DraggableGraph With {.Size = New Size(450, 330)}
        graph.XAxes(0).Range = New Range(0, 40)
        graph.YAxes(0).Range = New Range(0, 20)
        graph.Cursors.Add(cursor)
        cursor.PointStyle = PointStyle.SolidCircle
        ' (10, 5) is the start that the locked and no-go tests expect the cursor to keep.
        cursor.MoveCursor(10, 5)
    End Sub

    <Fact>
    Public Sub DragRaisesOneDragStartAndCanBeUndone()
        Dim starts As Integer = 0, lastMove As AfterMoveXYCursorEventArgs = Nothing
        ' Counting the start event shows that a drag with two moves raises it only once.
        AddHandler cursor.BeforeDragDropCursor, Sub(s, e) starts += 1
        AddHandler cursor.AfterMove, Sub(s, e) lastMove = e
        graph.Drag(cursor, New PointF(15, 8), New PointF(20, 10))
        Assert.Equal(1, starts)
        ' The graph's own mouse up inside Drag has not ended the drag; it ends only at
        ' MouseUpEvent below.
        Assert.True(cursor.DragDropping)
        ' Precision 0 compares after rounding to whole units, which absorbs the rounding of data
        ' to pixels.
        Assert.Equal(20.0, cursor.XPosition, 0)
        Assert.Equal(10.0, lastMove.YPosition, 0)
        Assert.Equal(Action.CursorMovePrimary, lastMove.Action)

        ' Drop: the library hears the mouse up through MouseUpEvent.
        Dim dropped As Boolean = False
        AddHandler cursor.AfterDragDropCursor, Sub(s, e) dropped = True
        cursor.MouseUpEvent(New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
        Assert.True(dropped)
        Assert.False(cursor.DragDropping)

        ' Undo goes back to where the first step of the drag asked to go (BeforeMove carries the
        ' requested position).
        cursor.UndoDragDrop()
        Assert.Equal(15.0, cursor.XPosition, 0)
        Assert.Equal(8.0, cursor.YPosition, 0)
    End Sub

    <Fact>
    Public Sub LockedCursorStaysWhereItIs()
        ' Exact comparisons below: a locked cursor must not move even by a pixel.
        cursor.Locked = True
        graph.Drag(cursor, New PointF(30, 15))
        Assert.Equal(10.0, cursor.XPosition)
        Assert.Equal(5.0, cursor.YPosition)
    End Sub

    <Fact>
    Public Sub FirstDragStepIntoANoGoZoneIsRefused()
        ' The square spans x 12..18 and y 6..10, so the first step (15, 8) lies inside it and the
        ' start (10, 5) outside.
        cursor.SetNoGoZoneInsidePolygone = New PointF() {New PointF(12, 6), New PointF(18, 6), New PointF(18, 10), New PointF(12, 10)}
        ' With a single step there is no later point to move to, so the cursor must stay at its
        ' start.
        graph.Drag(cursor, New PointF(15, 8))
        Assert.Equal(10.0, cursor.XPosition)
        Assert.Equal(5.0, cursor.YPosition)
    End Sub

    <Fact>
    Public Sub DragRestrictedToALineEndsOnIt()
        ' The line runs along the direction (2, 1); projecting (20, 0) gives (20·2 + 0·1) / 5 = 8
        ' steps, i.e. (16, 8), and precision 1 allows for pixel rounding.
        cursor.RestrictCursorDragDropToLine(New PointF(0, 0), New PointF(40, 20))
        graph.Drag(cursor, New PointF(20, 0))
        ' The nearest point of y = x / 2 to (20, 0) is (16, 8).
        Assert.Equal(16.0, cursor.XPosition, 1)
        Assert.Equal(8.0, cursor.YPosition, 1)
    End Sub

    <Fact>
    Public Sub CursorOnAPlotSnapsAndMovesByIndex()
        Dim plot As New clCustomScatterPlot_MouseOverPtLabels
        graph.Plots.Add(plot)
        plot.PlotXY(New Double() {0, 10, 20, 30}, New Double() {2, 4, 6, 8})
        cursor.Plot = plot
        cursor.SnapMode = CursorSnapMode.ToPlot
        ' In ToPlot mode the request (19, 7) ends on index 2, the point (20, 6).
        cursor.MoveCursor(19, 7)
        Assert.Equal(2, cursor.GetCurrentIndex)
        Assert.Equal(20.0, cursor.XPosition)
        ' The one-argument call moves by index: index 3 is the point (30, 8).
        cursor.MoveCursor(3)
        Assert.Equal(8.0, cursor.YPosition)
        Assert.Equal(3, cursor.GetCurrentIndex)
    End Sub

    <Fact>
    Public Sub HoverSwitchesTheDisplayMode()
        cursor.Label = "Beat"
        cursor.CursorDisplayMode = CursorDisplayModeEnum.DisplayLabelOnHover
        Dim current As clCustomCursor = Nothing, overs As Integer = 0, leaves As Integer = 0
        AddHandler cursor.MouseOver, Sub(s, e) overs += 1
        AddHandler cursor.MouseLeave, Sub(s, e) leaves += 1
        Dim p = graph.PixelOf(10, 5)
        ' current is passed by reference and comes back as the cursor under the mouse, here the
        ' one at (10, 5), which also raises one MouseOver.
        modNIUtils.SendMouseOverEventToCustomCursors(graph, current, New MouseEventArgs(MouseButtons.None, 0, p.X, p.Y, 0))
        Assert.Same(cursor, current)
        ' Pixel (1, 1) lies away from the cursor, so current goes back to Nothing and the cursor
        ' raises one MouseLeave.
        modNIUtils.SendMouseOverEventToCustomCursors(graph, current, New MouseEventArgs(MouseButtons.None, 0, 1, 1, 0))
        Assert.Null(current)
        Assert.Equal(1, overs)
        Assert.Equal(1, leaves)
    End Sub
End Class

''' <summary>A point cloud whose drawing a test can run on a bitmap.</summary>
Friend Class PaintablePointCloud
    Inherits clCustomPointCloud

    ''' <summary>
    ''' Paint calls the protected OnBeforeDraw with a bitmap's Graphics, so the cloud's drawing runs
    ''' without adding it to a graph.
    ''' </summary>
    Public Sub Paint(g As Graphics, bounds As Rectangle)
        OnBeforeDraw(New BeforeDrawXYPlotEventArgs(g, bounds, Me))
    End Sub
End Class

Public Class PlotTests
    Public Sub New()
        XDisplay.Ready()
    End Sub

    <Fact>
    Public Sub PointCloudWithFewerLabelsThanPointsPaints()
        Dim cloud As New PaintablePointCloud
        cloud.PlotXY(New Double() {1, 2, 3}, New Double() {1, 2, 3})
        ' One label for three points; the test passes if painting the points that have no label
        ' throws nothing.
        cloud.PointLabels = New String() {"Tack"}
        Using bmp As New Bitmap(200, 200), g = Graphics.FromImage(bmp)
            cloud.Paint(g, New Rectangle(0, 0, 200, 200))
        End Using
    End Sub

    <Fact>
    Public Sub MarkerOnAnInvertedYAxisSitsAtItsValue()
        Dim graph As New DraggableGraph With {.Size = New Size(450, 330)}
        graph.YAxes(0).Inverted = True
        Dim marker As New clGFXCursor With {.xyCoord = New PointF(2, 2)}
        ' The marker is placed through the 0..10 rectangle, so x = 2 sits 0.2 across the plot
        ' area.
        marker.RecomputePixelPosition(graph, New RectangleF(0, 0, 10, 10))
        ' With Y inverted, 2 of 0..10 sits 80 % up the plot area.
        Assert.True(marker.HitTest(graph.VirtualToPoint(New PointF(0.2F, 0.8F))))
    End Sub

    <Fact>
    Public Sub AngleLabelsStayInTheirRange()
        ' With 0 decimals, 359.6 rounds to 360, which the 0..360 formatter must show as 0;
        ' likewise -179.6 rounds to -180, which the ±180 formatter must show as 180.
        Assert.Equal("0", New modNIUtils.clNI_CustomFormatString360(0).FormatDouble(359.6))
        Assert.Equal("180", New modNIUtils.clNI_CustomFormatString180(0).FormatDouble(-179.6))
    End Sub

    <Fact>
    Public Sub LineStylesReadBackAsSaved()
        For Each style As LineStyle In {LineStyle.None, LineStyle.Solid, LineStyle.Dash, LineStyle.DashDot, LineStyle.DashDotDot, LineStyle.Dot}
            ' Assert.Same needs the round trip to return the very same LineStyle instance, not an
            ' equal one.
            Assert.Same(style, modNIUtils.NILineStyleFromString(modNIUtils.NILineStyleToString(style)))
        Next
    End Sub

    <Fact>
    Public Sub PointsBeyondTheLabelsStillDraw()
        Dim graph As New ScatterGraph With {.Size = New Size(300, 200)}
        graph.XAxes(0).Range = New Range(0, 10)
        graph.YAxes(0).Range = New Range(0, 10)
        Dim plain As New clCustomScatterPlot_PtLabels, hover As New clCustomScatterPlot_MouseOverPtLabels
        For Each p As ScatterPlot In {plain, hover}
            graph.Plots.Add(p)
            p.PlotXY(New Double() {2, 5, 8}, New Double() {2, 5, 8})
        Next
        ' Two labels for three points leave the point at (8, 8) without one; drawing must still
        ' complete.
        plain.PointLabels = {"a", "b"}
        hover.PointLabels = {"a", "b"}
        Using bmp As New Bitmap(300, 200)
            graph.DrawToBitmap(bmp, New Rectangle(0, 0, 300, 200))
        End Using
    End Sub

    <Fact>
    Public Sub PerPointValuesStayWithTheirPointsWhenOneLiesLeftOfTheAxis()
        Dim graph As New DraggableGraph With {.Size = New Size(300, 200)}
        graph.XAxes(0).Range = New Range(0, 10)
        graph.YAxes(0).Range = New Range(0, 10)
        ' The 9 by 9 points and the 5-wide line cover the probed centre pixels despite rounding.
        Dim cloud As New clCustomPointCloud With {.PointStyle = PointStyle.SolidCircle, .PointSize = New Size(9, 9)}
        Dim track As New clCustomScatterPlotTrackColour With {.LineWidth = 5}
        Dim weighted As New clCustomScatterPointsWeightPlot With {.PointStyle = PointStyle.SolidCircle, .PointSize = New Size(9, 9), .PointColor = Color.Magenta}
        For Each p As ScatterPlot In {cloud, track, weighted}
            graph.Plots.Add(p)
        Next
        ' The first point of each plot lies at x = -5, left of the visible range.
        cloud.PlotXY(New Double() {-5, 2, 8}, New Double() {8, 8, 8})
        ' The red point is the one off the range; the asserts check that the remaining colours are
        ' not shifted onto the wrong points.
        cloud.PointColoursArray = {Color.Red, Color.Lime, Color.Blue}
        Dim scale As New clNICustomColourScale With {.Name = "Leg", .Enabled = True}
        scale.Range = New Range(0, 2)
        scale.LowColor = Color.Red
        scale.HighColor = Color.Blue
        ' With no interpolation, value 0 maps to Red, 1 to Lime from the map, and 2 to Blue.
        scale.InterpolateColor = False
        scale.ColorMap.Add(1, Color.Lime)
        track.PlotXY(New Double() {-5, 2, 5, 8}, New Double() {5, 5, 5, 5})
        track.CustomColor = scale
        ' The segment from x = 2 to 5 ends at point 2 (value 1, Lime) and the one from 5 to 8 ends
        ' at point 3 (value 2, Blue).
        track.ValuesArray = {0, 0, 1, 2}
        weighted.PlotXY(New Double() {-5, 2, 8}, New Double() {2, 2, 2})
        ' Only the middle point's weight of 1 lies within maxWeight 2; the point at x = 8 has
        ' weight 5 and must not show Magenta.
        weighted.Weight = {5, 1, 5}
        weighted.maxWeight = 2
        Using bmp As New Bitmap(300, 200)
            graph.DrawToBitmap(bmp, New Rectangle(0, 0, 300, 200))
            ' colourAt reads the bitmap pixel under a data point, so it must be called while the
            ' bitmap is still open.
            Dim colourAt = Function(x As Double, y As Double)
                               Dim p = graph.PixelOf(x, y)
                               Return bmp.GetPixel(p.X, p.Y).ToArgb
                           End Function
            Assert.Equal(Color.Lime.ToArgb, colourAt(2, 8))
            Assert.Equal(Color.Blue.ToArgb, colourAt(8, 8))
            ' The segment ending at point n takes value n.
            Assert.Equal(Color.Lime.ToArgb, colourAt(3.5, 5))
            Assert.Equal(Color.Blue.ToArgb, colourAt(6.5, 5))
            Assert.Equal(Color.Magenta.ToArgb, colourAt(2, 2))
            Assert.NotEqual(Color.Magenta.ToArgb, colourAt(8, 2))
        End Using
    End Sub
End Class
