Imports CommonFilesUtil.JalneRel

Namespace JalneRel
''' <summary>
''' LatN and LonE values are decimal degrees, north and east positive. GPS positions held as numbers
''' use the ddmm.mmm form.
''' </summary>
Public Module LatLong
    ''' <summary>The date part of the local times built from a date and an hour.</summary>
    Private Const global_time_format As String = "yyyy-MM-dd"

    'Latitudes and longities in GPS Coordinates notation are entered in degrees and minutes, not degress and decimal degrees and hence cannot be fed directly into the "Angles.DegToRad" function and similar which assume degrees and fractions of a degree.
    Public Function GPSPosToDeg(ByVal GPSPos As Double) As Double
        Dim deg As Double
        Dim sign As Integer
        Dim min As Double
        ' Zero takes the negative sign, which only turns 0 into -0.
        sign = IIf(GPSPos > 0.0, 1, -1)
        ' CLng rounds before the integer division, but with minutes below 60 the rounding cannot
        ' reach the next hundred. Example: 4330.5 is 43 degrees and 30.5 minutes, giving
        ' 43.508333.
        deg = CLng(Math.Abs(GPSPos)) \ 100
        min = Math.Abs(GPSPos) - deg * 100.0#
        GPSPosToDeg = sign * (deg + min / 60.0)
    End Function
    ''' <summary>
    ''' Inverse of GPSPosToDeg, e.g. -43.5 gives -4330.
    ''' </summary>
    Public Function DegToGPSPos(ByVal deg As Double) As Double
        Dim d As Double
        Dim sign As Integer
        Dim min As Double
        sign = IIf(deg > 0.0, 1, -1)
        d = Math.Floor(Math.Abs(deg))
        min = Math.Abs(deg) - d
        DegToGPSPos = sign * (d * 100.0 + min * 60.0)
    End Function
    ''' <summary>
    ''' Returns {degrees, minutes}. The sign is carried by the degrees only and the minutes are
    ''' never negative, e.g. -43.25 gives {-43, 15}.
    ''' </summary>
    Public Function DegToDegMin(ByVal deg As Double) As System.Double()
        Dim vResult(1) As Double
        vResult(0) = Math.Floor(Math.Abs(deg))
        vResult(1) = (Math.Abs(deg) - vResult(0)) * 60.0F
        If deg < 0.0F Then vResult(0) = -vResult(0)

        Return vResult
    End Function
    Public Function DegToGPSPosString(ByVal gps_degrees As Double, ByVal bLat As Boolean) As String
        Return DegToGPSPosString(gps_degrees, bLat, 3)
    End Function
    ''' <summary>
    ''' Example: 43.5 as a latitude with 3 decimals gives "43º30.000N". A negative decimals count
    ''' falls back to 3.
    ''' </summary>
    Public Function DegToGPSPosString(ByVal gps_degrees As Double, ByVal bLat As Boolean, ByVal decimals As Integer) As String
        If decimals < 0 Then decimals = 3

        'convert degrees to degrees, minutes representation
        Dim sign As Integer
        Dim deg, min As Double
        ' Zero takes the negative sign, so 0 is labelled S or W.
        sign = IIf(gps_degrees > 0.0, 1, -1)
        deg = Math.Floor(Math.Abs(gps_degrees))
        min = (Math.Abs(gps_degrees) - deg) * 60.0F

        ' "0#" keeps at least two minute digits, so 5.2 minutes shows as "05.200" with three
        ' decimals.
        Dim sDecimalstring As String = "0#"
        If decimals >= 1 Then
            sDecimalstring += "."
            For N = 1 To decimals
                sDecimalstring += "0"
            Next
        End If
        Dim sResult As String = deg & "º" & Math.Round(min, decimals).ToString(sDecimalstring)

        If bLat = True Then
            sResult = sResult & IIf(sign > 0, "N", "S")
        Else
            sResult = sResult & IIf(sign > 0, "E", "W")
        End If
        DegToGPSPosString = sResult
    End Function
    Public Function DegToGPSPosString(ByVal gps As PointLatLon) As String
        Return LatLong.DegToGPSPosString(gps.Lat, True) + "," + LatLong.DegToGPSPosString(gps.Lon, False)
    End Function
    Public Function DegToGPSPosString(ByVal gps As PointLatLon, ByVal decimals As Integer) As String
        Return LatLong.DegToGPSPosString(gps.Lat, True, decimals) + "," + LatLong.DegToGPSPosString(gps.Lon, False, decimals)
    End Function
    ''' <summary>
    ''' Returns 0,0 when the text cannot be read, which PointLatLon.IsEmpty treats as no position.
    ''' </summary>
    Public Function GPSPOSStringToLatLon(ByVal value_ As String, ByVal bDDMM As Boolean) As PointLatLon

        'How to treat blanks, not empty, return zero.
        Dim Value As String = value_
        Dim result As New PointLatLon
        Dim valueSplit() As String
        Try
            'first remove all the character sublefties.
            Value = Value.ToUpper()
            Value = RemoveFirstLastSpecialCharacter(Value, ",")

            'If latitude is e.g. 43.965N then this will be truncated to 43N when it comes back out.

            If Value.Count(Function(c As Char) c = ",") = 3 Then
                'Introduce a zero if it's less than 10.
                valueSplit = Split(Value, ",")
                ' Exactly three commas means degrees, minutes, degrees, minutes. A single-digit
                ' minute gets a leading zero, e.g. "5.5" becomes "05.5", so joining it to the
                ' degrees gives ddmm.
                If Split(valueSplit(1), ".")(0) Like "#" Then valueSplit(1) = "0" + valueSplit(1)
                If Split(valueSplit(3), ".")(0) Like "#" Then valueSplit(3) = "0" + valueSplit(3)
                'Reinsert a space, which becomes the comma below
                Value = valueSplit(0) & valueSplit(1) & " " & valueSplit(2).Trim & valueSplit(3)
            End If
            'And remove them
            Value = Value.Replace(",", "")

            Value = Value.Replace("N", "")
            Value = Value.Replace("S", "")
            Value = Value.Replace("E", "")
            Value = Value.Replace("W", "")

            While Value.Contains(" ")
                Value = Value.Replace(" ", ",")  'some code was already written to use these values
            End While
            'Get the 2 components of latitude with only 1 comma each
            'insert commas back in, and then remove unneeded commas at the beginning and end
            Value = RemoveFirstLastSpecialCharacter(Value, ",")

            valueSplit = Split(Value, ",")

            Dim sign As Double
            If InStr(value_.ToUpper(), "S") > 0 Then
                sign = -1.0#
            Else
                sign = 1.0#
            End If

            Dim sNumbersLat As String = RemoveIllegalCharacters(valueSplit(0), "+-.0123456789")
            result.Lat = sign * GPSPosToDeg(CType(sNumbersLat, Double))

            sNumbersLat = valueSplit(1)
            sNumbersLat = RemoveIllegalCharacters(sNumbersLat, "+-.0123456789")

            If InStr(value_.ToUpper(), "W") > 0 Then
                sign = -1.0#
            Else
                sign = 1.0#
            End If
            result.Lon = sign * GPSPosToDeg(CType(sNumbersLat, Double))
        Catch ex As Exception
            'cannot convert to GPS position
            result.Lat = 0
            result.Lon = 0
        End Try
        Return result
    End Function

    ''' <summary>
    ''' dblUTC_Offset is in hours, since it is added to an hour value. The result keeps the date of
    ''' dtDate with the computed local time.
    ''' </summary>
    Public Function GetSunriseSunsetTime(ByVal dblLatN As Double, ByVal dblLonE As Double, ByVal dtDate As Date, ByVal bSunrise As Boolean, ByVal dblUTC_Offset As Double) As Date
        Dim N As Double
        ' 90°50' is the usual zenith for sunrise and sunset, allowing for refraction and the sun's
        ' radius.
        Dim zenith As Double = 90.0 + 50.0 / 60.0
        Dim D2R = Math.PI / 180.0
        Dim R2D = 180.0F / Math.PI

        'convert the longitude to hour value and calculate an approximate time
        Dim lngHour As Double = dblLonE / 15.0F

        If bSunrise = True Then
            ' Day of year plus the fraction for roughly 06:00 or 18:00 local solar time.
            N = CDbl(dtDate.DayOfYear) + ((6.0F - lngHour) / 24.0F)
        Else
            N = CDbl(dtDate.DayOfYear) + ((18 - lngHour) / 24.0F)
        End If

        'calculate the Sun's mean anomaly
        Dim M As Double = (0.9856 * N) - 3.289

        'calculate the Sun's true longitude
        Dim L As Double = M + (1.916 * Math.Sin(M * D2R)) + (0.020 * Math.Sin(2 * M * D2R)) + 282.634
        ' One step is enough here. M lies between about -3 and 359, so L stays between about 278
        ' and 644.
        If (L > 360.0F) Then
            L = L - 360.0F
        Else
            If (L < 0.0F) Then L = L + 360.0F
        End If
        'calculate the Sun's right ascension
        Dim RA As Double = R2D * Math.Atan(0.91764 * Math.Tan(L * D2R))
        If (RA > 360.0F) Then
            RA = RA - 360.0F
        Else
            If (RA < 0.0F) Then RA = RA + 360.0F
        End If
        'right ascension value needs to be in the same quadrant as L
        Dim Lquadrant As Double = (Math.Floor(L / 90.0F)) * 90.0F
        Dim RAquadrant As Double = (Math.Floor(RA / 90.0F)) * 90.0F
        RA = RA + (Lquadrant - RAquadrant)

        'right ascension value needs to be converted into hours
        RA = RA / 15.0F

        'calculate the Sun's declination
        Dim sinDec As Double = 0.39782 * Math.Sin(L * D2R)
        ' Asin returns -90 to 90 degrees, so cosDec is never negative.
        Dim cosDec As Double = Math.Cos(Math.Asin(sinDec))

        'calculate the Sun's local hour angle
        Dim cosH As Double = (Math.Cos(zenith * D2R) - (sinDec * Math.Sin(dblLatN * D2R))) / (cosDec * Math.Cos(dblLatN * D2R))
        ' Above 1 the sun never rises that day and below -1 it never sets. Sunrise then falls at the
        ' day's end and sunset at its start (no daylight), or the other way round (daylight all day).
        If Math.Abs(cosH) > 1 Then Return CDate(dtDate.ToString(global_time_format) & "," & secondsToTime(If((cosH > 1) = bSunrise, 86399, 0)))

        'finish calculating H and convert into hours
        Dim H As Double = 0.0F
        If bSunrise = True Then
            ' Sunrise takes 360 minus the hour angle so the event falls before local noon.
            H = 360.0F - R2D * Math.Acos(cosH)
        Else
            H = R2D * Math.Acos(cosH)
        End If
        H = H / 15.0F
        'calculate local mean time of rising/setting
        Dim T As Double = H + RA - (0.06571 * N) - 6.622

        'adjust back to UTC
        Dim UTC As Double = T - lngHour
        'convert UT value to local time zone of latitude/longitude
        Dim localT As Double = UTC + dblUTC_Offset

        ' Wraps into 0 to 24 hours without moving the date, e.g. 25.5 becomes 1.5.
        While localT >= 24.0F
            localT = localT - 24.0F
        End While
        While localT < 0.0F
            localT = localT + 24.0F
        End While

        ' The time is rebuilt as text and parsed by CDate under the current culture, so
        ' global_time_format must give a date CDate can read.
        Return CDate(dtDate.ToString(global_time_format) & "," & secondsToTime(CInt(localT * 3600.0F)))

    End Function
    Private Function secondsToTime(ByVal a As Integer) As String
        Return secondsToTime(a, False)
    End Function
    ''' <summary>
    ''' Formats seconds as HH:MM:SS with hours not capped at 24, keeping the sign. For example, 3725
    ''' gives "01:02:05" and -90 gives "-00:01:30". With bFromText, leading zeros and colons are
    ''' stripped, so 90 gives "1:30".
    ''' </summary>
    Private Function secondsToTime(ByVal a As Integer, ByVal bFromText As Boolean) As String
        'Returns the text representation of the time in HH:Mm:SS format
        'from a value in seconds.

        Dim iHR As Integer
        Dim iMN As Integer
        Dim iSC As Integer
        Dim iTemp As Integer

        iTemp = Math.Abs(a)

        iHR = iTemp \ 3600
        iTemp = iTemp - (iHR * 3600)
        iMN = iTemp \ 60

        iSC = iTemp - (iMN * 60)

        secondsToTime = Format(iHR, "0#") & ":" & Format(iMN, "0#") & ":" & Format(iSC, "0#")

        If bFromText Then
            ' The return variable is a String here, so this calls the String overload, not the
            ' Integer one.
            secondsToTime = secondsToTime(secondsToTime)
        End If

        secondsToTime = IIf(a < 0, "-", "") & secondsToTime
    End Function
    ''' <summary>
    ''' Strips leading zeros and colons, e.g. "00:01:30" gives "1:30". A lone "0" or ":" gives "0",
    ''' but "00:00:00" trims down to an empty string.
    ''' </summary>
    Private Function secondsToTime(ByVal a As String) As String
        'Removes any 0s at the beginning of the string.  If it finds any
        'other text two characters from the first character of the
        'string it simply displays the original string unmodified.

        Dim sHH As String

        If IsNothing(a) Then secondsToTime = "" : Exit Function
        If a = "" Then secondsToTime = "" : Exit Function

        sHH = Mid(a, 1, 1)

        'Remove negative sign and recursively call. at end of call
        'reinsert the negative sign.
        If sHH = "-" Then
            secondsToTime = "-" & secondsToTime(Mid(a, 2))
        ElseIf sHH = "0" OrElse sHH = ":" Then
            'Make sure that there is at least a 1 character string
            'left in the time text.

            If a.Length = 1 Then
                secondsToTime = "0"
                Exit Function
            End If

            secondsToTime = secondsToTime(a.TrimStart("0").TrimStart(":"))

        Else
            secondsToTime = a
        End If
    End Function

    'Add range and bearing to GPS coordinates(in degrees) and return result in degrees.
    Public Function AddRangeBearingRadToPoint(ByVal LatN As Double, ByVal LonE As Double, ByVal RngNm As Double, ByVal BrgRad As Double) As System.Double()
        ' 6371 km mean radius divided by 1.852 km per nautical mile.
        Dim MeanEarthRadiusNm As Double = 3440.06479482 'Mean Earth radius in Nautical miles
        Dim LatRad As Double = Angles.DegToRad(LatN)
        Dim dblLogDlatNRad As Double = Math.Asin(Math.Sin(LatRad) * Math.Cos(RngNm / MeanEarthRadiusNm) + Math.Cos(LatRad) * Math.Sin(RngNm / MeanEarthRadiusNm) * Math.Cos(BrgRad))
        Dim LongRad As Double = Angles.DegToRad(LonE) + Math.Atan2(Math.Sin(BrgRad) * Math.Sin(RngNm / MeanEarthRadiusNm) * Math.Cos(LatRad), Math.Cos(RngNm / MeanEarthRadiusNm) - Math.Sin(LatRad) * Math.Sin(dblLogDlatNRad))

        'now return Long and Lat in decimal degrees.
        Dim vResult(1) As Double
        vResult(0) = Angles.RadToDeg180(dblLogDlatNRad)
        vResult(1) = Angles.RadToDeg180(LongRad)

        Return vResult
    End Function
    Public Function AddRangeBearingRadToPoint(ByVal pos As PointLatLon, ByVal RngNm As Double, ByVal BrgRad As Double) As PointLatLon
        Dim LatLon() As Double
        LatLon = AddRangeBearingRadToPoint(pos.Lat, pos.Lon, RngNm, BrgRad)
        Return New PointLatLon(LatLon(0), LatLon(1))
    End Function

    Public Function RangeBearingRadBetweenPoints(ByVal FromPoint As PointLatLon, ByVal ToPoint As PointLatLon) As System.Double()
        Return RangeBearingRadBetweenPoints(FromPoint.Lat, FromPoint.Lon, ToPoint.Lat, ToPoint.Lon)
    End Function
    'Returns range in nautical miles and bearing in radians (0 to 2 Pi) between two GPS coordinates (in degrees).
    Public Function RangeBearingRadBetweenPoints(ByVal FromPointLatN As Double, ByVal FromPointLonE As Double, ByVal ToPointLatN As Double, ByVal ToPointLonE As Double) As System.Double()
        Dim vResult(1) As Double
        Dim MeanEarthRadiusNm As Double = 3440.06479482 'Mean Earth radius in Nautical miles

        'crossing the date line: bring both longitudes into the same range
        If Math.Abs(FromPointLonE) >= 90.0 And Math.Abs(ToPointLonE) >= 90.0 And ToPointLonE * FromPointLonE < 0.0 Then
            If FromPointLonE < 0.0 Then
                FromPointLonE += 360.0
            Else
                ToPointLonE += 360.0
            End If
        End If

        Dim dLatRad As Double = Angles.DegToRad(ToPointLatN - FromPointLatN)
        Dim dLonRad As Double = Angles.DegToRad(ToPointLonE - FromPointLonE)
        Dim FromLatRad As Double = Angles.DegToRad(FromPointLatN)
        Dim ToLatRad As Double = Angles.DegToRad(ToPointLatN)

        Dim haversine As Double = Math.Sin(dLatRad / 2) * Math.Sin(dLatRad / 2) + Math.Sin(dLonRad / 2) * Math.Sin(dLonRad / 2) * Math.Cos(FromLatRad) * Math.Cos(ToLatRad)
        Dim centralAngle As Double = 2 * Math.Atan2(Math.Sqrt(haversine), Math.Sqrt(1 - haversine))
        vResult(0) = MeanEarthRadiusNm * centralAngle

        Dim y As Object = Math.Sin(dLonRad) * Math.Cos(ToLatRad)
        Dim x As Object = Math.Cos(FromLatRad) * Math.Sin(ToLatRad) - Math.Sin(FromLatRad) * Math.Cos(ToLatRad) * Math.Cos(dLonRad)
        ' Identical points give Atan2(0, 0) = 0, so the bearing is north and the range is 0.
        vResult(1) = Math.Atan2(y, x)
        ' Atan2 gives -pi to pi, and this maps it to 0 up to but not including 2 pi. Example:
        ' -pi/2 (west) becomes 3pi/2.
        While vResult(1) < 0.0
            vResult(1) += 2 * Math.PI
        End While
        While vResult(1) >= 2 * Math.PI
            vResult(1) -= 2 * Math.PI
        End While

        Return vResult
    End Function

    Public Function RangeBetweenPoints(ByVal FromPointLatN As Double, ByVal FromPointLonE As Double, ByVal ToPointLatN As Double, ByVal ToPointLonE As Double) As Double
        Return RangeBearingRadBetweenPoints(FromPointLatN, FromPointLonE, ToPointLatN, ToPointLonE)(0)
    End Function
    Public Function RangeBetweenPoints(ByVal FromPoint As PointLatLon, ByVal ToPoint As PointLatLon) As Double
        Return RangeBearingRadBetweenPoints(FromPoint, ToPoint)(0)
    End Function
    Public Function BearingRadBetweenPoints(ByVal FromPointLatN As Double, ByVal FromPointLonE As Double, ByVal ToPointLatN As Double, ByVal ToPointLonE As Double) As Double
        Return RangeBearingRadBetweenPoints(FromPointLatN, FromPointLonE, ToPointLatN, ToPointLonE)(1)
    End Function
    Public Function BearingRadBetweenPoints(ByVal FromPoint As PointLatLon, ByVal ToPoint As PointLatLon) As Double
        Return RangeBearingRadBetweenPoints(FromPoint, ToPoint)(1)
    End Function

    ''' <summary>
    ''' Speed toward the mark: boat speed times the cosine of the angle between heading, in degrees,
    ''' and bearing to the mark. Example: 6 kn at 60° off the mark gives 3 kn, and sailing away
    ''' gives a negative value.
    ''' </summary>
    Public Function ComputeVMC(ByVal LatN As Double, ByVal LonE As Double, ByVal bsp As Double, ByVal hdg As Double, ByVal MarkLatN As Double, ByVal MarkLonE As Double) As Double
        Try
            Dim brg_N2Mark As Double 'This is also equal to Bearing of last Sailing Instruction NOT !!! just to next waypoint.
            brg_N2Mark = Angles.Angle360(Angles.RadToDeg(BearingRadBetweenPoints(LatN, LonE, MarkLatN, MarkLonE)))

            Dim deltaHDG As Double 'Difference between Heading now and brg_LastSI2N
            ' Cosine is even, so the sign of this difference does not change the result.
            deltaHDG = Angles.DegToRad(Angles.Angle360Diff(brg_N2Mark, hdg))

            Dim vmc As Double 'Component of Velocity to Mark.  .STW being 1 NM, .ComputeVelMGb_W being .STW + Set/Drift, in KN
            vmc = bsp * Math.Cos(deltaHDG)
            Return vmc
        Catch
            ' Any exception returns 0, the same value as sailing square to the mark.
            Return 0
        End Try
    End Function

    Structure PointLatLon
        Sub New(ByVal lat_ As Double, ByVal lon_ As Double)
            Lat = lat_
            Lon = lon_
        End Sub
        Public Lat As Double
        Public Lon As Double
        'Comparitor
        Property IsEmpty() As Boolean
            Get
                ' A real position at 0°N 0°E also reads as empty.
                Return Lat = 0 And Lon = 0
            End Get
            Set(value As Boolean)
                ' Setting False leaves the position unchanged.
                If value = True Then
                    Lat = 0.0
                    Lon = 0.0
                End If
            End Set
        End Property
    End Structure
End Module
End Namespace
