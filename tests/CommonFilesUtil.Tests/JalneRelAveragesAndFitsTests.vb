''' <summary>
''' Checks weighted angle averages that wrap through north or through ±180, a second-degree
''' least-squares fit evaluated beyond its data, and a time average over a window holding no
''' samples.
''' </summary>
Public Class JalneRelAveragesAndFitsTests
    <Fact>
    Public Sub WeightedAnglesAverageAcrossNorth()
        ' 10° three times and 350° once lie 5° east of north, whichever comes first.
        Assert.Equal(5.0, CommonFilesUtil.JalneRel.Angles.Angle360Avg(10, 3, 350, 1), 6)
        ' -170 weighted 3 and 170 weighted 1 are 20° apart across ±180; a quarter of that from
        ' -170 gives -175.
        Assert.Equal(-175.0, CommonFilesUtil.JalneRel.Angles.Angle180Avg(-170, 3, 170, 1), 6)
    End Sub

    <Fact>
    Public Sub LeastSquareFitsAParabola()
        Dim ls As New CommonFilesUtil.JalneRel.clLeastSquare
        ' The points lie on y = x² + 1, so at x = 5 the fit gives 26.
        ls.XYData(New Double() {1, 2, 3, 4}, New Double() {2, 5, 10, 17}, 2)
        Assert.Equal(26.0, ls.Eval(5), 6)
    End Sub

    <Fact>
    Public Sub TimeAverageOfAnglesInALogGapIsNaN()
        Dim a As New CommonFilesUtil.JalneRel.clAverage_Time(CommonFilesUtil.JalneRel.VariableTypeEnum.Angle360)
        Dim t0 As New Date(2024, 5, 1, 12, 0, 0)
        a.AddValue(350, t0)
        a.AddValue(10, t0.AddSeconds(60))
        ' The samples sit at 0 s and 60 s, and the 10 s window ending at 30 s holds neither.
        Assert.True(Double.IsNaN(a.GetTimeAverage(10, t0.AddSeconds(30))))
    End Sub
End Class
