' Cubic spline interpolation. XYData solves once for the second derivative at every knot and
' stores the results in y2a_, and Eval and EvalDeriv combine the two knots around a value with
' those second derivatives. Each end is either natural (zero second derivative) or held to a given
' first derivative, and Double.MaxValue selects the natural end. Outside the data, both evaluators
' follow a straight line with the end slopes held in yp1_ and ypn_.
Imports System
Imports Microsoft.VisualBasic

Namespace JalneRel
Public Class clSpline

#Region "Declarations"
    Private xa_() As Double
    Private ya_() As Double
    Private y2a_() As Double
    Private n_ As Integer
    Private yp1_ As Double
    Private ypn_ As Double
#End Region


#Region "Constructor and Methods"
    Public Function Clone() As clSpline
        Clone = New clSpline
        If Not IsNothing(xa_) Then Clone.xa_ = xa_.Clone
        If Not IsNothing(ya_) Then Clone.ya_ = ya_.Clone
        If Not IsNothing(y2a_) Then Clone.y2a_ = y2a_.Clone
        Clone.n_ = n_
        Clone.yp1_ = yp1_
        Clone.ypn_ = ypn_
    End Function


    Public ReadOnly Property X() As Double()
        Get
            Return xa_
        End Get
    End Property

    Public ReadOnly Property Y() As Double()
        Get
            Return ya_
        End Get
    End Property

    Public Function XYData(ByVal Xin() As Double, ByVal Yin() As Double) As Boolean
        Return XYData(Xin, Yin, Double.MaxValue, Double.MaxValue)
    End Function

    Public Function XYData(ByVal Xin As List(Of Double), ByVal Yin As List(Of Double)) As Boolean
        If IsNothing(Xin) OrElse IsNothing(Yin) OrElse Xin.Count = 0 OrElse Yin.Count = 0 Then Return False
        Return XYData(Xin.ToArray, Yin.ToArray, Double.MaxValue, Double.MaxValue)
    End Function

    Public Function XYData(ByVal Xin As List(Of Double), ByVal Yin As List(Of Double), ByVal InitialYDeriv_ As Double, ByVal FinalYDeriv_ As Double) As Boolean
        If IsNothing(Xin) OrElse IsNothing(Yin) OrElse Xin.Count = 0 OrElse Yin.Count = 0 Then Return False
        Return XYData(Xin.ToArray, Yin.ToArray, InitialYDeriv_, FinalYDeriv_)
    End Function

    ''' <summary>
    ''' Keeps the caller's arrays, not copies, so later changes to them change X, Y and evaluation
    ''' without updating y2a_. X must be ascending with at least two points. A null array or a
    ''' single point throws inside the Try and returns False.
    ''' </summary>
    Public Function XYData(ByVal Xin() As Double, ByVal Yin() As Double, ByVal InitialYDeriv_ As Double, ByVal FinalYDeriv_ As Double) As Boolean
        Try
            yp1_ = InitialYDeriv_
            ypn_ = FinalYDeriv_

            xa_ = Xin
            ya_ = Yin

            n_ = UBound(xa_)

            Dim i As Integer
            Dim k As Integer
            Dim Sig As Double
            Dim p As Double
            Dim qn As Double
            Dim un As Double
            Dim u As Double() = New Double(n_ - 1) {}

            y2a_ = New Double(n_) {}

            If yp1_ = Double.MaxValue Then

                Select Case 1
                    Case 1
                        y2a_(0) = 0.0
                        u(0) = 0.0

                        ' For a natural start, the extrapolation slope is replaced by the first
                        ' segment's secant.
                        yp1_ = (ya_(1) - ya_(0)) / (xa_(1) - xa_(0))
                End Select

            Else

                ' A given start slope uses the clamped condition, so the first row of the
                ' tridiagonal system ties y2a_(0) to that slope.
                y2a_(0) = -0.5
                u(0) = (3.0 / (xa_(1) - xa_(0))) * ((ya_(1) - ya_(0)) / (xa_(1) - xa_(0)) - yp1_)

            End If

            ' Forward sweep of the tridiagonal solve: y2a_(i) temporarily holds the elimination
            ' factor and u(i) the reduced right-hand side. The back substitution below needs both.
            For i = 1 To n_ - 1
                Sig = (xa_(i) - xa_(i - 1)) / (xa_(i + 1) - xa_(i - 1))
                p = Sig * y2a_(i - 1) + 2.0
                y2a_(i) = (Sig - 1.0) / p
                u(i) = (ya_(i + 1) - ya_(i)) / (xa_(i + 1) - xa_(i)) - (ya_(i) - ya_(i - 1)) / (xa_(i) - xa_(i - 1))
                u(i) = (6.0 * u(i) / (xa_(i + 1) - xa_(i - 1)) - Sig * u(i - 1)) / p

            Next

            If ypn_ = Double.MaxValue Then

                qn = 0.0
                un = 0.0

                ypn_ = (ya_(n_) - ya_(n_ - 1)) / (xa_(n_) - xa_(n_ - 1))

            Else

                qn = 0.5
                un = (3.0 / (xa_(n_) - xa_(n_ - 1))) * (ypn_ - (ya_(n_) - ya_(n_ - 1)) / (xa_(n_) - xa_(n_ - 1)))

            End If

            ' The last row comes from the end condition, where qn = 0 gives y2a_(n_) = 0 for a
            ' natural end. Back substitution then overwrites each factor with the actual second
            ' derivative, and every value goes through MathRound with 8 as the second argument.
            y2a_(n_) = MathRound((un - qn * u(n_ - 1)) / (qn * y2a_(n_ - 1) + 1.0), 8)

            For k = n_ - 1 To 0 Step -1
                y2a_(k) = MathRound(y2a_(k) * y2a_(k + 1) + u(k), 8)
            Next k

            Return True

        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function Eval(ByVal val As Double) As Double
        Dim n As Integer = UBound(xa_)
        Dim klo As Integer = 0
        Dim khi As Integer = n

        ' Linear extrapolation beyond the ends uses yp1_ or ypn_, which hold either the given end
        ' slopes or the end secants.
        If (val <= xa_(0)) Then Return ya_(0) - ((xa_(0) - val) * yp1_)
        If (val >= xa_(UBound(xa_))) Then Return ya_(UBound(ya_)) + ((val - xa_(UBound(xa_))) * ypn_)


        khi = 0
        ' khi becomes the first knot strictly greater than val, so a val on an interior knot uses
        ' the interval to its right. The end checks above keep the loop inside the array.
        While val >= xa_(khi)
            khi = khi + 1
        End While

        klo = khi - 1

        Dim h As Double = xa_(khi) - xa_(klo)

        If h = 0.0 Then
            Return 0.0
        End If

        Dim a As Double = (xa_(khi) - val) / h
        Dim b As Double = (val - xa_(klo)) / h
        ' a and b are the linear weights of the two knots. At the midpoint a = b = 0.5, so a³ − a
        ' = −0.375, and y is the average of the two y values minus 0.375·(y2a_(klo) +
        ' y2a_(khi))·h²/6.
        Dim y As Double = a * ya_(klo) + b * ya_(khi) + ((a * a * a - a) * y2a_(klo) + (b * b * b - b) * y2a_(khi)) * (h * h) / 6.0

        Return y

    End Function

    Public Function EvalDeriv(ByVal val As Double) As Double
        Dim n As Integer = UBound(xa_)
        Dim klo As Integer = 0
        Dim khi As Integer = n

        ' Outside the range, the slope is the constant end slope that Eval uses for extrapolation.
        If val <= xa_(0) Then Return yp1_
        If val >= xa_(UBound(xa_)) Then Return ypn_

        khi = 0
        While val >= xa_(khi)
            khi = khi + 1
        End While

        klo = khi - 1

        Dim h As Double = xa_(khi) - xa_(klo)

        If h = 0.0 Then Return 0.0


        Dim a As Double = (xa_(khi) - val) / h
        ' da/dval = −1/h and db/dval = 1/h, so the result is the term-by-term derivative of Eval's
        ' formula.
        Dim ainverse As Double = -1.0 / h
        Dim b As Double = (val - xa_(klo)) / h
        Dim binverse As Double = -ainverse
        Dim deriv As Double = ainverse * ya_(klo) + binverse * ya_(khi) + ((3.0 * ainverse * a * a - ainverse) * y2a_(klo) + (3.0 * binverse * b * b - binverse) * y2a_(khi)) * (h * h) / 6.0

        Return deriv

    End Function
#End Region

End Class
End Namespace
