' Piecewise linear interpolation over (x, y) points, optionally treating y as an angle. XYData
' copies and sorts the points and precomputes one slope per segment into deriv, which Eval and
' EvalDeriv then read. Below and above the data they either hold the end value or continue the end
' segment's line, depending on the flag given to XYData.
Imports System
Imports System.Drawing

Namespace JalneRel
Public Class clLinearInterpolation

#Region "Declarations"
    ''' <summary>
    ''' X and Y are public, but deriv is rebuilt only by XYData, so writing X or Y directly leaves
    ''' the slopes out of step.
    ''' </summary>
    Public X() As Double
    Public Y() As Double
    Private deriv() As Double
    Private isAngle_ As Boolean = False
    Private constantOutsideBounds_ As Boolean = False
#End Region


#Region "Constructor and Methods"
    Public Function Clone() As clLinearInterpolation
        Clone = New clLinearInterpolation
        If Me.X IsNot Nothing Then Clone.X = Me.X.Clone
        If Me.Y IsNot Nothing Then Clone.Y = Me.Y.Clone
        If Me.deriv IsNot Nothing Then Clone.deriv = Me.deriv.Clone
        Clone.isAngle_ = Me.isAngle_
        Clone.constantOutsideBounds_ = Me.constantOutsideBounds_
    End Function

    Public Function XYData(ByVal Xin As List(Of Double), ByVal Yin As List(Of Double), Optional ByVal YisAngle360 As Boolean = False, Optional ByVal constantOutsideBounds As Boolean = False) As Boolean
        If IsNothing(Xin) OrElse IsNothing(Yin) OrElse Xin.Count = 0 OrElse Yin.Count = 0 Then Return False
        Return XYData(Xin.ToArray, Yin.ToArray, YisAngle360, constantOutsideBounds)
    End Function

    ''' <summary>
    ''' PointF coordinates are Single and are widened to Double before the shared validation.
    ''' </summary>
    Public Function XYData(ByVal pts As List(Of PointF), Optional ByVal YisAngle360 As Boolean = False, Optional ByVal constantOutsideBounds As Boolean = False) As Boolean
        If IsNothing(pts) OrElse pts.Count = 0 Then Return False
        Dim Xin() As Double = (From p In pts Select CDbl(p.X)).ToArray
        Dim Yin() As Double = (From p In pts Select CDbl(p.Y)).ToArray
        Return XYData(Xin, Yin, YisAngle360, constantOutsideBounds)
    End Function

    Public Function XYData(ByVal X_() As Double, ByVal Y_() As Double, Optional ByVal YisAngle360 As Boolean = False, Optional ByVal constantOutsideBounds As Boolean = False) As Boolean

        ' Requires at least two points and equal counts, since each slope needs a following point.
        If IsNothing(X_) OrElse IsNothing(Y_) OrElse X_.Length <> Y_.Length OrElse X_.Length <= 1 Then Return False

        isAngle_ = YisAngle360
        constantOutsideBounds_ = constantOutsideBounds

        ReDim X(UBound(X_))
        ReDim Y(UBound(Y_))
        Array.Copy(X_, X, X.Length)
        Array.Copy(Y_, Y, Y.Length)

        ' Sorting X with Y as the paired items keeps each y with its x, so callers may pass points
        ' in any order.
        Array.Sort(X, Y)
        ReDim deriv(UBound(X))

        For i = 0 To UBound(X) - 1
            If isAngle_ Then
                ' For angles, each y is passed through Angles.Angle360 before use, and the slope
                ' comes from Angles.Angle360Diff instead of a plain subtraction.
                If i = 0 Then Y(0) = Angles.Angle360(Y(0))
                Y(i + 1) = Angles.Angle360(Y(i + 1))
                deriv(i) = Angles.Angle360Diff(Y(i), Y(i + 1)) / (X(i + 1) - X(i))
            Else
                deriv(i) = (Y(i + 1) - Y(i)) / (X(i + 1) - X(i))
            End If
        Next
        ' The last entry repeats the final segment's slope, so extrapolation above the range can
        ' index deriv by the last point.
        deriv(UBound(X)) = deriv(UBound(X) - 1)

        Return True

    End Function

    Public Function Eval(ByVal Xin As Double) As Double
        If IsNothing(X) OrElse X.Length = 0 Then Return Double.NaN

        If Xin <= X(0) Then
            If constantOutsideBounds_ Then
                If isAngle_ Then Return Angles.Angle360(Y(0))
                Return Y(0)
            Else
                If isAngle_ Then Return Angles.Angle360(Y(0) + (deriv(0) * (Xin - X(0))))
                Return Y(0) + deriv(0) * (Xin - X(0))
            End If

        ElseIf Xin >= X(UBound(X)) Then
            If constantOutsideBounds_ Then
                If isAngle_ Then Return Angles.Angle360(Y(UBound(Y)))
                Return Y(UBound(Y))
            Else
                If isAngle_ Then Return Angles.Angle360(Y(UBound(Y)) + (deriv(UBound(Y)) * (Xin - X(UBound(X)))))
                Return Y(UBound(Y)) + deriv(UBound(Y)) * (Xin - X(UBound(X)))
            End If

        Else


            Dim i As Integer = 0
            ' Linear scan for the segment. With X = {0, 1, 3} and Xin = 2, it stops at i = 1 and
            ' gives Y(1) + deriv(1) · 1. It cannot run past the end because Xin is below the last
            ' X in this branch.
            While Xin > X(i + 1)
                i = i + 1
            End While

            If isAngle_ Then Return Angles.Angle360(Y(i) + (deriv(i) * (Xin - X(i))))
            Return Y(i) + deriv(i) * (Xin - X(i))
        End If
    End Function

    Public Function EvalDeriv(ByVal Xin As Double) As Double

        If IsNothing(X) OrElse X.Length = 0 Then Return Double.NaN

        ' The comparisons here are strict, so Xin exactly at X(0) or at the last X goes to the
        ' scan, which returns the adjacent segment's slope.
        If Xin < X(0) Then
            If constantOutsideBounds_ Then
                Return 0
            Else
                Return deriv(0)
            End If

        ElseIf Xin > X(UBound(X)) Then
            If constantOutsideBounds_ Then
                Return 0
            Else
                Return deriv(UBound(Y))
            End If

        Else


            Dim i As Integer = 0
            While Xin > X(i + 1)
                i = i + 1
            End While
            Return deriv(i)
        End If

    End Function

#End Region

End Class
End Namespace
