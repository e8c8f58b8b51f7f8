' Folds angles into fixed ranges, converts between degrees and radians, and averages or subtracts
' two angles while respecting the wraparound at a full turn. Angle360 and Angle180 are the range
' helpers that the conversion, average and difference functions call to fold their results back.
' Each loop pass shifts a value by one whole turn, so very large inputs take many passes.
Namespace JalneRel
Public Module Angles
    ''' <summary>
    ''' Returns a value between 0 inculded and 2Pi excluded
    ''' </summary>
    ''' <param name="val"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Mod2Pi(ByVal val As Double) As Double
        ' Whole turns are removed until the value lies in [0, 2π); for example, 7 rad becomes 7 -
        ' 6.283 = 0.717.
        While val >= 2 * Math.PI
            val -= 2 * Math.PI
        End While
        While val < 0
            val += 2 * Math.PI
        End While
        Return val
    End Function

    ''' <summary>
    ''' conversion angle degrees -> rad
    ''' </summary>
    ''' <param name="deg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DegToRad(deg As Double) As Double
        Return deg * Math.PI / 180
    End Function

    ''' <summary>
    ''' conversion angle rad-> degrees
    ''' </summary>
    ''' <param name="rad"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RadToDeg(rad As Double) As Double
        Return rad * 180 / Math.PI
    End Function

    ''' <summary>
    ''' Conversion angle rad-> degrees
    ''' translated into 0..360
    ''' </summary>
    ''' <param name="rad"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RadToDeg360(rad As Double) As Double
        Return Angle360(rad * 180 / Math.PI)
    End Function

    Public Function RadToDeg180(rad As Double) As Double
        Return Angle180(rad * 180 / Math.PI)
    End Function

    Public Function Angle360(ByVal val As Double) As Double
        While val >= 360
            val -= 360
        End While
        While val < 0
            val += 360
        End While
        Return val
    End Function

    Public Function Angle180(ByVal val As Double) As Double
        ' The range is (-180, 180]: 180 stays, -180 becomes 180, and 190 becomes -170.
        While val > 180
            val -= 360
        End While
        While val <= -180
            val += 360
        End While
        Return val
    End Function

    Public Function Angle360Avg(ByVal v1 As Double, ByVal v2 As Double) As Double
        ' If the two angles are less than half a turn apart, a plain mean is right. Otherwise,
        ' adding 360 lifts the smaller angle across the wrap: 350 and 10 give (350+10+360)/2 =
        ' 360, which folds to 0.
        If Math.Abs(v1 - v2) < 180 Then
            Return (v1 + v2) / 2
        Else
            Return Angle360((v1 + v2 + 360) / 2)
        End If
    End Function

    Public Function Angle360Avg(ByVal v1 As Double, ByVal weight1 As Double, ByVal v2 As Double, ByVal weight2 As Double) As Double
        If Math.Abs(v1 - v2) < 180 Then
            Return (v1 * weight1 + v2 * weight2) / (weight1 + weight2)
        Else
            ' The extra turn is weighted by the smaller angle's weight, because that angle is the
            ' one lifted. For 350 with weight 1 and 10 with weight 3: (350+30+1080)/4 = 365, which
            ' folds to 5.
            Return Angle360((v1 * weight1 + v2 * weight2 + 360 * If(v1 < v2, weight1, weight2)) / (weight1 + weight2))
        End If
    End Function

    Public Function Angle180Avg(ByVal v1 As Double, ByVal v2 As Double) As Double
        If Math.Abs(v1 - v2) < 180 Then
            Return (v1 + v2) / 2
        Else
            ' For 170 and -170, the difference is 340, so (0+360)/2 = 180, and Angle180 keeps 180.
            Return Angle180((v1 + v2 + 360) / 2)
        End If
    End Function

    Public Function Angle180Avg(ByVal v1 As Double, ByVal weight1 As Double, ByVal v2 As Double, ByVal weight2 As Double) As Double
        If Math.Abs(v1 - v2) < 180 Then
            Return (v1 * weight1 + v2 * weight2) / (weight1 + weight2)
        Else
            Return Angle180((v1 * weight1 + v2 * weight2 + 360 * If(v1 < v2, weight1, weight2)) / (weight1 + weight2))
        End If
    End Function

    ''' <summary>
    ''' returns v2 - v1 in -180..180
    ''' so that 270 => 0 = diff 90
    ''' and 0 => 270 = diff -90
    ''' </summary>
    ''' <param name="v1"></param>
    ''' <param name="v2"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Angle360Diff(ByVal v1 As Double, ByVal v2 As Double) As Double
        v1 = Angle360(v1)
        v2 = Angle360(v2)
        ' Both inputs were folded into [0,360) first, so the half-turn test compares like ranges.
        ' For 270 to 0, the gap is 270, and since v2 < v1 the result is 0-270+360 = 90.
        If Math.Abs(v1 - v2) < 180 Then
            Return v2 - v1
        Else
            Dim dblRes As Double = v2 - v1 + IIf(v2 > v1, 360, -360)
            Return Angle180(dblRes)
        End If
    End Function

    ''' <summary>
    ''' returns v2 - v1 in -180..180
    ''' so that 350 => 10 = diff +20
    ''' </summary>
    ''' <param name="v1"></param>
    ''' <param name="v2"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Angle180Diff(ByVal v1 As Double, ByVal v2 As Double) As Double
        v1 = Angle180(v1)
        v2 = Angle180(v2)
        ' With the same sign, the result is the difference of magnitudes signed by v1: -30 to -50
        ' gives -1*(50-30) = -20.
        If v1 * v2 > 0 Then
            Return System.Math.Sign(v1) * (Math.Abs(v2) - Math.Abs(v1))
        ElseIf v1 = 0 Or v2 = 0 Then
            Return v2 - v1
        Else
            ' With opposite signs, the negative angle is raised by a turn before subtracting: 170
            ' to -170 gives v2 = 190, so the difference is 20.
            If v1 < 0 Then
                v1 += 360
            Else
                v2 += 360
            End If
            Return Angle180(v2 - v1)
        End If
    End Function


End Module
End Namespace
