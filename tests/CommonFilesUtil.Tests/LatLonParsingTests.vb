Imports CommonFilesUtil.JalneRel

Public Class LatLonParsingTests
    <Fact>
    Public Sub ReadsHemispheresOfADdmmPosition()
        Dim ne = LatLong.GPSPOSStringToLatLon("4357.5N 00725.3E", True)
        Assert.Equal(43.9583, ne.Lat, 4)
        Assert.Equal(7.42167, ne.Lon, 5)
        Dim sw = LatLong.GPSPOSStringToLatLon("4357.5S 00725.3W", True)
        Assert.Equal(-43.9583, sw.Lat, 4)
        Assert.Equal(-7.42167, sw.Lon, 5)
    End Sub

    <Fact>
    Public Sub ReadsAPositionWrittenDegMinDegMin()
        Dim ne = LatLong.GPSPOSStringToLatLon("43,57.5N,007,25.3E", True)
        Assert.Equal({43.95833, 7.42167}, {Math.Round(ne.Lat, 5), Math.Round(ne.Lon, 5)})
        Dim sw = LatLong.GPSPOSStringToLatLon("43,57.5S,007,25.3W", True)
        Assert.Equal({-43.95833, -7.42167}, {Math.Round(sw.Lat, 5), Math.Round(sw.Lon, 5)})
    End Sub
End Class
