Imports CommonFilesUtil.JalneRel

Public Class AnglesTests
    <Fact>
    Public Sub FoldsAnglesIntoTheirRanges()
        ' Angle360 folds into [0, 360), so 360 becomes 0; Angle180 folds into (-180, 180], so -180
        ' becomes 180 and 190 becomes -170.
        Assert.Equal(270.0, Angles.Angle360(-90))
        Assert.Equal(0.0, Angles.Angle360(360))
        Assert.Equal(-170.0, Angles.Angle180(190))
        Assert.Equal(180.0, Angles.Angle180(-180))
    End Sub

    <Fact>
    Public Sub DifferencesAndAveragesCrossNorth()
        ' Differences go the short way round: 350 to 10 is +20, and 0 to 270 is -90.
        Assert.Equal(20.0, Angles.Angle360Diff(350, 10))
        Assert.Equal(-90.0, Angles.Angle360Diff(0, 270))
        Assert.Equal(20.0, Angles.Angle180Diff(170, -170))
        Assert.Equal(0.0, Angles.Angle360Avg(350, 10))
    End Sub
End Class

Public Class LinearInterpolationTests
    <Fact>
    Public Sub InterpolatesUnsortedPointsAndExtrapolates()
        Dim li As New clLinearInterpolation
        ' The x values need not be sorted: the points are used as (0,0), (1,1), (2,4).
        Assert.True(li.XYData(New Double() {2, 0, 1}, New Double() {4, 0, 1}))
        Assert.Equal(0.5, li.Eval(0.5), 6)
        Assert.Equal(2.5, li.Eval(1.5), 6)
        ' Past the last point the last segment's slope of 3 continues: 4 + 3 × 1 = 7.
        Assert.Equal(7.0, li.Eval(3), 6)
    End Sub

    <Fact>
    Public Sub AngleModeInterpolatesThroughNorth()
        Dim li As New clLinearInterpolation
        ' With both flags set, 350 to 10 is crossed through north, giving 0 at the midpoint, and
        ' past the last x the value stays at 10.
        Assert.True(li.XYData(New Double() {0, 1}, New Double() {350, 10}, True, True))
        Assert.Equal(0.0, li.Eval(0.5), 6)
        Assert.Equal(10.0, li.Eval(5), 6)
    End Sub

    <Fact>
    Public Sub RefusesTooFewOrMismatchedPoints()
        Dim li As New clLinearInterpolation
        Assert.False(li.XYData(New Double() {1}, New Double() {1}))
        Assert.False(li.XYData(New Double() {1, 2}, New Double() {1}))
        ' After the refused data, Eval answers NaN.
        Assert.True(Double.IsNaN(li.Eval(1)))
    End Sub
End Class
