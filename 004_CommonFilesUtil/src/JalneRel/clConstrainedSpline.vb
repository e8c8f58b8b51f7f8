' Evaluates a constrained piecewise cubic through stored (x, y) points, along with its first
' derivative. XYData only stores copies of the arrays. Eval and EvalDeriv rebuild the cubic for
' the one interval containing x on every call, so nothing is precomputed and both must repeat the
' same slope rules. A knot's slope is zero next to a flat segment or at a change of direction, and
' otherwise it is the harmonic mean of the two neighbouring secant slopes. Outside the data range
' both evaluators use the straight line through the first two or the last two points.
Imports System

Namespace JalneRel
Public Class clConstrainedSpline

#Region "Declarations"
    Private x_() As Double
    Private y_() As Double
    Private g_() As Double
    Private nx_ As Integer
#End Region


#Region "Constructor and Methods"

    ''' <summary>
    ''' Deep copy: each non-null array is cloned, so the copy and the original never share point
    ''' data.
    ''' </summary>
    Public Function Clone() As clConstrainedSpline
        Clone = New clConstrainedSpline
        If Not IsNothing(Me.x_) Then Clone.x_ = Me.x_.Clone
        If Not IsNothing(Me.y_) Then Clone.y_ = Me.y_.Clone
        If Not IsNothing(Me.g_) Then Clone.g_ = Me.g_.Clone
        Clone.nx_ = Me.nx_
    End Function

    Public ReadOnly Property X() As Double()
        Get
            Return x_
        End Get
    End Property

    Public ReadOnly Property Y() As Double()
        Get
            Return y_
        End Get
    End Property


    Public Function XYData(ByVal Xin As List(Of Double), ByVal Yin As List(Of Double)) As Boolean

        ' makes the piecewise cubic spline for m datapoints (x,y)
        If IsNothing(Xin) OrElse IsNothing(Yin) OrElse Xin.Count = 0 OrElse Yin.Count = 0 Then Return False
        Return XYData(Xin.ToArray, Yin.ToArray)

    End Function

    ''' <summary>
    ''' Only checks that both arrays exist and have the same upper bound, and the points are stored
    ''' in the given order. X is expected to be ascending, because the range test and interval
    ''' search in Eval and EvalDeriv rely on it. Cloning means later changes to the caller's arrays
    ''' do not reach the spline.
    ''' </summary>
    Public Function XYData(ByVal Xin As Double(), ByVal Yin As Double()) As Boolean

        ' makes the piecewise cubic spline for m datapoints (x,y)
        If IsNothing(Xin) Then Return False
        If IsNothing(Yin) Then Return False
        If Not (UBound(Xin) = UBound(Yin)) Then Return False

        x_ = Xin.Clone
        y_ = Yin.Clone

        Return True

    End Function

    Public Function Eval(ByVal x As Double) As Double  ' substitute returns y (x)

        Dim a, j, n, khi, klo, kk As Integer
        Dim rr(1), gg(1) As Double
        Dim th, tt As Double
        Dim bb, cc, y As Double

        '                           determine region

        n = UBound(x_)
        klo = 0
        If (x < x_(0)) Or (x > x_(n)) Then GoTo conk2
        ' Finds khi as the first knot with x <= x_(khi). Since x >= x_(0) was just checked, khi is
        ' at least 1, and x equal to x_(0) falls in the first interval.
        For a = 1 To n
            If (x <= x_(a)) Then
                khi = a
                GoTo whilend2
            End If
        Next a
