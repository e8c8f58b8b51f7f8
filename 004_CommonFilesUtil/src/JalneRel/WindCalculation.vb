Namespace JalneRel
''' <summary>
''' Wind triangle conversions between true and apparent wind, contour tracing on polar tables, and
''' recalibration of recorded wind. Every conversion below treats a boat speed that is negative or
''' under 0.1 as no motion and returns its input unchanged.
''' </summary>
Public Module WindCalculation

    ' all speeds and angles in degrees

    'GetAWSContourLine
    'given 
    '   AWSvalue (in kn)
    ' the corresponding angles TWA (in degrees, typically 0 to 180)
    ' the range of wind speeds for eventual results [dblTWSMin, dblTWSMax]
    ' and tolerances for TWS and TWA
    ' returns:
    '   the set of acceptale combinations of (TWA, TWS)  (typ. the TWS can be low & high for the same TWA)

    Public Function GetAWSContourLine(ByVal cAWSPolar As clPolar,
                                      ByVal AWSvalue As Double,
                                      dblTWA() As Double, ByVal dblTWSMin As Double, ByVal dblTWSMax As Double,
                                      ByVal TWS_tolerance As Double,
                                      ByVal TWA_tolerance As Double) As PointF()
        ' Carries each solved TWS into the next angle so that the next search is bracketed around
        ' it. The rounded value is what gets carried.
        Dim lastTWS As Double
        Dim retVal() As PointF = Nothing
        Try
            Dim i As Integer
            Dim iters As Integer

            Dim TWA As Double
            Dim x1, TWS, x2 As Double

            Dim y1, AWS, y2 As Double

            ' A Nothing or empty dblTWA ends in the Catch, and the function returns Nothing.
            For i = 0 To UBound(dblTWA)
                TWA = dblTWA(i)
                If i = 0 Then
                    ' Only the first angle can take this shortcut: TWS is set to AWSvalue without
                    ' consulting the polar.
                    If TWA = 0 Then
                        'always head to wind...
                        TWS = AWSvalue
                        GoTo POINT_OK
                    Else
                        'start at min wind 
                        x1 = dblTWSMin
                        x2 = dblTWSMax
                    End If
                Else
                    ' A ±10 bracket around the previous point, e.g. 12.35 gives [2.35, 22.35]. The
                    ' root must move less than 10 between neighbouring angles, or it falls outside
                    ' the search.
                    x1 = lastTWS - 10
                    x2 = lastTWS + 10
                End If

                ' Bisection on f(TWS) = polar AWS minus target. The half kept is the one where f
                ' changes sign against the x1 end. If f never changes sign in the bracket, the
                ' result converges on x2.
                TWS = (x1 + x2) / 2
                y1 = cAWSPolar.Eval(x1, TWA) - AWSvalue
                y2 = cAWSPolar.Eval(x2, TWA) - AWSvalue

                AWS = cAWSPolar.Eval(TWS, TWA) - AWSvalue
                iters = 0
                'dichotomy loop
                Do While x2 - x1 > TWS_tolerance
                    If y1 * AWS <= 0 Then
                        x2 = TWS
                        y2 = AWS
                    Else
                        x1 = TWS
                        y1 = AWS
                    End If
                    TWS = (x1 + x2) / 2
                    AWS = cAWSPolar.Eval(TWS, TWA) - AWSvalue

                    iters += 1
                    ' This limit is reached only when the gap stops shrinking, e.g. with a
                    ' tolerance of 0 or below, since adjacent doubles never get closer. The
                    ' exception ends in the Catch, and the whole line becomes Nothing.
                    If iters >= 10000 Then Throw New Exception(L.t.ex(L.e.ErrCalcAWSolver))
                Loop

POINT_OK:
                ' Rounding to 0.1° and 0.01 happens before the value is stored and reused as
                ' lastTWS.
                TWA = MathRound(TWA, 1)
                TWS = MathRound(TWS, 2)
                If IsNothing(retVal) Then
                    ReDim retVal(0)
                Else
                    ' Grows by one per point. Each ReDim Preserve copies the array, so building n
                    ' points costs O(n²) element copies.
                    ReDim Preserve retVal(retVal.Length)
                End If
                retVal(UBound(retVal)) = New PointF(TWA, TWS)
                lastTWS = TWS
            Next i
            'remove out of range points
            If retVal.Length <= 2 Then
                'nothing to do: retVal is ok
            Else
                'remove points outside the tolerance, either before dblTWSmax or after

                'tmp array
                Dim s, e As Integer
                s = 0
                e = UBound(retVal)
                ' A leading point is dropped only if it and its successor are both above the
                ' limit, so the last outside point before the curve enters the range is kept as
                ' its end. With dblTWSMax 35 and tolerance 0, Y = 40, 38, 30, 20 keeps 38, 30, 20.
                Do While s < UBound(retVal) AndAlso retVal(s).Y > dblTWSMax + TWS_tolerance And retVal(s + 1).Y > dblTWSMax + TWS_tolerance
                    s += 1
                    'point removed
                Loop
                ' Same rule from the tail: a trailing point survives if its predecessor is inside
                ' the range.
                Do While e > 0 AndAlso retVal(e).Y > dblTWSMax + TWS_tolerance And retVal(e - 1).Y > dblTWSMax + TWS_tolerance
                    e -= 1
                    'point removed
                Loop

                ' Fewer than two points left means no line, so Nothing is returned.
                If s >= e Then
                    'all points removed
                    Return Nothing
                Else
                    'remove the points
                    Dim tmp(e - s) As PointF
                    For i = s To e
                        tmp(i - s) = retVal(i)
                    Next i

                    'everything seems ok: copy tmp
                    retVal = tmp
                End If

                'now same thing for dblTWSmin
                s = 0
                e = UBound(retVal)
                Do While s < UBound(retVal) AndAlso retVal(s).Y < dblTWSMin - TWS_tolerance And retVal(s + 1).Y < dblTWSMin - TWS_tolerance
                    s += 1
                    'point removed
                Loop
                Do While e > 0 AndAlso retVal(e).Y < dblTWSMin - TWS_tolerance And retVal(e - 1).Y < dblTWSMin - TWS_tolerance
                    e -= 1
                    'point removed
                Loop

                ' When exactly one point remains, retVal becomes Nothing and that is what is
                ' returned below.
                If s = e Then
                    'all points removed
                    retVal = Nothing
                Else
                    'remove the points
                    Dim tmp(e - s) As PointF
                    For i = s To e
                        tmp(i - s) = retVal(i)
                    Next i

                    'everything seems ok: copy tmp
                    retVal = tmp
                End If
            End If

            Return retVal
        Catch ex As Exception
            ' Any failure, including the iteration limit, yields Nothing rather than an exception.
            Return Nothing
        End Try

    End Function ' GetAWSContourLine


    'GetAWAContourLine
    'given 
    '   AWAvalue (typ. from -180 or 0 to +180)
    ' the corresponding wind speeds in dblTWS (in kn)
    ' the range of wind angles for eventual results [dblTWAMin, dblTWAMax]
    ' and tolerance for angles
    ' returns:
    '   the set of acceptale combinations of (TWA, TWS)  (typ. the TWS can be low & high for the same TWA)
    Public Function GetAWAContourLine(ByVal cAWAPolar As clPolar,
                                      ByVal AWAvalue As Double, _
                                      dblTWS() As Double, ByVal dblTWAMin As Double, ByVal dblTWAMax As Double, _
                                      ByVal tolerance As Double) As PointF()
        Dim i As Integer
        Dim iters As Integer

        Dim TWS As Double
        Dim x1, TWA, x2 As Double '(just inversion to stick to the usual name "x")

        Dim y1, AWA, y2 As Double

        Dim retVal() As PointF = Nothing
        Try
            For i = 0 To UBound(dblTWS)
                TWS = dblTWS(i)
                ' Unlike the AWS variant, every speed restarts with the full [dblTWAMin,
                ' dblTWAMax] bracket. Points therefore do not depend on each other, and no range
                ' trimming follows.
                x1 = dblTWAMin
                x2 = dblTWAMax

                TWA = (x1 + x2) / 2
                y1 = cAWAPolar.Eval(TWS, x1) - AWAvalue
                y2 = cAWAPolar.Eval(TWS, x2) - AWAvalue

                AWA = cAWAPolar.Eval(TWS, TWA) - AWAvalue
                iters = 0
                'dichotomy loop
                Do While x2 - x1 > tolerance
                    ' Same bisection rule: keep the half where the difference changes sign against
                    ' the x1 end. With no sign change, the result converges on dblTWAMax.
                    If y1 * AWA <= 0 Then
                        x2 = TWA
                        y2 = AWA
                    Else
                        x1 = TWA
                        y1 = AWA
                    End If
                    TWA = (x1 + x2) / 2
                    AWA = cAWAPolar.Eval(TWS, TWA) - AWAvalue

                    iters += 1
                    ' Reached only if the angle gap cannot fall to the tolerance. The Catch then
                    ' returns Nothing for the whole line.
                    If iters >= 10000 Then Throw New Exception(L.t.ex(L.e.ErrCalcAWSolver))
                Loop

                If IsNothing(retVal) Then
                    ReDim retVal(0)
                Else
                    ReDim Preserve retVal(retVal.Length)
                End If
                ' Stored as (TWA, TWS): X is the angle rounded to 0.1, Y is the speed rounded to
                ' 0.01.
                retVal(UBound(retVal)) = New PointF(MathRound(TWA, 1), MathRound(TWS, 2))
            Next i

            Return retVal
        Catch ex As Exception
            Return Nothing
        End Try
    End Function ' GetAWAContourLine

    'GetAWSContourLineFromTWSPolar
    'given
    ' a TWS polar
    ' an AWS value
    ' the corresponding angles TWA (typ. in degrees, from 0 to 180)
    ' the range of wind speeds for eventual results [dblTWSMin, dblTWSMax]
    ' and tolerances for TWS and TWA
    ' returns the corresponding set of acceptable combinations of (TWA, TWS)
    'this is not directly equivalent to GetAWSContourLine() which has to be done from the AWSPolar
    Public Function GetAWSContourLineFromTWSPolar(ByVal cTWSPolar As clPolar, ByVal AWSvalue As Double, dblTWA() As Double, ByVal dblTWSMin As Double, ByVal dblTWSMax As Double, ByVal TWS_tolerance As Double, ByVal TWA_tolerance As Double) As PointF()
        Dim i As Integer
        ' No Try here: a Nothing dblTWA throws to the caller instead of returning Nothing.
        Dim retVal(UBound(dblTWA)) As PointF
        For i = 0 To UBound(dblTWA)
            retVal(i).X = dblTWA(i)
            ' One direct polar read per angle. No solver runs, so there is no iteration limit and
            ' values are not rounded.
            retVal(i).Y = cTWSPolar.Eval(dblTWA(i), AWSvalue)
        Next i
        'extracts only the acceptable portion of the array
        Dim start, [end] As Integer
        start = 0 : [end] = UBound(retVal)
        ' Trimming keeps one outside point at each end, as in GetAWSContourLine. The front scan
        ' stops one index earlier, at UBound - 1.
        Do While (start < UBound(retVal) - 1 AndAlso retVal(start).Y > dblTWSMax + TWS_tolerance) And retVal(start + 1).Y > dblTWSMax + TWS_tolerance
            'point removed:
            start += 1
        Loop
        Do While [end] > 0 AndAlso (retVal([end]).Y > dblTWSMax + TWS_tolerance And retVal([end] - 1).Y > dblTWSMax + TWS_tolerance)
            'point removed:
            [end] -= 1
        Loop
        ' Fewer than two remaining points returns Nothing.
        If start >= [end] Then
            'nothing to do: retVal is empty
            Return Nothing
        Else
            'copy only the acceptable portion of retVal
            Dim tmp([end] - start) As PointF
            For i = start To [end]
                tmp(i - start) = retVal(i)
            Next i
            retVal = tmp

            'now same thing for dblTWSMin
            start = 0
            [end] = UBound(retVal)
            ' The second pass works on the already trimmed array against the lower bound.
            Do While start < UBound(retVal) - 1 AndAlso (retVal(start).Y < dblTWSMin - TWS_tolerance And retVal(start + 1).Y < dblTWSMin - TWS_tolerance)
                'point removed:
                start += 1
            Loop
            Do While [end] > 0 AndAlso (retVal([end]).Y < dblTWSMin - TWS_tolerance And retVal([end] - 1).Y < dblTWSMin - TWS_tolerance)
                'point removed:
                [end] -= 1
            Loop
            If start >= [end] Then
                'nothing to do: retVal is empty
                Return Nothing
            Else
                'copy only the acceptable portion of retVal
                Dim tmp2([end] - start) As PointF
                For i = start To [end]
                    tmp2(i - start) = retVal(i)
                Next i
                retVal = tmp2
                Return retVal
            End If
        End If
    End Function

    'GetAWAContourLineFromTWAPolar
    'given
    ' a TWA polar
    ' an AWA value
    ' the corresponding wind speeds in dblTWS 
    ' the range of wind angles for eventual results [dblTWAMin, dblTWAMax]
    ' and tolerances for TWS and TWA
    ' returns the corresponding set of acceptable combinations of (TWA, TWS)
    Public Function GetAWAContourLineFromTWAPolar(cTWAPolar As clPolar, ByVal AWAvalue As Double, dblTWS() As Double, dblTWAMin As Double, dblTWAMax As Double, ByVal TWS_tolerance As Double, ByVal TWA_tolerance As Double) As PointF()
        Dim i As Integer
        Dim retVal(UBound(dblTWS)) As PointF
        For i = 0 To UBound(dblTWS)
            ' X is the TWA read from the polar for this speed and the target AWA; Y is the speed
            ' itself.
            retVal(i).X = cTWAPolar.Eval(dblTWS(i), AWAvalue)
            retVal(i).Y = dblTWS(i)
        Next i
        'extracts only the acceptable portion of the array
        Dim start, [end] As Integer
        start = 0 : [end] = UBound(retVal)
        ' Trimming here tests X, the angle, against [dblTWAMin, dblTWAMax] widened by
        ' TWA_tolerance. One outside point is kept at each end.
        Do While start < UBound(retVal) - 1 AndAlso retVal(start).X > dblTWAMax + TWA_tolerance And retVal(start + 1).X > dblTWAMax + TWA_tolerance
            'point removed:
            start += 1
        Loop
        Do While [end] > 0 AndAlso (retVal([end]).X > dblTWAMax + TWA_tolerance And retVal([end] - 1).X > dblTWAMax + TWA_tolerance)
            'point removed:
            [end] -= 1
        Loop
        ' Returns Nothing when fewer than two points remain. There is no Try, so a Nothing dblTWS
        ' throws.
        If start >= [end] Then
            'nothing to do: retVal is empty
            Return Nothing
        Else
            'copy only the acceptable portion of retVal
            Dim tmp([end] - start) As PointF
            For i = start To [end]
                tmp(i - start) = retVal(i)
            Next i
            retVal = tmp

            'now same thing for dblTWAMin
            start = 0
            [end] = UBound(retVal)
            Do While start < UBound(retVal) - 1 AndAlso (retVal(start).X < dblTWAMin - TWA_tolerance And retVal(start + 1).X < dblTWAMin - TWA_tolerance)
                'point removed:
                start += 1
            Loop
            Do While [end] > 0 AndAlso (retVal([end]).X < dblTWAMin - TWA_tolerance And retVal([end] - 1).X < dblTWAMin - TWA_tolerance)
                'point removed:
                [end] -= 1
            Loop
            If start >= [end] Then
                'nothing to do: retVal is empty
                Return Nothing
            Else
                'copy only the acceptable portion of retVal
                Dim tmp2([end] - start) As PointF
                For i = start To [end]
                    tmp2(i - start) = retVal(i)
                Next i
                retVal = tmp2
                Return retVal
            End If
        End If
    End Function ' GetAWAContourLineFromTWAPolar


    ''' <summary>
    ''' Instant apparent wind angle (azimuth, °)
    ''' </summary>
    ''' <param name="TWA">True wind angle (°)</param>
    ''' <param name="TWS">True wind speed</param>
    ''' <param name="BSP">BSP speed (>= 0)</param>
    ''' <returns>Apparent wind angle</returns>
    Public Function GetAWA(ByVal TWA As Double, ByVal TWS As Double, ByVal BSP As Double) As Double
        Dim t As Double = Math.PI * TWA / 180
        ' Below 0.1 the boat is treated as stationary, and apparent wind equals true wind.
        If BSP < 0 Or Math.Abs(BSP) < 0.1 Then Return TWA  ''( those tests should not break the calling code, make a difference with the AWS test
        ' Apparent wind is true wind plus boat speed along the heading. TWA 90, TWS 10, BSP 10
        ' gives x = 10, y = 10, so AWA is 45.
        Dim x As Double = TWS * Math.Sin(t)
        Dim y As Double = TWS * Math.Cos(t) + BSP
        Dim norm As Double = Math.Sqrt(x * x + y * y)
        Dim ang As Double
        If norm = 0 Then 'calm
            ang = 0
        Else
            ' Atan covers only -90..90. When y = 0 and x ≠ 0, x/y is ±Infinity and Atan returns
            ' ±90°, both ending at 90.
            ang = Math.Atan(x / y)
        End If
        Dim a As Double = ang * 180 / Math.PI
        ' Shifting negative results up by 180 maps wind from aft into 90..180. The output is
        ' always in [0, 180) and carries no sign, which is why RecalibrateWind strips and restores
        ' the sign around these calls.
        If ang < 0 Then a += 180
        'resets to zero if it can only be the machine's precision that causes tiny negative values
        If Math.Abs(a) < 0.001 Then a = 0
        Return a
    End Function

    ''' <summary>
    ''' Instant apparent wind speed
    ''' </summary>
    ''' <param name="TWA">True wind angle (°)</param>
    ''' <param name="TWS">True wind speed</param>
    ''' <param name="BSP">BSP (> = 0)</param>
    ''' <returns>Apparent wind speed</returns>
    Public Function GetAWS(ByVal TWA As Double, ByVal TWS As Double, ByVal BSP As Double) As Double
        Dim t As Double = Math.PI * TWA / 180
        If BSP < 0 Or Math.Abs(BSP) < 0.1 Then Return TWS
        ' TWA 0, TWS 10, BSP 5 gives x = 0, y = 15, so AWS is 15. TWA 90 with TWS and BSP both 10
        ' gives about 14.14.
        Dim x As Double = TWS * Math.Sin(t)
        Dim y As Double = TWS * Math.Cos(t) + BSP
        Return System.Math.Sqrt(x * x + y * y)
    End Function

    ''' <summary>
    ''' Computes the True wind angle from the Apparent Wind Angle, Apparent wind speed and boat speed
    ''' </summary>
    ''' <param name="AWA">Apparent wind angle (°)</param>
    ''' <param name="AWS">Apparent windspeed</param>
    ''' <param name="BSP">Boat speed</param>
    ''' <returns>True wind angle (°)</returns>
    Public Function GetTWA(ByVal AWA As Double, ByVal AWS As Double, ByVal BSP As Double) As Double
        Dim t As Double = Math.PI * AWA / 180
        If BSP < 0 Or Math.Abs(BSP) < 0.1 Then Return AWA  ''( those tests should not break the calling code, make a difference with the AWS test
        Dim x As Double = AWS * Math.Sin(t)
        ' The inverse of GetAWA, so boat speed is subtracted. AWA 45, AWS 14.14, BSP 10 gives x ≈
        ' 10, y ≈ 0, so TWA comes back near 90.
        Dim y As Double = AWS * Math.Cos(t) - BSP
        Dim norm As Double = Math.Sqrt(x * x + y * y)
        Dim ang As Double
        If norm = 0 Then 'calm
            ang = 0
        Else
            ang = Math.Atan(x / y)
        End If
        Dim a As Double = ang * 180 / Math.PI
        ' Same [0, 180) range as GetAWA; the sign of AWA is lost.
        If ang < 0 Then a += 180
        'resets to zero if it can only be the machine's precision that causes tiny negative values
        If Math.Abs(a) < 0.001 Then a = 0
        Return a
    End Function

    ''' <summary>
    ''' Computes the True wind speed from the Apparent Wind Angle, Apparent wind speed and boat speed
    ''' </summary>
    ''' <param name="AWA">Apparent wind angle (°)</param>
    ''' <param name="AWS">Apparent windspeed</param>
    ''' <param name="BSP">Boat speed</param>
    ''' <returns>True wind speed</returns>
    ''' <remarks></remarks>
    Public Function GetTWS(ByVal AWA As Double, ByVal AWS As Double, ByVal BSP As Double) As Double
        Dim t As Double = Math.PI * AWA / 180
        If BSP < 0 Or Math.Abs(BSP) < 0.1 Then Return AWS
        Dim x As Double = AWS * Math.Sin(t)
        ' AWA 45, AWS 14.14, BSP 10 gives about 10, undoing the GetAWS example.
        Dim y As Double = AWS * Math.Cos(t) - BSP
        Return System.Math.Sqrt(x * x + y * y)
    End Function

    ''' <summary>
    ''' Returns the approximate true wind direction (whether direct or indirect
    ''' from the heading and true wind angle (not absolute)
    ''' </summary>
    ''' <param name="HDG">HDG</param>
    ''' <param name="TWA">True wind angle</param>
    ''' <returns>True wind direction (angle 0 –360)</returns>
    ''' <remarks></remarks>
    Public Function GetTWD(ByVal HDG As Double, ByVal TWA As Double)
        ' A signed TWA turns either way: HDG 350 with TWA 30 gives 20, and HDG 10 with TWA -30
        ' gives 340.
        Return Angle360(HDG + TWA)
    End Function

    ''' <summary>
    ''' Uses an original wind recording to recalibrate the same wind plus a constant delta TWA / TWS
    ''' </summary>
    ''' <param name="oldBSP"></param>
    ''' <param name="oldTWA"></param>
    ''' <param name="oldTWS"></param>
    ''' <param name="oldOrig_TWA"></param>
    ''' <param name="oldOrig_TWS"></param>
    ''' <param name="HDG"></param>
    ''' <param name="newBSP"></param>
    ''' <param name="newTWA"></param>
    ''' <param name="newTWS"></param>
    ''' <param name="newAWA"></param>
    ''' <param name="newAWS"></param>
    ''' <param name="newTWD"></param>
    ''' <remarks></remarks>
    Public Sub RecalibrateWind(ByVal oldBSP As Double, ByVal oldTWA As Double, ByVal oldTWS As Double,
                               ByVal oldOrig_TWA As Double, ByVal oldOrig_TWS As Double,
                               ByVal HDG As Double, ByVal newBSP As Double,
                               ByRef newTWA As Double, ByRef newTWS As Double,
                               ByRef newAWA As Double, ByRef newAWS As Double, ByRef newTWD As Double)

        'DO NOT MODIFY THIS METHOD. IT SHOULD STAY COMPATIBLE WITH SONGS THAT HAVE ALREADY USED IT!!
        'USE REWIND METHOD INSTEAD

        Dim old_deltaTWA As Double = Angle180Diff(oldOrig_TWA, oldTWA)
        ' The offsets between the stored and the original wind are measured first and added back
        ' after the recomputation. This keeps the gap the old values had from the original
        ' recording.
        Dim old_deltaTWS As Double = oldTWS - oldOrig_TWS
        Dim sign_old_TWA As Double = Math.Sign(oldTWA)
        ' GetAWA and GetTWA return unsigned angles, so the work is done on magnitudes and the sign
        ' of oldTWA is restored at the end.
        oldOrig_TWA = Math.Abs(oldOrig_TWA)
        oldTWA = Math.Abs(oldTWA)
        ' The original true wind is turned into apparent wind with the old boat speed, then back
        ' into true wind with the new one.
        Dim orig_AWA As Double = GetAWA(oldOrig_TWA, oldOrig_TWS, oldBSP)
        Dim orig_AWS As Double = GetAWS(oldOrig_TWA, oldOrig_TWS, oldBSP)
        newTWA = Math.Sign(oldTWA) * Angle180(GetTWA(orig_AWA, orig_AWS, newBSP))
        newTWS = GetTWS(orig_AWA, orig_AWS, newBSP) + old_deltaTWS
        ' AWA and AWS come from the new TWS with old_deltaTWS already included, but before
        ' old_deltaTWA is added.
        newAWA = Angle180(GetAWA(newTWA, newTWS, newBSP))
        newAWS = GetAWS(newTWA, newTWS, newBSP)
        ' TWD is also taken before old_deltaTWA is added. Moving that addition earlier would
        ' change newAWA, newAWS and newTWD for already processed data.
        newTWD = GetTWD(HDG, sign_old_TWA * newTWA)

        ' Rounded to 0.1 only at the very end; intermediate values keep full precision.
        newTWA = MathRound(sign_old_TWA * newTWA + old_deltaTWA, 1)
        newTWS = MathRound(newTWS, 1)
        newAWA = sign_old_TWA * MathRound(newAWA, 1)
        newAWS = MathRound(newAWS, 1)
        newTWD = MathRound(newTWD, 1)
    End Sub
End Module
End Namespace
