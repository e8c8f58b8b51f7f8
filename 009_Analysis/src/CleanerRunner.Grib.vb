''' <summary>Wind from a GRIB file (001 GribCsWrap) for CleanerRunner.</summary>
Partial Public Class CleanerRunner
    Private grib As GribCsWrap.GribFile

    Private Sub LoadGrib()
        grib = New GribCsWrap.GribFile
        Dim err As String = ""
        If Not grib.LoadGrib(Wind.GribFile, err) Then Throw New IO.InvalidDataException("The GRIB file can't be read: " & Wind.GribFile & " " & err)
    End Sub

    ''' <summary>GRIB wind at the log time shifted by GribTimeShift, corrected; Nothing outside the
    ''' grid when GribNullOutOfBounds.</summary>
    Private Function GribWindAt(ByVal t As Date, ByVal lat As Double, ByVal lon As Double) As Double()
        If t = Date.MinValue OrElse Double.IsNaN(lat) OrElse Double.IsNaN(lon) Then Return Nothing
        Dim tu As Date = t.AddSeconds(Wind.GribTimeShift)
        If Wind.GribNullOutOfBounds AndAlso (Not grib.IsInTimeRange(tu) OrElse Not grib.IsInLatLonRange(lat, lon)) Then Return Nothing
        Dim w() As Double = grib.GetWind(tu, lat, lon)
        If w Is Nothing Then Return Nothing
        Return New Double() {w(0) * (1 + Wind.GribTwsCorrection), (w(1) + Wind.GribTwdCorrection + 360) Mod 360}
    End Function

    ''' <summary>The GRIB file's time span and area, or why it can't be read.</summary>
    Public Shared Function GribInfo(ByVal file As String) As String
        Dim g As New GribCsWrap.GribFile
        Dim err As String = ""
        If Not g.LoadGrib(file, err) Then Return "The GRIB file can't be read: " & err
        Return "UTC " & g.BegintTimeUtc.ToString(ValueFormats.TimestampFormat) & " to " & g.EndTimeUtc.ToString(ValueFormats.TimestampFormat) & Environment.NewLine &
               "Lat " & g.LatitudeSouth & " to " & g.LatitudeNorth & ", Lon " & g.LongitudeWest & " to " & g.LongitudeEast
    End Function
End Class
