Imports CommonFilesUtil.JalneRel

Public Class LatLonParsingTests
    <Fact>
    Public Sub ReadsHemispheresOfADdmmPosition()
        ' 4357.5 is 43° plus 57.5/60 = 43.9583; S and W make the values negative.
        Dim ne = LatLong.GPSPOSStringToLatLon("4357.5N 00725.3E", True)
        Assert.Equal(43.9583, ne.Lat, 4)
        Assert.Equal(7.42167, ne.Lon, 5)
        Dim sw = LatLong.GPSPOSStringToLatLon("4357.5S 00725.3W", True)
        Assert.Equal(-43.9583, sw.Lat, 4)
        Assert.Equal(-7.42167, sw.Lon, 5)
    End Sub

    ''' <summary>
    ''' Degrees and minutes may be split by commas, with or without a space, or packed as ddmm.m
    ''' with or without a decimal part; text with one coordinate, or none, gives 0, 0.
    ''' </summary>
    <Theory>
    <InlineData("43,57.5N,007,25.3E", 43.95833, 7.42167)>
    <InlineData("43,57.5S,007,25.3W", -43.95833, -7.42167)>
    <InlineData("43,57.5N, 007,25.3E", 43.95833, 7.42167)>
    <InlineData("4357.5,N,00725.3,E", 43.95833, 7.42167)>
    <InlineData("4357,N,00725,E", 43.95, 7.41667)>
    <InlineData("4357.5N, 00725.3E", 43.95833, 7.42167)>
    <InlineData("4357.5N", 0, 0)>
    <InlineData("garbage", 0, 0)>
    <InlineData("", 0, 0)>
    Public Sub ReadsAPositionWrittenDegMinDegMin(text As String, lat As Double, lon As Double)
        Dim pt = LatLong.GPSPOSStringToLatLon(text, True)
        ' Rounding to five places lets the expected values stand as written in InlineData.
        Assert.Equal({lat, lon}, {Math.Round(pt.Lat, 5), Math.Round(pt.Lon, 5)})
    End Sub

    ' At 78 N the sun never sets at midsummer and never rises at midwinter: the day then runs
    ' from 00:00:00 to 23:59:59, or sunset comes at its start and sunrise at its end.
    <Theory>
    <InlineData(6, 0, 86399)>
    <InlineData(12, 86399, 0)>
    Public Sub PolarDayAndNightGiveTheWholeDayOrNone(month As Integer, riseSeconds As Integer, setSeconds As Integer)
        ' 86399 seconds after midnight is 23:59:59, the last second of the 21st.
        Dim d As New Date(2024, month, 21)
        Assert.Equal(d.AddSeconds(riseSeconds), LatLong.GetSunriseSunsetTime(78, 15, d, True, 1))
        Assert.Equal(d.AddSeconds(setSeconds), LatLong.GetSunriseSunsetTime(78, 15, d, False, 1))
    End Sub
End Class
