Imports System.Math
Namespace JalneRel
''' <summary>
''' Radial Basis scatterd Data interpolation class
''' </summary>
Public Class clRadialBasisInterp
    ''' <summary>
    ''' Fits y = sum of coeffs(i)*rbf(x, X(i)) + constTerm + lineTerm*x, with one weight for each
    ''' data point.
    ''' </summary>
    Private coeffs() As Double     'Coeff vector
    Public X() As Double       'X,Y for Data points
    Public Y() As Double
    Private constTerm As Double       'const and 
    Private lineTerm As Double       '       line components
    ''' <summary>
    ''' For n points the size is n+2: n basis rows, plus one row for the constant term and one for
    ''' the line term.
    ''' </summary>
    Private interpMatrix(,) As Double    'the interpo matrx (n+2)x(n+2)
    Private WithEvents Mx As clMatrix   'Matrix object to solve Equ

    Private rbfType As RadialBasicFunctionTypeEnum = RadialBasicFunctionTypeEnum.ThinPlate  'the selected type
    ''' <summary>
    ''' Serves two roles: the smoothing weight on the diagonal, and the shape value inside
    ''' MultiQuadratic and Gaussian.
    ''' </summary>
    Private lambda As Double  'Default scalig factor for MultiQuadratic (lambda in Eq)

    ''' <summary>
    ''' Clone
    ''' </summary>
    Public Function Clone() As clRadialBasisInterp
        Clone = New clRadialBasisInterp

        ' The arrays are copied, so refitting either object leaves the other unchanged. Mx is not
        ' copied; XYData creates a new one on each fit.
        If Not IsNothing(coeffs) Then Clone.coeffs = coeffs.Clone
        If Not IsNothing(X) Then Clone.X = X.Clone
        If Not IsNothing(Y) Then Clone.Y = Y.Clone
        If Not IsNothing(interpMatrix) Then Clone.interpMatrix = interpMatrix.Clone
        Clone.constTerm = constTerm
        Clone.lineTerm = lineTerm
        Clone.rbfType = rbfType
        Clone.lambda = lambda
    End Function
    ''' <summary>
    ''' Build the Interpolation Matrix and solve the Equ to compute the coeff
    ''' </summary>
    Public Function XYData(ByVal Xin As List(Of Double), ByVal Yin As List(Of Double)) As Boolean
        ' Returns False before any stored data is touched, so the previous fit stays usable.
        If IsNothing(Xin) OrElse IsNothing(Yin) OrElse Xin.Count = 0 OrElse Yin.Count = 0 Then
            Return False
        End If

        Dim Xin_() As Double = Xin.ToArray
        Dim Yin_() As Double = Yin.ToArray

        Return XYData(Xin_, Yin_, RadialBasicFunctionTypeEnum.ThinPlate, 0, "")
    End Function
    ''' <summary>
    ''' Build the Interpolation Matrix and solve the Equ to compute the coeff. This is using thin plate function type
    ''' as default
    ''' </summary>
    Public Function XYData(ByVal X_() As Double, ByVal Y_() As Double) As Boolean
        Return XYData(X_, Y_, RadialBasicFunctionTypeEnum.ThinPlate, 0, "")
    End Function
    ''' <summary>
    ''' Build the Interpolation Matrix and solve the Equ to compute the coeff. This YXData return an err msg.
    ''' </summary>
    Public Function XYData(ByVal Xin As List(Of Double), ByVal Yin As List(Of Double), ByRef err As String) As Boolean
        If IsNothing(Xin) OrElse IsNothing(Yin) OrElse Xin.Count = 0 OrElse Yin.Count = 0 Then
            err = A.t.ex(3618)
            Return False
        End If
        Dim Xin_() As Double = Xin.ToArray
        Dim Yin_() As Double = Yin.ToArray
        Return XYData(Xin_, Yin_, RadialBasicFunctionTypeEnum.ThinPlate, 0, err)
    End Function
    ''' <summary>
    ''' Build the Interpolation Matrix and solve the Equ to compute the coeff. This is using thin plate function type
    ''' as default. This YXData return an err msg.
    ''' </summary>
    Public Function XYData(ByVal X_() As Double, ByVal Y_() As Double, ByRef err As String) As Boolean
        Return XYData(X_, Y_, RadialBasicFunctionTypeEnum.ThinPlate, 0, err)
    End Function
    ''' <summary>
    ''' Builds the interpolation matrix (coeff) that later will be passed to the solver to get the corresponding 
    ''' Radial Basis Function
    ''' </summary>
    ''' <param name="X_">Independent Variable</param>
    ''' <param name="Y_">Dependent Variable</param>
    ''' <param name="rbFuncType_">Radial Basis Fucntion</param>
    ''' <param name="lambda_">MultiQuadratic scalar factor (expected a very small number i.e 0.001).
    ''' That corresponds to the Smothness of the Approximation 
    ''' Loosely, a function is said to be smooth if it is very differentiable, i.e., when you differentiate it at any point,
    ''' not only does it exist, but it is continuous. To be smoother, means that you can differentiate that function
    ''' more often, so its derivative is continuous more times.
    ''' In mathematical analysis, smoothness of a C^k function f is a statement about the degree to which f can 
    ''' be differentiated. If f is k-times continuously differentiable, then f is said to be of class C^k
    ''' In mathematical analysis, smoothness of a C-infinity function f is a statement about the degree to which f can 
    ''' be differentiated. If f is infinitely differentiable (Meaning Differentiating f any number of times will result in  
    ''' a continuous function), then f is said to be of class C-infinity
    ''' </param>
    Public Function XYData(ByVal X_() As Double, ByVal Y_() As Double, ByVal rbFuncType_ As RadialBasicFunctionTypeEnum,
                   ByVal lambda_ As Double, ByRef err As String) As Boolean
        Dim i As Integer, j As Integer

        err = ""
        ' The inputs are copied, so later changes to the caller's arrays do not alter the fit.
        coeffs = Nothing
        X = X_.Clone
        Y = Y_.Clone
        ' X and Y must have the same length.
        If UBound(X) <> UBound(Y) Then
            err = A.t.ex(3647)
            Return False
        End If
        rbfType = rbFuncType_ : lambda = Abs(lambda_)
        ' Abs above makes the sign irrelevant. Any value under 1e-6 counts as zero and turns
        ' smoothing off.
        If lambda < 0.000001 Then lambda = 0 'Safe, when double is almost zero
        'Compute The Smotning (Smoothing) Factor =============================
        Dim Lam As Double = 0.0
        Dim lam2 As Double = 0
        If lambda > 0 Then
            For i = 0 To UBound(X)
                For j = 0 To UBound(X)
                    ' Example: X = {1, 2}, Y = {3, 5}. Both off-diagonal pairs give |1*5 - 2*3| =
                    ' 1, the sum is 2, Lam = 2/4 = 0.5 and lam2 = 0.25.
                    Lam += Abs(X(i) * Y(j) - X(j) * Y(i))
                Next j
            Next i
            ' Divides by all n^2 ordered pairs, including the diagonal pairs that add zero.
            Lam /= (X.Length * X.Length)
            lam2 = Lam * Lam
        End If
        '=====================================================================
        Try
            ReDim interpMatrix(UBound(X) + 2, UBound(X) + 2)
            For i = 0 To UBound(X) + 2
                For j = i To UBound(X) + 2
                    ' The diagonal holds rbf at zero distance plus the smoothing term. For ThinPlate,
                    ' Biharmonic3D and Triharmonic3D, rbf at zero distance is 0.
                    If i = j Then
                        If i <= UBound(X) Then interpMatrix(i, j) = rbf(X(i), X(j)) Else interpMatrix(i, j) = 0
                        If lambda > 0 Then interpMatrix(i, j) += lam2 * lambda 'Add the smoothing factor in the diagonal elements
                    ElseIf i > UBound(X) Then
                        interpMatrix(i, j) = 0
                    ElseIf j <= UBound(X) Then
                        interpMatrix(i, j) = rbf(X(i), X(j))
                    ElseIf j = UBound(X) + 1 Then
                        interpMatrix(i, j) = 1
                    ElseIf j = UBound(X) + 2 Then
                        interpMatrix(i, j) = X(i)
                    Else
                        interpMatrix(i, j) = 0
                    End If
                    ' Only j >= i is visited, so each lower element is written once from its upper
                    ' partner and the matrix stays symmetric.
                    interpMatrix(j, i) = interpMatrix(i, j)

                Next j
            Next i

            Dim bb() As Double
            ' The right-hand side is Y for the point rows and 0 for the two constraint rows.
            ReDim bb(UBound(X) + 2)
            For i = 0 To UBound(X) + 2
                If i <= UBound(X) Then
                    bb(i) = Y(i)
                Else
                    bb(i) = 0
                End If
            Next i

            Mx = New clMatrix
            Dim w() As Double
            ' Any exception thrown here is caught below and returned in err. With lambda 0 and
            ' ThinPlate, Biharmonic3D or Triharmonic3D, two equal X values give two equal rows, so
            ' the system has no unique solution.
            w = Mx.SolveEqu(interpMatrix, bb)

            ' After the length check, UBound(Y) equals UBound(X).
            ReDim coeffs(UBound(Y))
            For i = 0 To UBound(X)
                coeffs(i) = w(i)
            Next i
            ' Layout of w: n point weights, then the constant term, then the slope.
            constTerm = w(UBound(X) + 1)
            lineTerm = w(UBound(X) + 2)

            Return True
        Catch ex As Exception
            err = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Returns the evaluated radial basic function between the vector x - xi
    ''' where x is a value of interest of the independent variable and xi el of the indepedent 
    ''' variable arr (for i= 1 to n)
    ''' </summary>
    ''' <param name="a">x-Value</param>
    ''' <param name="b">xi-Value</param>
    Private Function rbf(ByVal a As Double, ByVal b As Double) As Double
        ' Only the squared distance is passed on, so the sign of a - b does not matter.
        Dim c As Double = (a - b) ^ 2
        rbf = rbf(c)
    End Function
    ''' <summary>
    ''' Returns the evaluated radial basic function at c=Squared Distance. c=Sqr(x-xi) where x is the 
    ''' Independent Variable at which the function is going to be evaluated and xi is the particular value
    ''' of the Indepedent Variable Arr.  
    ''' </summary>
    ''' <param name="c">c=(x-xi)^2, Squared Distance</param>
    Private Function rbf(ByVal c As Double) As Double
        Select Case rbfType
            Case RadialBasicFunctionTypeEnum.ThinPlate
                ' c*Log(Sqrt(c)) is r^2*ln r, with r the distance. Below 1e-10 it returns 0, the
                ' limit as r goes to 0; Log(0) is -Infinity, and 0 times that would give NaN.
                If c < 0.0000000001 Then rbf = 0 Else rbf = c * Log(Sqrt(c)) 'Log: Natural Log (Euler Number)
            Case RadialBasicFunctionTypeEnum.MultiQuadratic
                rbf = Sqrt(c + lambda * lambda)
            Case RadialBasicFunctionTypeEnum.Gaussian
                rbf = Exp(-c * lambda * lambda)
            Case RadialBasicFunctionTypeEnum.Biharmonic3D
                rbf = Sqrt(c)
            Case RadialBasicFunctionTypeEnum.Triharmonic3D
                rbf = Sqrt(c) ^ 3
        End Select
    End Function
    ''' <summary>
    ''' Returns the evaluated radial basic function derivative between the vector x - xi
    ''' where x is a value of interest of the independent variable and xi el of the indepedent 
    ''' variable arr (for i= 1 to n)
    ''' </summary>
    ''' <param name="a">x-Value</param>
    ''' <param name="b">xi-Value</param>
    Private Function rbfD(ByVal a As Double, ByVal b As Double) As Double
        Dim c As Double = (a - b) ^ 2
        Dim z As Double = Sqrt(c)
        ' xx is the sign of a - b, so each case is the derivative in r multiplied by dr/da.
        Dim xx As Double = If(z = 0, 0, (a - b) / z)
        Select Case rbfType
            Case RadialBasicFunctionTypeEnum.ThinPlate
                ' d/dr of r^2*ln r is 2r*ln r + r. The guard keeps Log away from 0, as in rbf.
                If c < 0.00000000001 Then rbfD = 0 Else rbfD = xx * (2 * z * Log(z) + z)
            Case RadialBasicFunctionTypeEnum.MultiQuadratic
                rbfD = xx * z / rbf(c)
            Case RadialBasicFunctionTypeEnum.Gaussian
                rbfD = -xx * 2 * z * lambda * lambda * rbf(c)
            Case RadialBasicFunctionTypeEnum.Biharmonic3D
                ' d/dr of r is 1.
                rbfD = xx
            Case RadialBasicFunctionTypeEnum.Triharmonic3D
                ' d/dr of r^3 is 3r^2, which equals 3c.
                rbfD = 3 * xx * c
        End Select
    End Function
    ''' <summary>
    ''' Evaluates the interp at xout
    ''' </summary>
    Public Function Eval(ByVal Xin As Double) As Double
        ' Returns 0 until a fit has succeeded.
        If IsNothing(coeffs) OrElse coeffs.Length = 0 Then Return 0
        Dim i As Integer
        Dim u As Double = 0

        For i = 0 To UBound(coeffs)
            u += coeffs(i) * rbf(Xin, X(i))
        Next i

        ' The polynomial part is added once, outside the loop.
        u = u + constTerm + Xin * lineTerm

        Return u
    End Function
    ''' <summary>
    ''' Evaluates the interp derivative at xout
    ''' </summary>
    Public Function EvalDeriv(ByVal Xin As Double) As Double
        If IsNothing(coeffs) OrElse coeffs.Length = 0 Then Return 0

        Dim i As Integer
        Dim d As Double = 0
        For i = 0 To UBound(coeffs)
            d += coeffs(i) * rbfD(Xin, X(i))
        Next i

        ' The constant term drops out of the slope; the line term contributes its slope.
        d += lineTerm

        Return d
    End Function
    ''' <summary>
    ''' Radial Function Type Enumeration to be used. 
    ''' For smoother results use thinplate or triharmonic3D function types
    ''' </summary>
    Public Enum RadialBasicFunctionTypeEnum
        ''' <summary>
        ''' rbf computes c*Log(Sqrt(c)), which is r^2*ln r with r the distance.
        ''' </summary>
        ThinPlate = 0          '= x^2*Log(x^2)
        MultiQuadratic         '= sqrt(x^2+lambda^2)
        Gaussian               '= Exp(-alambda^2*x^2)   Mean (a>0) Ranged(Strong decay)
        Biharmonic3D           '= Sqrt(x^2)             Not Ranged               
        Triharmonic3D          '= [Sqrt(x^2)]^3         Not Ranged (Strong growth)
        r3_Cubic = Triharmonic3D
    End Enum
End Class
End Namespace
