Imports CommonFilesUtil

''' <summary>
''' The tests check that a 100-point series, on a polar graph or on an XY graph's line and shape, is
''' thinned to 50 points and keeps its first and last points.
''' </summary>
Public Class WebReportDownSampleTests
    ''' <summary>
    ''' Lines and shapes get the same settings: downsampling on, a minimum of 10 points and 50
    ''' percent. Each test expects its 100-point series to come out at 50 points.
    ''' </summary>
    Private Shared Function LineOptions() As WebReport.DownSampleJsonGraphOptions
        Dim opt As New WebReport.DownSampleJsonGraphOptions
        opt.Lines.DownSample = True
        opt.Lines.MinNumPoints = 10
        opt.Lines.Pctg = 50
        opt.Shapes.DownSample = True
        opt.Shapes.MinNumPoints = 10
        opt.Shapes.Pctg = 50
        Return opt
    End Function

    <Fact>
    Public Sub PolarLineIsThinnedToItsTarget()
        Dim ln As New WebReport.WRLine
        ' r runs from 10 at i = 0 to 109 at i = 99, so the kept ends can be told apart by r alone.
        For i = 0 To 99
            ln.data.Add(New WebReport.WRPoint With {.r = 10 + i, .theta = i})
        Next
        Dim g As New WebReport.PolarGraph With {.lines = New List(Of WebReport.WRLine) From {ln}}
        g.DownSampleSeriesLinesAndShapes(LineOptions())
        Assert.Equal(50, g.lines(0).data.Count)
        ' The first kept point still has r = 10 and the 50th has r = 109, so both ends of the line
        ' survive the thinning.
        Assert.Equal(10.0, g.lines(0).data(0).r.Value, 6)
        Assert.Equal(109.0, g.lines(0).data(49).r.Value, 6)
    End Sub

    <Fact>
    Public Sub ResampledLineAndShapeEndOnTheirLastPoint()
        Dim ln As New WebReport.WRLine
        Dim shp As New WebReport.Shape With {.data_x = New List(Of Double), .data_y = New List(Of Double)}
        ' y = 2x here, so the last point is (99, 198) on the line and on the shape.
        For i = 0 To 99
            ln.data.Add(New WebReport.WRPoint With {.x = i, .y = 2 * i})
            shp.data_x.Add(i)
            shp.data_y.Add(2 * i)
        Next
        Dim g As New WebReport.XYGraph With {.shapes = New List(Of WebReport.Shape) From {shp}}
        g.lines.Add(ln)
        g.DownSampleSeriesLinesAndShapes(LineOptions())
        Assert.Equal(50, g.lines(0).data.Count)
        Assert.Equal(99.0, g.lines(0).data(49).x.Value, 6)
        Assert.Equal(198.0, g.lines(0).data(49).y.Value, 6)
        ' The shape's x and y lists are thinned together: both end at 50 entries and both still
        ' end on (99, 198).
        Assert.Equal(50, g.shapes(0).data_x.Count)
        Assert.Equal(99.0, g.shapes(0).data_x(49), 6)
        Assert.Equal(198.0, g.shapes(0).data_y(49), 6)
    End Sub
End Class