whilend2:
        klo = khi - 1

        ' get derivatives once per time

        For j = 0 To 1
            ' kk is the left knot (j = 0) and then the right knot (j = 1) of the interval, and
            ' rr(j) becomes the slope there. Endpoints get a placeholder that the end rules below
            ' replace.
            kk = khi - 1 + j
            If (kk = 0) Or (kk = n) Then rr(j) = 1.0E+30 : GoTo endif1   ' set rr if at endpoint, or at data pt with equal x
            ' A flat neighbouring segment, or secants of opposite sign (a local peak or trough),
            ' forces slope zero. These tests also keep the harmonic mean below from dividing by
            ' zero.
            If ((y_(kk + 1) - y_(kk)) = 0.0) Or ((y_(kk) - y_(kk - 1)) = 0.0) Then rr(j) = 0.0 : GoTo endif1
            If ((x_(kk + 1) - x_(kk)) / (y_(kk + 1) - y_(kk)) + (x_(kk) - x_(kk - 1)) / (y_(kk) - y_(kk - 1))) = 0.0 Then rr(j) = 0.0 : GoTo endif1
            If ((y_(kk + 1) - y_(kk)) * (y_(kk) - y_(kk - 1))) < 0 Then rr(j) = 0.0 : GoTo endif1
            ' Harmonic mean of the two adjacent secant slopes. Slopes 1 and 3 give 2 / (1/1 + 1/3)
            ' = 1.5, which lies nearer the smaller slope.
            rr(j) = 2.0 / (delt(x_(kk + 1), x_(kk)) / (y_(kk + 1) - y_(kk)) + delt(x_(kk), x_(kk - 1)) / (y_(kk) - y_(kk - 1)))

endif1:
        Next j

        '        end functions to get derivatives
        If (klo = 0) Then
            ' At an end interval, the free slope is 1.5 times the secant minus half the inner
            ' slope. With only two points both ends are free: rr(1) is first set to the secant s,
            ' giving rr(0) = 1.5s − s/2 = s and then rr(1) = s, which is a straight line.
            If (khi = n) Then rr(1) = (y_(khi) - y_(khi - 1)) / (delt(x_(khi), x_(khi - 1)))
            rr(0) = 1.5 * (y_(khi) - y_(khi - 1)) / (delt(x_(khi), x_(khi - 1))) - (rr(1)) / 2.0
        End If
        If (khi = n) Then
            rr(1) = 1.5 * (y_(khi) - y_(khi - 1)) / (delt(x_(khi), x_(khi - 1))) - (rr(0)) / 2.0
        End If

        ' gg(0) and gg(1) are the second derivatives at the left and right knots of the cubic that
        ' matches y and the slopes rr at both ends of the interval.
        gg(0) = -2.0 * (rr(1) + 2 * rr(0)) / (delt(x_(khi), x_(khi - 1))) + 6.0 * (y_(khi) - y_(khi - 1)) / (delt(x_(khi), x_(khi - 1)) ^ 2)
        gg(1) = 2.0 * (2.0 * rr(1) + rr(0)) / (delt(x_(khi), x_(khi - 1))) - 6.0 * (y_(khi) - y_(khi - 1)) / (delt(x_(khi), x_(khi - 1)) ^ 2)

        ' Converts the cubic to power form cc + bb·x + tt·x² + th·x³ in absolute x. th and tt come
        ' from the linear second derivative, which equals gg(0) at the left knot and gg(1) at the
        ' right. bb and cc then come from matching y at both knots.
        th = (1.0 / 6.0) * (gg(1) - gg(0)) / (delt(x_(khi), x_(khi - 1)))
        tt = 0.5 * (x_(khi) * gg(0) - x_(khi - 1) * gg(1)) / (delt(x_(khi), x_(khi - 1)))
        bb = (y_(khi) - y_(khi - 1) - tt * (x_(khi) ^ 2 - x_(khi - 1) ^ 2) - th * (x_(khi) ^ 3 - x_(khi - 1) ^ 3)) / (delt(x_(khi), x_(khi - 1)))
        cc = (y_(khi - 1) - bb * (x_(khi - 1))) - tt * (x_(khi - 1) ^ 2) - th * (x_(khi - 1) ^ 3)

        y = cc + bb * x + tt * x ^ 2 + th * x ^ 3

        Return y

conk2:
        '         All below is for outside of range
        If x < x_(0) Then klo = 1 Else klo = n

        ' Extrapolation uses the secant slope of the first or last segment, not the end slope of
        ' the cubic.
        bb = (y_(klo) - y_(klo - 1)) / delt(x_(klo), x_(klo - 1))
        cc = y_(klo) - bb * x_(klo)

        y = cc + bb * x

        Return y


    End Function

    ''' <summary>
    ''' Repeats Eval's interval search and slope construction, then differentiates the same
    ''' power-form cubic. Outside the range it returns the end segment's secant slope.
    ''' </summary>
    Public Function EvalDeriv(ByVal x As Double) As Double    ' derivative, returns dy/dx at x

        Dim a, j, n, khi, klo, kk As Integer
        Dim rr(1), gg(1) As Double
        Dim th, tt As Double
        Dim bb, yDeriv As Double


        '        A one-sided derivative is returned outside of range

        n = UBound(x_)
        klo = 0
        If ((x < x_(0)) Or (x > x_(n))) Then GoTo conk2


        For a = 1 To n
            If (x <= x_(a)) Then
                khi = a
                GoTo whilend2
            End If
        Next a

