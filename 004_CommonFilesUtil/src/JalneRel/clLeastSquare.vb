' Curve fitters that share one pattern: XYData fits the x/y data and stores its state, and after
' that Eval and EvalDeriv return the fitted value and slope at any x. clLeastSquare fits an
' ordinary polynomial. It uses a closed form for order 1 and solves normal equations through
' clMatrix for higher orders. clChebyshevCurveFit fits Chebyshev terms on x rescaled to [-1, 1].
' clSplineCurveFit and clRDBCurveFit shrink the data to k+1 evenly spaced weighted averages, then
' pass them to clSpline or clRadialBasisInterp. clPolynome holds coefficients, lowest order first,
' that the low-order cases of every fitter evaluate.
Namespace JalneRel
    Public Class clLeastSquare
        ''' <summary>
        ''' Fitted coefficients, lowest order first; Coeff(1) is the slope of a linear fit.
        ''' </summary>
        Public Poly As New clPolynome
        Private _k As Integer ' order of fit (1=linear fit, 2= quadratic, etc.)

        ''' <summary>
        ''' Computes x^k as exp(k·ln x), which is defined only for positive x.
        ''' </summary>
        Private Function XtoK(x As Double, k As Integer) As Double
            XtoK = Math.Exp(k * Math.Log(x))
        End Function

        ''' <summary>
        ''' Fits a polynomial of order k by least squares and leaves the coefficients in Poly. Order
        ''' 0 gives the mean of y, order 1 uses the closed-form overload, and higher orders solve
        ''' the normal equations.
        ''' </summary>
        Public Sub XYData(x() As Double, y() As Double, k As Integer)
            Dim i, j As Integer
            If IsNothing(x) OrElse IsNothing(y) Then
                ReDim Poly.Coeff(0)
                Poly.Coeff(0) = 0.0
                Exit Sub
            End If

            Dim xx(UBound(x)) As Double
            Dim yy(UBound(y)) As Double
            _k = k
            If _k = 0 Then
                ReDim Poly.Coeff(0)
                Poly.Coeff(0) = 0.0
                For i = 0 To UBound(y)
                    Poly.Coeff(0) += y(i)
                Next
                Poly.Coeff(0) /= y.Length
            ElseIf _k = 1 Then
                XYData(x, y)
            Else
                For i = 0 To UBound(y)
                    xx(i) = x(i)
                    ' y is shifted by y(0) to keep the sums smaller; the shift is added back to
                    ' the constant term after solving.
                    yy(i) = y(i) - y(0)
                Next

                ' numPts is the last index, one less than the sample count.
                Dim numPts As Integer = UBound(xx)
                Dim XS(numPts, 2 * k) As Double
                Dim XT(2 * k) As Double
                Dim K1(k) As Double
                Dim M(,) As Double

                ' XS(i, j) holds x_i^j, and XT(j) holds the power sum Σ x^j for j up to 2k, which
                ' covers every entry the normal matrix needs.
                For i = 0 To numPts
                    XS(i, 0) = 1.0
                    XT(0) += 1.0
                Next
                For j = 1 To 2 * k
                    For i = 0 To numPts
                        XS(i, j) = XS(i, j - 1) * xx(i)
                        XT(j) += XS(i, j)
                    Next
                Next

                ReDim M(k, k)
                ReDim K1(k)
                ' Normal matrix M(i, j) = Σ x^(i+j) is symmetric, and K1(i) = Σ yy·x^i. For k = 2,
                ' M(0,0) is the point count, M(0,1) = Σx and M(2,2) = Σx^4.
                For ii As Integer = 0 To k
                    K1(ii) = 0.0
                    For j = ii To k
                        M(ii, j) = XT(ii + j)
                        M(j, ii) = M(ii, j)
                    Next

                    For i = 0 To numPts
                        K1(ii) += yy(i) * XS(i, ii)
                    Next

                Next

                Dim AP As New clMatrix
                ' The solved vector becomes Poly's coefficients, lowest order first, matching the
                ' order PolyVal expects.
                Poly.Coeff = AP.SolveEqu(M, K1)
                Poly.Coeff(0) += y(0)
            End If

        End Sub

        ''' <summary>
        ''' Closed-form straight line: slope = Σ(dx·dy)/Σdx², intercept = ȳ − slope·x̄. For x =
        ''' {0,1,2} and y = {1,3,5}: x̄ = 1, ȳ = 3, sx2 = 2, sxy = 4, so slope 2 and intercept 1.
        ''' </summary>
        Private Sub XYData(x() As Double, y() As Double)
            Dim i As Integer
            Dim xAvg As Double = 0.0
            Dim yAvg As Double = 0.0
            Dim sx2 As Double
            Dim sxy As Double
            If IsNothing(x) OrElse IsNothing(y) Then
                ReDim Poly.Coeff(0)
                Poly.Coeff(0) = 0.0
                Exit Sub
            End If
            For i = 0 To UBound(x)
                xAvg += x(i)
                yAvg += y(i)
            Next

            xAvg /= x.Length
            yAvg /= y.Length

            sx2 = 0.0
            sxy = 0.0

            For i = 0 To UBound(x)
                sx2 += (x(i) - xAvg) * (x(i) - xAvg)
                sxy += (x(i) - xAvg) * (y(i) - yAvg)
            Next
            ' When every x is the same, sx2 is about zero and the fit becomes the single
            ' coefficient 0.
            If Math.Abs(sx2) < 0.0000000001 Then
                ReDim Poly.Coeff(0)
                Poly.Coeff(0) = 0.0
                Exit Sub
            End If
            ReDim Poly.Coeff(1)
            Poly.Coeff(1) = sxy / sx2
            Poly.Coeff(0) = yAvg - Poly.Coeff(1) * xAvg
        End Sub

        Public Function Eval(x As Double) As Double
            Return Poly.PolyVal(x)
        End Function

        Public Function EvalDeriv(x As Double) As Double
            ' An order-0 fit is a constant, so its derivative is 0.
            If _k = 0 Then Return 0.0
            Return Poly.PolyValDeriv(x)
        End Function

        ''' <summary>
        ''' Evaluates the fitted polynomial at each element; a Nothing input gives Nothing.
        ''' </summary>
        Public Function Eval(x() As Double) As Double()
            Dim yOut() As Double
            Dim i As Integer
            If IsNothing(x) Then Return Nothing
            ReDim yOut(UBound(x))
            For i = 0 To UBound(x)
                yOut(i) = Poly.PolyVal(x(i))
            Next
            Return yOut

        End Function
    End Class

    ''' <summary>
    ''' Least-squares fit in Chebyshev polynomials T0..Tk of x rescaled to [-1, 1]. The solved
    ''' weights are kept in _betaOut, while Poly holds only the constant used when _k is 0.
    ''' </summary>
    Public Class clChebyshevCurveFit
        Public Poly As New clPolynome
        Private _k As Integer ' order of fit (1=linear fit, 2= quadratic, etc.) 
        Private _xMin As Double = -1.0 ' minimum value of x for defined range
        Private _xMax As Double = 1.0 ' maximum value of x for defined range
        Private _yMin As Double = -1.0 ' minimum value of y for defined range
        Private _yMax As Double = 1.0 ' maximum value of y for defined range
        Private _betaOut() As Double

        ''' <summary>
        ''' Maps [_xMin, _xMax] linearly onto [-1, 1]; with range 10..20, x = 15 maps to 0 and x =
        ''' 20 to 1.
        ''' </summary>
        Private Function xNormalize(x As Double) As Double
            xNormalize = 2.0 * (x - _xMin) / (_xMax - _xMin) - 1.0
        End Function

        ''' <summary>
        ''' Returns x^k through exp/log, or 1 when k is 0.
        ''' </summary>
        Private Function xNormalize(x As Double, ByVal k As Integer) As Double
            If k = 0 Then Return 1.0
            Return Math.Exp(k * Math.Log(x))
        End Function

        Public Sub XYData(x() As Double, y() As Double, ByVal k As Integer)
            Dim i, j As Integer
            If IsNothing(x) OrElse IsNothing(y) Then
                _k = 0
                ReDim Poly.Coeff(0)
                Poly.Coeff(0) = 0.0
                Exit Sub
            End If

            Dim xx(UBound(x)) As Double
            Dim yy(UBound(y)) As Double
            _xMin = ArrayMin(x)
            _xMax = ArrayMax(x)
            _yMin = ArrayMin(y)
            _yMax = ArrayMax(y)
            _k = k
            ' Constant x or constant y makes the normal matrix degenerate or the fit trivial, so
            ' the order falls back to 0, the mean of y.
            If _xMin = _xMax Or _yMin = _yMax Then _k = 0
            If _k = 0 Then
                ReDim Poly.Coeff(0)
                Poly.Coeff(0) = 0.0
                For i = 0 To UBound(y)
                    Poly.Coeff(0) += y(i)
                Next
                Poly.Coeff(0) /= y.Length
            Else

                For i = 0 To UBound(y)
                    xx(i) = xNormalize(x(i))
                    yy(i) = y(i)
                Next

                ' Xpwr(i, j) = T_i at the j-th normalized x; M(i, j) = Σ T_i·T_j and RHS(i) = Σ
                ' y·T_i form the normal equations.
                Dim M(_k, _k) As Double
                Dim RHS(_k) As Double
                Dim Xpwr(_k, UBound(x)) As Double

                For i = 0 To _k
                    For j = 0 To UBound(yy)
                        Xpwr(i, j) = ChebyshevNth(xx(j), i)
                    Next
                Next
                For i = 0 To _k
                    RHS(i) = 0.0
                    For j = i To _k
                        M(i, j) = 0
                        For ii As Integer = 0 To UBound(yy)
                            M(i, j) += Xpwr(i, ii) * Xpwr(j, ii)
                            ' RHS is added only on the diagonal pass i = j, so each term is
                            ' counted once even though the j loop runs several times for each i.
                            If i = j Then RHS(i) += yy(ii) * Xpwr(i, ii)
                        Next ii
                        M(j, i) = M(i, j)
                    Next j
                Next i
                ReDim _betaOut(_k)

                Dim AP As New clMatrix
                ' Only _betaOut is filled here; Poly keeps whatever it held before, and Eval uses
                ' _betaOut while _k ≥ 1.
                _betaOut = AP.SolveEqu(M, RHS)

            End If

        End Sub

        ''' <summary>
        ''' Closed-form linear least squares as in clLeastSquare: slope Σ(dx·dy)/Σdx², intercept ȳ −
        ''' slope·x̄, or the single coefficient 0 when x is constant.
        ''' </summary>
        Private Sub XYData(x() As Double, y() As Double)
            Dim i As Integer
            Dim xAvg As Double = 0.0
            Dim yAvg As Double = 0.0
            Dim sx2 As Double
            Dim sxy As Double
            If IsNothing(x) OrElse IsNothing(y) Then
                ReDim Poly.Coeff(0)
                Poly.Coeff(0) = 0.0
                Exit Sub
            End If
            For i = 0 To UBound(x)
                xAvg += x(i)
                yAvg += y(i)
            Next

            xAvg /= x.Length
            yAvg /= y.Length

            sx2 = 0.0
            sxy = 0.0

            For i = 0 To UBound(x)
                sx2 += (x(i) - xAvg) * (x(i) - xAvg)
                sxy += (x(i) - xAvg) * (y(i) - yAvg)
            Next
            If Math.Abs(sx2) < 0.0000000001 Then
                ReDim Poly.Coeff(0)
                Poly.Coeff(0) = 0.0
                Exit Sub
            End If
            ReDim Poly.Coeff(1)
            Poly.Coeff(1) = sxy / sx2
            Poly.Coeff(0) = yAvg - Poly.Coeff(1) * xAvg
        End Sub

        ''' <summary>
        ''' Sums β_i·T_i at the normalized x; for _k below 1 it returns the constant held in Poly.
        ''' </summary>
        Public Function Eval(x As Double) As Double
            Dim yOut As Double = 0.0
            If _k < 1 Then
                Return Poly.PolyVal(x)
            Else
                Dim xn As Double = xNormalize(x)
                For i As Integer = 0 To _k
                    yOut += _betaOut(i) * ChebyshevNth(xn, i)
                Next
            End If

            Return yOut
        End Function

        Public Function EvalDeriv(x As Double) As Double
            Dim yOut As Double = 0.0
            If _k < 1 Then
                Return Poly.PolyValDeriv(x)
            Else
                ' The derivative is taken with respect to the normalized x, then scaled to raw x.
                Dim xn As Double = xNormalize(x)
                For i As Integer = 0 To _k
                    ' Chain rule: dxn/dx = 2/(_xMax − _xMin), so over the range 10..20 each term
                    ' is scaled by 0.2.
                    yOut += _betaOut(i) * ChebyshevDeriv(xn, i) * 2.0 / (_xMax - _xMin)
                Next
            End If

            Return yOut
        End Function

        ''' <summary>
        ''' Recurrence T0 = 1, T1 = x, Tn = 2x·T(n−1) − T(n−2); for example T2(0.5) = 2·0.5·0.5 − 1
        ''' = −0.5. Each level recurses twice, so the call count grows exponentially with n.
        ''' </summary>
        Private Function ChebyshevNth(x As Double, n As Integer) As Double
            If n = 0 Then Return 1
            If n = 1 Then Return x
            Return (2 * x * ChebyshevNth(x, n - 1) - ChebyshevNth(x, n - 2))
        End Function

        ''' <summary>
        ''' Same recurrence as ChebyshevNth, with the lower orders taken from ChebyshevNth.
        ''' </summary>
        Private Function ChebyshevNth2(x As Double, n As Integer) As Double
            If n = 0 Then Return 1
            If n = 1 Then Return x
            Return 2 * x * ChebyshevNth(x, n - 1) - ChebyshevNth(x, n - 2)
        End Function


        ''' <summary>
        ''' Derivative of the recurrence: T'n = 2·T(n−1) + 2x·T'(n−1) − T'(n−2). For n = 2 this
        ''' gives 2x + 2x·1 − 0 = 4x, the derivative of 2x² − 1.
        ''' </summary>
        Private Function ChebyshevDeriv(x As Double, n As Integer) As Double
            If n = 0 Then Return 0
            If n = 1 Then Return 1
            Return 2 * ChebyshevNth(x, n - 1) + 2 * x * ChebyshevDeriv(x, n - 1) - ChebyshevDeriv(x, n - 2)
        End Function

    End Class

    ''' <summary>
    ''' Smooths the data into k+1 evenly spaced knot values and interpolates them with clSpline for
    ''' k ≥ 2; orders 0 and 1 use Poly instead.
    ''' </summary>
    Public Class clSplineCurveFit
        Public Poly As New clPolynome
        Private _k As Integer ' order of fit (1=linear fit, 2= quadratic, etc.) 
        Private _xMin As Double = -1.0 ' minimum value of x for defined range
        Private _xMax As Double = 1.0 ' maximum value of x for defined range
        Private _yMin As Double = -1.0 ' minimum value of y for defined range
        Private _yMax As Double = 1.0 ' maximum value of y for defined range
        Private _spline As New clSpline
        Private _xAvg() As Double
        Private _yAvg() As Double

        Private Function xNormalize(x As Double, ByVal k As Integer) As Double
            If k = 0 Then Return 1.0
            Return Math.Exp(k * Math.Log(x))
        End Function

        ''' <summary>
        ''' lambda_ sets how far the smoothing reaches, as a fraction of the x range. Every branch
        ''' also fills _xAvg and _yAvg, so GetXavg and GetYavg describe the fit for any order.
        ''' </summary>
        Public Sub XYData(x() As Double, y() As Double, ByVal k As Integer, lambda_ As Double)
            If IsNothing(x) OrElse IsNothing(y) Then
                _k = 0
                ReDim Poly.Coeff(0)
                Poly.Coeff(0) = 0.0
                Exit Sub
            End If

            _xMin = ArrayMin(x)
            _xMax = ArrayMax(x)
            _yMin = ArrayMin(y)
            _yMax = ArrayMax(y)
            _k = k
            If _xMin = _xMax Or _yMin = _yMax Then _k = 0
            If _k = 0 Then
                ReDim Poly.Coeff(0)
                Poly.Coeff(0) = 0.0
                For i As Integer = 0 To UBound(y)
                    Poly.Coeff(0) += y(i)
                Next
                Poly.Coeff(0) /= y.Length
                ReDim _xAvg(1)
                _xAvg(0) = _xMin
                _xAvg(1) = _xMax
                ReDim _yAvg(1)
                _yAvg(0) = Poly.Coeff(0)
                _yAvg(1) = Poly.Coeff(0)
            ElseIf _k = 1 Then
                XYData(x, y)
                ReDim _xAvg(1)
                _xAvg(0) = _xMin
                _xAvg(1) = _xMax
                ReDim _yAvg(1)
                _yAvg(0) = Eval(_xMin)
                _yAvg(1) = Eval(_xMax)

            Else

                ReDim _xAvg(k)
                ReDim _yAvg(k)
                ' A positive lambda keeps the weight denominator above zero when a sample sits
                ' exactly on a knot.
                If lambda_ <= 0.0 Then lambda_ = 0.001
                Dim lambda2 As Double
                lambda2 = (_xMax - _xMin) * lambda_
                Dim wtSum As Double
                Dim wtSumY As Double
                For j As Integer = 0 To k
                    _xAvg(j) = _xMin + (_xMax - _xMin) * j / k
                    wtSum = 0.0
                    wtSumY = 0.0
                    Dim wgt As Double

                    For i As Integer = 0 To UBound(x)
                        ' Inverse-distance weight: for x from 0 to 10 with lambda_ = 0.001,
                        ' lambda2 = 0.01, a sample on the knot weighs 100 and one 1 unit away
                        ' about 0.99.
                        wgt = 1.0 / (lambda2 + Math.Abs(x(i) - _xAvg(j)))
                        wtSum += wgt
                        wtSumY += y(i) * wgt
                    Next

                    _yAvg(j) = wtSumY / wtSum

                Next
                Dim sts As Boolean = _spline.XYData(_xAvg, _yAvg)


            End If

        End Sub

        ''' <summary>
        ''' Returns the knot x array itself, not a copy.
        ''' </summary>
        Public Function GetXavg() As Double()
            Return _xAvg
        End Function
        ''' <summary>
        ''' Returns the knot y array itself, not a copy.
        ''' </summary>
        Public Function GetYavg() As Double()
            Return _yAvg
        End Function

        ''' <summary>
        ''' Closed-form linear fit into Poly, the same formula as in clLeastSquare, used for the k =
        ''' 1 case.
        ''' </summary>
        Private Sub XYData(x() As Double, y() As Double)
            Dim i As Integer
            Dim xAvg As Double = 0.0
            Dim yAvg As Double = 0.0
            Dim sx2 As Double
            Dim sxy As Double
            If IsNothing(x) OrElse IsNothing(y) Then
                ReDim Poly.Coeff(0)
                Poly.Coeff(0) = 0.0
                Exit Sub
            End If
            For i = 0 To UBound(x)
                xAvg += x(i)
                yAvg += y(i)
            Next

            xAvg /= x.Length
            yAvg /= y.Length

            sx2 = 0.0
            sxy = 0.0

            For i = 0 To UBound(x)
                sx2 += (x(i) - xAvg) * (x(i) - xAvg)
                sxy += (x(i) - xAvg) * (y(i) - yAvg)
            Next
            If Math.Abs(sx2) < 0.0000000001 Then
                ReDim Poly.Coeff(0)
                Poly.Coeff(0) = 0.0
                Exit Sub
            End If
            ReDim Poly.Coeff(1)
            Poly.Coeff(1) = sxy / sx2
            Poly.Coeff(0) = yAvg - Poly.Coeff(1) * xAvg
        End Sub

        ''' <summary>
        ''' Orders 0 and 1 are held in Poly; from order 2 up the spline is evaluated.
        ''' </summary>
        Public Function Eval(x As Double) As Double
            If _k < 2 Then
                Return Poly.PolyVal(x)
            Else
                Return _spline.Eval(x)
            End If

        End Function

        Public Function EvalDeriv(x As Double) As Double
            If _k < 2 Then
                Return Poly.PolyValDeriv(x)
            Else
                Return _spline.EvalDeriv(x)
            End If

        End Function


    End Class

    ''' <summary>
    ''' Same knot-averaging scheme as clSplineCurveFit, except the knot values use exponential
    ''' weights and are interpolated by clRadialBasisInterp with the cubic basis.
    ''' </summary>
    Public Class clRDBCurveFit
        Public Poly As New clPolynome
        Private _k As Integer ' order of fit (1=linear fit, 2= quadratic, etc.) 
        Private _xMin As Double = -1.0 ' minimum value of x for defined range
        Private _xMax As Double = 1.0 ' maximum value of x for defined range
        Private _yMin As Double = -1.0 ' minimum value of y for defined range
        Private _yMax As Double = 1.0 ' maximum value of y for defined range
        Private _rdb As New clRadialBasisInterp
        Private _xAvg() As Double
        Private _yAvg() As Double

        Private Function xNormalize(x As Double, ByVal k As Integer) As Double
            If k = 0 Then Return 1.0
            Return Math.Exp(k * Math.Log(x))
        End Function

        Public Sub XYData(x() As Double, y() As Double, ByVal k As Integer, lambda_ As Double)
            If IsNothing(x) OrElse IsNothing(y) Then
                _k = 0
                ReDim Poly.Coeff(0)
                Poly.Coeff(0) = 0.0
                Exit Sub
            End If

            _xMin = ArrayMin(x)
            _xMax = ArrayMax(x)
            _yMin = ArrayMin(y)
            _yMax = ArrayMax(y)
            _k = k
            If _xMin = _xMax Or _yMin = _yMax Then _k = 0
            If _k = 0 Then
                ReDim Poly.Coeff(0)
                Poly.Coeff(0) = 0.0
                For i As Integer = 0 To UBound(y)
                    Poly.Coeff(0) += y(i)
                Next
                Poly.Coeff(0) /= y.Length
                ReDim _xAvg(1)
                _xAvg(0) = _xMin
                _xAvg(1) = _xMax
                ReDim _yAvg(1)
                _yAvg(0) = Poly.Coeff(0)
                _yAvg(1) = Poly.Coeff(0)
            ElseIf _k = 1 Then
                XYData(x, y)
                ReDim _xAvg(1)
                _xAvg(0) = _xMin
                _xAvg(1) = _xMax
                ReDim _yAvg(1)
                ' Eval uses Poly here because _k = 1, so these knots lie on the fitted line.
                _yAvg(0) = Eval(_xMin)
                _yAvg(1) = Eval(_xMax)

            Else

                ReDim _xAvg(k)
                ReDim _yAvg(k)
                Dim wtSum As Double
                Dim wtSumY As Double
                Dim avgCloseness As Double
                Dim dist As Double
                For j As Integer = 0 To k
                    _xAvg(j) = _xMin + (_xMax - _xMin) * j / k
                    wtSum = 0.0
                    wtSumY = 0.0
                    avgCloseness = 0.0
                    Dim wgt As Double
                    For i As Integer = 0 To UBound(x)
                        ' avgCloseness is the mean of 1 − |dx|/range over all samples, which lies
                        ' in [0, 1] and sharpens the weights when samples cluster near the knot.
                        avgCloseness += 1.0 - Math.Abs(x(i) - _xAvg(j)) / (_xMax - _xMin)
                    Next
                    avgCloseness /= x.Length

                    For i As Integer = 0 To UBound(x)
                        ' Exponent = −(|dx|/range)·k·(1 + avgCloseness); for k = 4, a sample a
                        ' quarter of the range away with avgCloseness 0.5 gives −1.5, a weight of
                        ' about 0.22.
                        dist = (-Math.Abs(x(i) - _xAvg(j)) / (_xMax - _xMin)) * k * (1.0 + avgCloseness)

                        wgt = Math.Exp(dist)
                        wtSum += wgt
                        wtSumY += y(i) * wgt
                    Next

                    _yAvg(j) = wtSumY / wtSum

                Next
                Dim sts As Boolean = _rdb.XYData(_xAvg, _yAvg, clRadialBasisInterp.RadialBasicFunctionTypeEnum.r3_Cubic, 0.0, "")

            End If

        End Sub

        ''' <summary>
        ''' Returns the knot x array itself, not a copy.
        ''' </summary>
        Public Function GetXavg() As Double()
            Return _xAvg
        End Function
        ''' <summary>
        ''' Returns the knot y array itself, not a copy.
        ''' </summary>
        Public Function GetYavg() As Double()
            Return _yAvg
        End Function

        Private Sub XYData(x() As Double, y() As Double)
            Dim i As Integer
            Dim xAvg As Double = 0.0
            Dim yAvg As Double = 0.0
            Dim sx2 As Double
            Dim sxy As Double
            If IsNothing(x) OrElse IsNothing(y) Then
                ReDim Poly.Coeff(0)
                Poly.Coeff(0) = 0.0
                Exit Sub
            End If
            For i = 0 To UBound(x)
                xAvg += x(i)
                yAvg += y(i)
            Next

            xAvg /= x.Length
            yAvg /= y.Length

            sx2 = 0.0
            sxy = 0.0

            For i = 0 To UBound(x)
                sx2 += (x(i) - xAvg) * (x(i) - xAvg)
                sxy += (x(i) - xAvg) * (y(i) - yAvg)
            Next
            If Math.Abs(sx2) < 0.0000000001 Then
                ReDim Poly.Coeff(0)
                Poly.Coeff(0) = 0.0
                Exit Sub
            End If
            ReDim Poly.Coeff(1)
            Poly.Coeff(1) = sxy / sx2
            Poly.Coeff(0) = yAvg - Poly.Coeff(1) * xAvg
        End Sub

        ''' <summary>
        ''' Orders below 2 are evaluated from Poly, higher orders by the radial-basis interpolator.
        ''' </summary>
        Public Function Eval(x As Double) As Double
            If _k < 2 Then
                Return Poly.PolyVal(x)
            Else
                Return _rdb.Eval(x)
            End If

        End Function

        Public Function EvalDeriv(x As Double) As Double
            If _k < 2 Then
                Return Poly.PolyValDeriv(x)
            Else
                Return _rdb.EvalDeriv(x)
            End If

        End Function
    End Class

    Public Class clPolynome

        ''' <summary>
        ''' Coefficients lowest order first: Coeff(i) multiplies x^i.
        ''' </summary>
        Public Coeff() As Double

        ''' <summary>
        ''' Horner's rule from the highest term down: for Coeff = {1, 2, 3} and x = 2, ((3)·2 + 2)·2
        ''' + 1 = 17.
        ''' </summary>
        Public Function PolyVal(x As Double) As Double
            PolyVal = 0.0
            If IsNothing(Coeff) Then
                Return 0.0
            End If
            For ii As Integer = UBound(Coeff) To 0 Step -1
                PolyVal = PolyVal * x + Coeff(ii)
            Next
        End Function

        ''' <summary>
        ''' Horner's rule over i·Coeff(i) for i ≥ 1; for {1, 2, 3} at x = 2 this gives 3·2·2 + 2 =
        ''' 14, which is 2 + 6x.
        ''' </summary>
        Public Function PolyValDeriv(x As Double) As Double
            Dim yOut As Double = 0.0
            If IsNothing(Coeff) Then
                Return 0.0
            ElseIf Coeff.Length = 1 Then
                Return 0.0
            Else
                For ii As Integer = UBound(Coeff) To 1 Step -1
                    yOut = yOut * x + ii * Coeff(ii)
                Next
            End If

            Return yOut
        End Function

        ''' <summary>
        ''' Second derivative by Horner's rule over i·(i−1)·Coeff(i); for {1, 2, 3} it is the
        ''' constant 6, and fewer than three coefficients give 0.
        ''' </summary>
        Public Function PolyValDeriv2(x As Double) As Double
            Dim yOut As Double = 0.0
            If IsNothing(Coeff) Then
                Return 0.0
            ElseIf Coeff.Length <= 2 Then
                Return 0.0
            Else
                For ii As Integer = UBound(Coeff) To 2 Step -1
                    yOut = yOut * x + ii * (ii - 1) * Coeff(ii)
                Next
            End If

            Return yOut
        End Function
    End Class

End Namespace
