' Fits a two-dimensional radial basis function surface to scattered or gridded (X, Y, Z) samples,
' then evaluates the surface and its partial derivatives at any point. Every other XYZData
' overload forwards to the seven-argument one, which builds a symmetric system of radial terms
' plus a linear polynomial block, solves it with clMatrix, and stores one weight per sample plus
' three linear coefficients. Eval, EvalDerivX and EvalDerivY read those weights, the stored sample
' coordinates and the basis type, so a successful XYZData call must come first; until then they
' return 0. Progress from both matrix assembly and the solver is raised through ProgressPctg, and
' Clone copies the fitted state into a new instance.
Imports CommonFilesUtil.JalneRel.clMatrix

Namespace JalneRel

    Public Class clRadialBasisInterp2D
        ''' <summary>
        ''' Holds one solved weight per sample. It is set to Nothing when a fit fails, which makes
        ''' all three evaluators return 0.
        ''' </summary>
        Private coeff() As Double
        Private Xin() As Double
        Private Yin() As Double
        Private Zin() As Double

        ''' <summary>
        ''' baseA, baseB and baseC are the constant, X and Y coefficients of the linear term added
        ''' to the radial sum.
        ''' </summary>
        Private baseA As Double
        Private baseB As Double
        Private baseC As Double
        ''' <summary>
        ''' The assembled system matrix is kept after the fit. Among the shown members, only Clone
        ''' reads it again.
        ''' </summary>
        Private M(,) As Double

        Public Event ProgressPctg(ByVal count As Integer, ByVal total As Integer)

        ''' <summary>
        ''' Declared WithEvents so the solver's Progress event reaches Mx_Progress.
        ''' </summary>
        Private WithEvents Mx As clMatrix
        Private rbasType As RadialBasicFunctionTypeEnum = RadialBasicFunctionTypeEnum.ThinPlate
        ''' <summary>
        ''' Shape parameter for the MultiQuadratic and Gaussian bases. It also scales the amount
        ''' added to the matrix diagonal.
        ''' </summary>
        Private cParam As Double
        Private extrapolationType As ExtrapolationTypeEnum = ExtrapolationTypeEnum.Free

        ' Inputs :  X_ ... list of X coords
        '           Y_ ... list of Y coords
        '           Z_ ... list of  values
        Public Function XYZData(ByVal X_() As Double, ByVal Y_() As Double, ByVal Z_() As Double, ByRef err As String) As Boolean
            ' Defaults to a thin-plate basis, c = 0 and Free extrapolation.
            Return XYZData(X_, Y_, Z_, RadialBasicFunctionTypeEnum.ThinPlate, 0.0, ExtrapolationTypeEnum.Free, err)
        End Function
        Public Function XYZData(ByVal X_() As Double, ByVal Y_() As Double, ByVal Z_() As Double, ByVal extrapolationType_ As ExtrapolationTypeEnum, ByRef err As String) As Boolean
            Return XYZData(X_, Y_, Z_, RadialBasicFunctionTypeEnum.ThinPlate, 0.0, extrapolationType_, err)
        End Function
        ''' <summary>
        ''' Grid input: Zin(i)(j) is the value at (Xin(i), Yin(j)). The parameters shadow the
        ''' fields, so only Me.Xin touches stored state here.
        ''' </summary>
        Public Function XYZData(ByVal Xin() As Double, ByVal Yin() As Double, ByVal Zin()() As Double, ByVal extrapolationType_ As ExtrapolationTypeEnum, ByRef err As String) As Boolean
            If IsNothing(Xin) OrElse IsNothing(Yin) OrElse IsNothing(Zin) Then
                err = API.Language.GetString("l3728") ' "Nothing found in one or all of the input arrays."
                Me.Xin = Nothing
                Return False
            End If

            ' The extrapolation type is stored before validation, so it stays set even when this
            ' call returns False.
            extrapolationType = extrapolationType_

            If UBound(Zin) <> UBound(Xin) Then
                err = API.Language.GetString("l3785") ' "Wrong dimension relationship between 2D Z array and X array."
                Me.Xin = Nothing
                Return False
            End If
            ' Row 0 is checked on its own first because its length is the reference that every
            ' other row is compared with in the loop.
            If IsNothing(Zin(0)) OrElse UBound(Zin(0)) <> UBound(Yin) Then
                err = API.Language.GetString("l3860") ' "2D Z array and X and Y arrays are with different dimensions."
                Me.Xin = Nothing
                Return False
            End If
            For i = 0 To UBound(Zin)
                If IsNothing(Zin(i)) Then
                    err = API.Language.GetString("l3935") ' "Nothing found in Z 2D array."
                    Me.Xin = Nothing
                    Return False
                End If
                If UBound(Zin(i)) <> UBound(Zin(0)) Then
                    err = API.Language.GetString("l3988") ' "Wrong dimension relationship between rows of 2D Z array."
                    Me.Xin = Nothing
                    Return False
                End If
            Next

            ' Only X is checked for duplicates and ascending order. Y is used as given.
            Dim UniqueXin As New List(Of Double)
            UniqueXin.Add(Xin(0))
            For i = 1 To UBound(Xin)
                If UniqueXin.Contains(Xin(i)) Then
                    err = API.Language.GetString("l4059") ' "X array contains duplicate values. It needs to be unique."
                    Me.Xin = Nothing
                    Return False
                End If
                If Xin(i) < Xin(i - 1) Then
                    err = API.Language.GetString("l4112") ' "X array needs to be sorted in ascending order."
                    Me.Xin = Nothing
                    Return False
                End If
                UniqueXin.Add(Xin(i))
            Next

            ' Flattens the grid row by row, with index i*ny + j. For example, with 2 X values and
            ' 3 Y values, point (i=1, j=2) lands at index 5, the last slot.
            Dim newXin(Xin.Length * Yin.Length - 1) As Double, newYin(Xin.Length * Yin.Length - 1) As Double, newZin(Xin.Length * Yin.Length - 1) As Double
            Dim ix As Integer
            For i = 0 To UBound(Xin)
                For j = 0 To UBound(Yin)
                    ix = i * Yin.Length + j
                    newXin(ix) = Xin(i)
                    newYin(ix) = Yin(j)
                    newZin(ix) = Zin(i)(j)
                Next
            Next

            ' Always forwards the thin-plate basis with c = 0, so grid input cannot pick another
            ' basis.
            Return XYZData(newXin, newYin, newZin, RadialBasicFunctionTypeEnum.ThinPlate, 0.0, extrapolationType_, err)
        End Function
        Public Function XYZData(ByVal X_() As Double, ByVal Y_() As Double, ByVal Z_() As Double, ByVal rbFuncType_ As RadialBasicFunctionTypeEnum, ByVal cFactor_ As Double, ByVal extrapolationType_ As ExtrapolationTypeEnum, ByRef err As String) As Boolean

            err = ""
            extrapolationType = extrapolationType_

            ' The inputs are cloned so later changes by the caller do not alter the fitted
            ' surface.
            Xin = CType(X_.Clone, Double())
            Yin = CType(Y_.Clone, Double())
            Zin = CType(Z_.Clone, Double())

            ' Runs after the clones are stored. On a mismatch the new sample arrays stay in place,
            ' but coeff becomes Nothing.
            If (UBound(Xin) <> UBound(Yin)) Or (UBound(Xin) <> UBound(Zin)) Then
                err = API.Language.GetString("l3647") ' "Wrong dimension relationship between arrays."
                coeff = Nothing
                Return False
            End If

            Me.rbasType = rbFuncType_
            ' The sign of c is ignored. Values up to 1e-8 count as zero, which adds nothing to the
            ' diagonal.
            Me.cParam = Math.Abs(cFactor_)
            Dim i, j As Integer

            ' factC2 is the mean of |x_i*y_i - x_j*y_j| over all ordered pairs, squared, then
            ' times c. For points (1,1) and (2,2) the products are 1 and 4, so the pair sum is 6,
            ' the mean is 1.5, the square is 2.25, and with c = 2 the result is 4.5.
            Dim factC2 As Double = 0.0
            If Me.cParam > 0.00000001 Then
                For i = 0 To UBound(Xin)
                    For j = 0 To UBound(Yin)
                        factC2 += Math.Abs(Xin(i) * Yin(i) - Xin(j) * Yin(j))
                    Next
                Next
                factC2 /= Xin.Length * Xin.Length
                factC2 *= factC2
                factC2 *= Me.cParam
            Else
                Me.cParam = 0.0
                factC2 = 0.0
            End If

            Try
                ' Prepare the augmented Matrix M solving "M * c = Z"
                ' for c values, with (j= n+1, n+2, n+3) for a=c(j-1) other coefficients
                ReDim Me.M(UBound(Xin) + 3, UBound(Xin) + 3)

                ' Only the upper triangle is computed; each entry is mirrored into the lower
                ' triangle below. Progress runs from 1 to n+3, where n is the number of samples.
                For i = 0 To UBound(Xin) + 3
                    RaiseEvent ProgressPctg(i + 1, UBound(Xin) + 4)

                    For j = i To UBound(Xin) + 3
                        ' Rows past the samples belong to the 3x3 polynomial-polynomial block,
                        ' which is all zeros.
                        If i > UBound(Xin) Then
                            M(i, j) = 0.0
                        ElseIf i = j Then
                            ' phi function when points i and j match
                            M(i, j) = Phi(0.0) + factC2
                        ElseIf j <= UBound(Xin) Then
                            ' phi function for the radial part
                            M(i, j) = Phi(Xin(i), Yin(i), Xin(j), Yin(j))
                        Else
                            ' The polynomial columns for sample i hold 1, x_i and y_i, in that
                            ' order.
                            If j = UBound(Xin) + 1 Then
                                M(i, j) = 1
                            ElseIf j = UBound(Xin) + 2 Then
                                M(i, j) = Xin(i)
                            Else
                                M(i, j) = Yin(i)
                            End If
                        End If
                        M(j, i) = M(i, j)
                    Next
                Next

                ' Prepare the z values array Z
                Dim v(UBound(Xin) + 3) As Double
                ' The right side holds the Z values and then three zeros. With the polynomial
                ' rows, these zeros force the weights to sum to zero and to be orthogonal to X and
                ' Y.
                For i = 0 To UBound(Xin) + 3
                    If i <= UBound(Xin) Then
                        v(i) = Zin(i)
                    Else
                        v(i) = 0
                    End If
                Next

                Mx = New clMatrix
                ' Any exception from the solver, or from indexing its result, is caught below and
                ' returned as err.
                Dim sol = Mx.SolveEqu(M, v)

                ' Z_ has the same length as the samples here, because the length check above has
                ' already passed.
                ReDim coeff(UBound(Z_))
                For i = 0 To UBound(Xin)
                    coeff(i) = sol(i)
                Next
                baseA = sol(UBound(Xin) + 1)
                baseB = sol(UBound(Xin) + 2)
                baseC = sol(UBound(Xin) + 3)
                Return True
            Catch ex As Exception
                err = ex.Message
                coeff = Nothing
                Return False
            End Try
        End Function
        Private Function Phi(ByVal X1 As Double, ByVal Y1 As Double, ByVal X2 As Double, ByVal Y2 As Double) As Double
            Dim r2 As Double = (X1 - X2) ^ 2 + (Y1 - Y2) ^ 2
            Return Phi(r2)
        End Function
        ''' <summary>
        ''' Takes the squared distance. For thin plate, r^2 ln r is written as r2*ln(sqrt r2); for
        ''' r2 = 4 that is 4*ln 2, about 2.77. Below 1e-10 it returns 0, which is the limit of the
        ''' function at r = 0. An enum value with no case returns 0.
        ''' </summary>
        Private Function Phi(ByVal r2 As Double) As Double
            Select Case rbasType
                Case RadialBasicFunctionTypeEnum.ThinPlate
                    If r2 < 0.0000000001 Then Return 0.0
                    Return r2 * Math.Log(Math.Sqrt(r2))
                ' With c = 0 this equals the plain distance r, and the Gaussian below equals 1 for
                ' every r.
                Case RadialBasicFunctionTypeEnum.MultiQuadratic
                    Return Math.Sqrt(r2 + cParam * cParam)

                Case RadialBasicFunctionTypeEnum.Gaussian
                    Return Math.Exp(-r2 * cParam * cParam)

                Case RadialBasicFunctionTypeEnum.Biharmonic3D ' Biharmonic... 3D surface
                    Return Math.Sqrt(r2)

                Case RadialBasicFunctionTypeEnum.Triharmonic3D ' Triharmonic ... 3D curves
                    Return Math.Pow(Math.Sqrt(r2), 3)
            End Select
        End Function

        ''' <summary>
        ''' Uses the chain rule, dPhi/dr times (X1-X2)/r; the variable dy holds that X direction
        ''' cosine. The derivatives of Phi with respect to r are 2r ln r + r, r/sqrt(r^2+c^2),
        ''' -2rc^2*Phi, 1 and 3r^2. At coincident points dy is 0, so every case returns 0.
        ''' </summary>
        Private Function PhiDerivX(ByVal X1 As Double, ByVal Y1 As Double, ByVal X2 As Double, ByVal Y2 As Double) As Double
            ' Phi derivative along X
            Dim dist2 As Double = (X1 - X2) ^ 2 + (Y1 - Y2) ^ 2
            Dim dist As Double = Math.Sqrt(dist2)
            Dim dy As Double = If(dist > 0.0, (X1 - X2) / dist, 0.0)
            Select Case rbasType
                Case RadialBasicFunctionTypeEnum.ThinPlate
                    ' Guards Math.Log against a zero distance.
                    If dist2 < 0.00000000001 Then Return 0.0
                    Return dy * (2 * dist * Math.Log(dist) + dist)

                Case RadialBasicFunctionTypeEnum.MultiQuadratic
                    Return dy * dist / Phi(dist2)

                Case RadialBasicFunctionTypeEnum.Gaussian
                    Return -dy * 2 * dist * cParam * cParam * Phi(dist2)

                Case RadialBasicFunctionTypeEnum.Biharmonic3D
                    Return dy

                Case RadialBasicFunctionTypeEnum.Triharmonic3D
                    Return 3 * dy * dist2
            End Select
        End Function
        ''' <summary>
        ''' Swapping the X and Y roles lets the X-derivative code compute the Y derivative.
        ''' </summary>
        Private Function PhiDerivY(ByVal X1 As Double, ByVal Y1 As Double, ByVal X2 As Double, ByVal Y2 As Double) As Double
            ' Phi derivative along Y
            Return PhiDerivX(Y1, X1, Y2, X2)
        End Function

        ' Main function. Evaluates the system. In X,Y 
        Public Function Eval(ByVal Xin_ As Double, ByVal Yin_ As Double) As Double
            ' Returns 0 when no successful fit exists.
            If IsNothing(coeff) OrElse coeff.Length = 0 Then Return 0.0

            Dim yout_ = 0.0
            Dim xx As Double = Xin_
            Dim yy As Double = Yin_
            Select Case extrapolationType
                Case ExtrapolationTypeEnum.Free

                ' Clamps to the first and last stored samples, not to their minimum and maximum.
                ' For grid input these are the X extremes, because X is checked to be ascending,
                ' and the first and last Y values.
                Case ExtrapolationTypeEnum.Constant
                    If Xin_ < Xin(0) Then
                        xx = Xin(0)
                    ElseIf Xin_ > Xin(UBound(Xin)) Then
                        xx = Xin(UBound(Xin))
                    End If
                    If Yin_ < Yin(0) Then
                        yy = Yin(0)
                    ElseIf Yin_ > Yin(UBound(Yin)) Then
                        yy = Yin(UBound(Yin))
                    End If
            End Select

            If extrapolationType = ExtrapolationTypeEnum.Constant Then
                If xx < Xin(0) Then xx = Xin(0)
                If xx > Xin(UBound(Xin)) Then xx = Xin(UBound(Xin))
            End If

            ' The result is the weighted radial sum plus the linear term a + b*x + c*y.
            For i = 0 To UBound(coeff)
                yout_ += coeff(i) * Phi(xx, yy, Xin(i), Yin(i))
            Next
            yout_ += baseA + xx * baseB + yy * baseC
            Return yout_
        End Function
        ''' <summary>
        ''' Uses the raw point with no clamping, whatever extrapolation type is set.
        ''' </summary>
        Public Function EvalDerivX(ByVal Xin As Double, ByVal Yin As Double) As Double
            If IsNothing(coeff) OrElse coeff.Length = 0 Then Return 0.0

            Dim ss = 0.0
            For i As Integer = 0 To UBound(coeff)
                ss += coeff(i) * PhiDerivX(Xin, Yin, Me.Xin(i), Me.Yin(i))
            Next
            ' The linear term contributes only baseB to the X derivative.
            ss += baseB
            Return ss
        End Function
        Public Function EvalDerivY(ByVal Xin As Double, ByVal Yin As Double) As Double
            If IsNothing(coeff) OrElse coeff.Length = 0 Then Return 0.0

            Dim ss = 0.0
            For i As Integer = 0 To UBound(coeff)
                ss += coeff(i) * PhiDerivY(Xin, Yin, Me.Xin(i), Me.Yin(i))
            Next
            ' The linear term contributes only baseC to the Y derivative.
            ss += baseC
            Return ss
        End Function

        ''' <summary>
        ''' The same event also carries matrix assembly progress, so count and total restart between
        ''' the two phases.
        ''' </summary>
        Private Sub Mx_Progress(ByVal count As Integer, ByVal total As Integer) Handles Mx.Progress
            RaiseEvent ProgressPctg(count, total)
        End Sub

        ''' <summary>
        ''' Arrays are copied element by element, so the clone shares no arrays with this instance.
        ''' It gets a new clMatrix only if this instance has one.
        ''' </summary>
        Public Function Clone() As clRadialBasisInterp2D
            Dim x As New clRadialBasisInterp2D

            If Not IsNothing(coeff) Then
                ReDim x.coeff(UBound(coeff))
                System.Array.Copy(coeff, x.coeff, coeff.Length)
            End If

            If Not IsNothing(Xin) Then
                ReDim x.Xin(UBound(Xin))
                System.Array.Copy(Xin, x.Xin, Xin.Length)
            End If

            If Not IsNothing(Yin) Then
                ReDim x.Yin(UBound(Yin))
                System.Array.Copy(Yin, x.Yin, Yin.Length)
            End If

            If Not IsNothing(Zin) Then
                ReDim x.Zin(UBound(Zin))
                System.Array.Copy(Zin, x.Zin, Zin.Length)
            End If

            ' The system matrix is copied cell by cell, and any exception during the copy is
            ' swallowed.
            If Not IsNothing(M) Then
                Try
                    ReDim x.M(M.GetLength(0) - 1, M.GetLength(1) - 1)
                    For i As Integer = 0 To M.GetLength(0) - 1
                        For j As Integer = 0 To M.GetLength(1) - 1
                            x.M(i, j) = M(i, j)
                        Next
                    Next

                Catch ex As Exception
                End Try
            End If

            If Not IsNothing(Mx) Then
                x.Mx = New clMatrix
            End If

            x.rbasType = Me.rbasType
            x.baseA = Me.baseA
            x.baseB = Me.baseB
            x.baseC = Me.baseC
            x.cParam = Me.cParam
            x.extrapolationType = Me.extrapolationType

            Return x
        End Function
    End Class

End Namespace