whilend2:
        klo = khi - 1

        ' get derivatives once per time


        For j = 0 To 1
            kk = khi - 1 + j
            If kk = 0 Or kk = n Then rr(j) = 1.0E+30 : GoTo endif1    ' set rr if at endpoint, or at data pt with equal x
            If ((y_(kk + 1) - y_(kk)) = 0.0) Or (y_(kk) - y_(kk - 1)) = 0.0 Then rr(j) = 0.0 : GoTo endif1
            If ((x_(kk + 1) - x_(kk)) / (y_(kk + 1) - y_(kk)) + (x_(kk) - x_(kk - 1)) / (y_(kk) - y_(kk - 1))) = 0.0 Then rr(j) = 0.0 : GoTo endif1
            If ((y_(kk + 1) - y_(kk)) * (y_(kk) - y_(kk - 1))) < 0.0 Then rr(j) = 0.0 : GoTo endif1
            rr(j) = 2.0 / (delt(x_(kk + 1), x_(kk)) / (y_(kk + 1) - y_(kk)) + delt(x_(kk), x_(kk - 1)) / (y_(kk) - y_(kk - 1)))
endif1:
        Next j

        '        end functions to get derivatives

        If (klo = 0) Then
            If (khi = n) Then rr(1) = (y_(khi) - y_(khi - 1)) / (delt(x_(khi), x_(khi - 1)))
            rr(0) = 1.5 * (y_(khi) - y_(khi - 1)) / (delt(x_(khi), x_(khi - 1))) - (rr(1)) / 2.0
        End If
        If (khi = n) Then
            rr(1) = 1.5 * (y_(khi) - y_(khi - 1)) / (delt(x_(khi), x_(khi - 1))) - (rr(0)) / 2.0
        End If

        gg(0) = -2.0 * (rr(1) + 2 * rr(0)) / (delt(x_(khi), x_(khi - 1))) + 6.0 * (y_(khi) - y_(khi - 1)) / (delt(x_(khi), x_(khi - 1)) ^ 2)
        gg(1) = 2.0 * (2.0 * rr(1) + rr(0)) / (delt(x_(khi), x_(khi - 1))) - 6.0 * (y_(khi) - y_(khi - 1)) / (delt(x_(khi), x_(khi - 1)) ^ 2)

        th = (1.0 / 6.0) * (gg(1) - gg(0)) / (delt(x_(khi), x_(khi - 1)))
        tt = 0.5 * (x_(khi) * gg(0) - x_(khi - 1) * gg(1)) / (delt(x_(khi), x_(khi - 1)))
        bb = (y_(khi) - y_(khi - 1) - tt * (x_(khi) ^ 2 - x_(khi - 1) ^ 2) - th * (x_(khi) ^ 3 - x_(khi - 1) ^ 3)) / (delt(x_(khi), x_(khi - 1)))

        ' derivative of cubic polynomial
        yDeriv = bb + 2 * tt * x + 3 * th * x ^ 2

        Return yDeriv

conk2:

        '       outside range
        If x < x_(0) Then klo = 1 Else klo = n

        bb = (y_(klo) - y_(klo - 1)) / (delt(x_(klo), x_(klo - 1)))

        yDeriv = bb

        Return yDeriv

    End Function

    ''' <summary>
    ''' Difference of two x values, with a zero gap replaced by 1.0E+30. Points that share an x then
    ''' make the terms divided by it nearly vanish instead of dividing by zero.
    ''' </summary>
    Private Function delt(ByVal a As Double, ByVal b As Double) As Double
        delt = a - b
        If delt = 0 Then delt = 1.0E+30
    End Function
#End Region

End Class
End Namespace
