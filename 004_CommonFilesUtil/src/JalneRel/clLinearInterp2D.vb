' Bilinear interpolation over a rectangular grid, where Z(i)(j) is the value at X(i), Y(j).
' XYZData checks the grid, stores it and sets the extrapolation mode. Eval finds the enclosing
' cell on each axis and blends its four corner values. Beyond the grid, Eval either holds the edge
' value or, in Linear mode, adds a first-order term from EvalDerivX and EvalDerivY. XYZData must
' succeed before Eval returns anything but 0, and Clone gives an independent copy of the stored
' state.
Namespace JalneRel
Public Class clLinearInterp2D
    Dim X() As Double 'X-grid
    Dim Y() As Double 'Y-grid
    ''' <summary>
    ''' Indexed first by X position, then by Y position, so each Z(i) holds one value per Y grid
    ''' point.
    ''' </summary>
    Dim Z()() As Double  'definte the grid
    Public Event ProgressPctg(ByVal count As Integer, ByVal total As Integer)
    ''' <summary>
    ''' Read by Eval and both derivative functions; it stays Constant until XYZData is called.
    ''' </summary>
    Dim _extrapolType As ExtrapolationTypeEnum = ExtrapolationTypeEnum.Constant

    ''' <summary>
    ''' Returns True only when Z is a full rectangle of X.Length rows by Y.Length columns and both
    ''' axes strictly increase; otherwise err gets a translated message and the result is False. X
    ''' and Y are stored as copies, but Array.Clone on Z copies only the outer array, so the rows
    ''' stay shared with the caller.
    ''' </summary>
    Public Function XYZData(ByVal X_() As Double, ByVal Y_() As Double, ByVal Z_()() As Double, ByVal extrapolationType_ As ExtrapolationTypeEnum, ByRef err As String) As Boolean
        Dim i As Integer, j As Integer
        Dim chkL As List(Of Double), chkB As List(Of Boolean)

        err = ""
        If (IsNothing(X_) Or IsNothing(Y_) Or IsNothing(Z_)) Then
            err = myTrans.translateErrMsg(3728)  'input is nothing.
            ' With X cleared, Eval returns 0 until a later call loads a valid grid.
            X = Nothing
            Return False
        End If

        _extrapolType = extrapolationType_
        X = X_.Clone
        Y = Y_.Clone
        'dimensions
        If UBound(Z_) <> UBound(X) Then
            err = myTrans.translateErrMsg(3785) 'Dimension mismatch
            X = Nothing
            Return False
        End If
        If IsNothing(Z_(0)) Then
            err = myTrans.translateErrMsg(3860) 'dimension of Z is nothing
            X = Nothing
            Return False
        Else
            If UBound(Z_(0)) <> UBound(Y) Then
                err = myTrans.translateErrMsg(3860) 'Dimension mismatch
                X = Nothing
                Return False
            End If
        End If
        ' Every row must exist and have the same length as row 0, which was already matched to Y.
        For i = 0 To UBound(Z_)
            If IsNothing(Z_(i)) Then
                err = myTrans.translateErrMsg(3935) 'dimension of Z is nothing
                X = Nothing
                Return False
            End If
            If UBound(Z_(i)) <> UBound(Z_(0)) Then
                err = myTrans.translateErrMsg(3988) 'the input is not sqaure
                X = Nothing
                Return False
            End If
        Next



        ReDim Z(UBound(Z_))
        Z = Z_.Clone
        chkL = New List(Of Double)
        chkL.Add(X(0))
        ' Contains rejects a value repeated anywhere earlier, and the comparison rejects a
        ' downward step, so X must be strictly increasing: {0,5,5} fails on the repeat and {0,5,3}
        ' fails on the order. The cell searches in Eval depend on this.
        For i = 1 To UBound(X)
            If chkL.Contains(X(i)) Then
                err = myTrans.translateErrMsg(4059) 'Repeated value
                X = Nothing
                Return False
            End If
            If X(i) < X(i - 1) Then
                err = myTrans.translateErrMsg(4112) 'It is not montonic increasing
                X = Nothing
                Return False
            Else
                chkL.Add(X(i))
            End If
        Next

        chkL = New List(Of Double)
        ' Guards an empty Y, whose UBound is -1; the loop below then does not run.
        If UBound(Y) >= 0 Then chkL.Add(Y(0))
        For i = 1 To UBound(Y)
            If chkL.Contains(Y(i)) Then
                err = myTrans.translateErrMsg(4155) 'Repeated value
                Y = Nothing
                Return False
            End If
            If Y(i) < Y(i - 1) Then
                err = myTrans.translateErrMsg(4208) 'It is not montonic increasing
                Y = Nothing
                Return False
            Else
                chkL.Add(Y(i))
            End If
        Next

        Return True
    End Function
    ''' <summary>
    ''' Evaluate
    ''' </summary>
    Public Function [Eval](ByVal Xin_ As Double, ByVal Yin_ As Double) As Double
        ' At least two X points are required, because the derivative code uses the first two or
        ' last two X nodes.
        If IsNothing(X) OrElse X.Length < 2 Then
            [Eval] = 0
            Exit Function
        End If

        Dim il As Integer, ir As Integer
        Dim il2 As Integer, ir2 As Integer
        Dim Xin, Yin As Double
        Xin = Xin_ : Yin = Yin_
        Dim bln_Extra As Boolean

        ' Any exception inside, such as an index error on a grid with one Y point, makes the
        ' result 0.
        Try
            bln_Extra = False
            ' The query is clamped onto the grid edge, while Xin_ and Yin_ keep the original point
            ' for the extrapolation term below.
            If Xin < X(0) Then
                Xin = X(0)
                bln_Extra = If(_extrapolType = ExtrapolationTypeEnum.Linear, True, False)
            ElseIf Xin > X(UBound(X)) Then
                Xin = X(UBound(X))
                bln_Extra = If(_extrapolType = ExtrapolationTypeEnum.Linear, True, False)
            End If
            If Yin < Y(0) Then
                Yin = Y(0)
                bln_Extra = If(_extrapolType = ExtrapolationTypeEnum.Linear, True, False)
            ElseIf Yin > Y(UBound(Y)) Then
                Yin = Y(UBound(Y))
                bln_Extra = If(_extrapolType = ExtrapolationTypeEnum.Linear, True, False)
            End If

            ' A linear scan sets il and ir so that X(il) <= Xin < X(ir). At or past either end,
            ' both indexes point at the same edge node.
            If Xin <= X(0) Then
                il = 0 : ir = 0
            ElseIf Xin >= X(UBound(X)) Then
                il = UBound(X) : ir = UBound(X)
            Else
                Dim ii As Integer
                For ii = 0 To UBound(X) - 1
                    If Xin >= X(ii) And Xin < X(ii + 1) Then
                        il = ii
                        ir = ii + 1
                        Exit For
                    End If
                Next
            End If
            ' Xm is the weight of the left node. With X = {0, 10} and Xin = 2.5, Xm = 1 - 2.5/10 =
            ' 0.75. When il = ir, both corners are the same node, so Xm has no effect.
            Dim Xm As Double = 1
            If il = ir Then
                If il = 0 Then Xm = 1
                If il = UBound(X) Then Xm = 0
            Else
                Xm = 1 - (Xin - X(il)) / (X(ir) - X(il))

            End If

            If Yin <= Y(0) Then
                il2 = 0 : ir2 = 0
            ElseIf Yin >= Y(UBound(Y)) Then
                il2 = UBound(Y) : ir2 = UBound(Y)
            Else
                Dim ii As Integer

                For ii = 0 To UBound(Y) - 1
                    If Yin >= Y(ii) And Yin < Y(ii + 1) Then
                        il2 = ii
                        ir2 = ii + 1
                        Exit For
                    End If
                Next
            End If
            Dim Ym As Double = 1
            If il2 = ir2 Then
                If il2 = 0 Then Ym = 1
                If il2 = UBound(Y) Then Ym = 0
            Else
                Ym = 1 - (Yin - Y(il2)) / (Y(ir2) - Y(il2))
            End If


            ' The four corners of the cell: v1 and v2 lie on row il2, and v3 and v4 lie on row
            ' ir2.
            Dim v1 As Double = Z(il)(il2)
            Dim v2 As Double = Z(ir)(il2)
            Dim v3 As Double = Z(il)(ir2)
            Dim v4 As Double = Z(ir)(ir2)

            Dim vg1, vg2, tempV As Double
            ' The blend runs along X on each of the two Y rows, then between those rows along Y.
            ' With corners 0 and 20 on both rows and Xm = 0.75, both vg1 and vg2 are 5, so the
            ' result is 5.
            vg1 = v1 * Xm + v2 * (1 - Xm)
            vg2 = v3 * Xm + v4 * (1 - Xm)
            tempV = vg1 * Ym + vg2 * (1 - Ym)

            ' The offset from the clamped point is multiplied by the slope at that edge. With X =
            ' {0, 10}, Z going from 0 to 20 and Xin_ = 12, the clamped value is 20, the slope is
            ' 2, and the result is 20 + 2*2 = 24.
            If _extrapolType = ExtrapolationTypeEnum.Linear And bln_Extra Then
                tempV += (Xin_ - Xin) * EvalDerivX(Xin, Yin) + (Yin_ - Yin) * EvalDerivY(Xin, Yin)
            End If

            [Eval] = tempV
        Catch ex As Exception
            [Eval] = 0
        End Try
    End Function
    ''' <summary>
    ''' Evaluation of derivative along X 
    ''' </summary>
    Public Function EvalDerivX(ByVal Xin As Double, ByVal Yin As Double) As Double
        Dim il2, ir2 As Integer

        Try
            ' In Constant mode the value is flat outside the X range, so the slope there is 0.
            If _extrapolType = ExtrapolationTypeEnum.Constant Then
                Select Case True
                    Case Xin < X(0)
                        EvalDerivX = 0
                        Exit Function
                    Case Xin > X(UBound(X))
                        EvalDerivX = 0
                        Exit Function
                End Select
            End If
            ' A Y outside the grid is moved to the nearest Y edge by recursion in both modes, so
            ' the slope is taken along that edge row.
            If Yin < Y(0) Then
                EvalDerivX = EvalDerivX(Xin, Y(0))
                Exit Function
            ElseIf Yin > Y(UBound(Y)) Then
                EvalDerivX = EvalDerivX(Xin, Y(UBound(Y)))
                Exit Function
            End If

            If Yin <= Y(0) Then
                il2 = 0 : ir2 = 0
            ElseIf Yin >= Y(UBound(Y)) Then
                il2 = UBound(Y) : ir2 = UBound(Y)
            Else
                Dim ii As Integer

                For ii = 0 To UBound(Y) - 1
                    If Yin >= Y(ii) And Yin < Y(ii + 1) Then
                        il2 = ii
                        ir2 = ii + 1
                        Exit For
                    End If
                Next
            End If

            Dim Ym As Double = 1
            If il2 = ir2 Then
                If il2 = 0 Then Ym = 1
                If il2 = UBound(Y) Then Ym = 0
            Else
                Ym = 1 - (Yin - Y(il2)) / (Y(ir2) - Y(il2))
            End If

            Dim gdx1, gdx2, gdy As Double
            ' At or beyond either end, the slope of the first or last X segment is used, matching
            ' Eval's Linear extrapolation.
            If Xin <= X(0) Then
                gdx1 = (Z(1)(il2) - Z(0)(il2)) / (X(1) - X(0))
                gdx2 = (Z(1)(ir2) - Z(0)(ir2)) / (X(1) - X(0))
            ElseIf Xin >= X(UBound(X)) Then
                gdx1 = (Z(UBound(X))(il2) - Z(UBound(X) - 1)(il2)) / (X(UBound(X)) - X(UBound(X) - 1))
                gdx2 = (Z(UBound(X))(ir2) - Z(UBound(X) - 1)(ir2)) / (X(UBound(X)) - X(UBound(X) - 1))
            Else
                Dim i As Integer = 0
                ' The loop leaves i on the segment that contains Xin; Xin strictly inside the
                ' range and X strictly increasing ensure one segment matches.
                For i = 0 To UBound(X) - 1
                    If Xin >= X(i) And Xin < X(i + 1) Then
                        Exit For
                    End If
                Next
                gdx1 = (Z(i + 1)(il2) - Z(i)(il2)) / (X(i + 1) - X(i))
                gdx2 = (Z(i + 1)(ir2) - Z(i)(ir2)) / (X(i + 1) - X(i))
            End If

            ' The segment slopes of the two Y rows are blended with the same Y weight that Eval
            ' uses, giving the exact partial derivative of the bilinear surface.
            gdy = gdx1 * Ym + gdx2 * (1 - Ym)
            EvalDerivX = gdy
        Catch ex As Exception
            EvalDerivX = 0
        End Try
    End Function
    ''' <summary>
    ''' evaluation of derivative along Y
    ''' </summary>
    Public Function EvalDerivY(ByVal Xin As Double, ByVal Yin As Double) As Double

        Dim il, ir As Integer

        Try
            ' This mirrors EvalDerivX with the axes swapped: the slope is 0 outside Y in Constant
            ' mode, and X is clamped by recursion.
            If _extrapolType = ExtrapolationTypeEnum.Constant Then
                Select Case True
                    Case Yin < Y(0)
                        EvalDerivY = 0
                        Exit Function

                    Case Yin > Y(UBound(Y))
                        EvalDerivY = 0
                        Exit Function
                End Select
            End If
            If Xin < X(0) Then
                EvalDerivY = EvalDerivY(X(0), Yin)
                Exit Function
            ElseIf Xin > X(UBound(X)) Then
                EvalDerivY = EvalDerivY(X(UBound(X)), Yin)
                Exit Function
            End If


            If Xin <= X(0) Then
                il = 0 : ir = 0
            ElseIf Xin >= X(UBound(X)) Then
                il = UBound(X) : ir = UBound(X)
            Else
                Dim ii As Integer
                For ii = 0 To UBound(X) - 1
                    If Xin >= X(ii) And Xin < X(ii + 1) Then
                        il = ii
                        ir = ii + 1
                        Exit For
                    End If
                Next
            End If

            Dim Xm As Double = 1
            If il = ir Then
                If il = 0 Then Xm = 1
                If il = UBound(X) Then Xm = 0
            Else
                Xm = 1 - (Xin - X(il)) / (X(ir) - X(il))
            End If

            Dim gdy1, gdy2, gdx As Double
            ' The end segments in Y need at least two Y points; with one, the index error is
            ' caught and the result is 0.
            If Yin <= Y(0) Then
                gdy1 = (Z(il)(1) - Z(il)(0)) / (Y(1) - Y(0))
                gdy2 = (Z(ir)(1) - Z(ir)(0)) / (Y(1) - Y(0))
            ElseIf Yin >= Y(UBound(Y)) Then
                gdy1 = (Z(il)(UBound(Y)) - Z(il)(UBound(Y) - 1)) / (Y(UBound(Y)) - Y(UBound(Y) - 1))
                gdy2 = (Z(ir)(UBound(Y)) - Z(ir)(UBound(Y) - 1)) / (Y(UBound(Y)) - Y(UBound(Y) - 1))
            Else
                Dim j As Integer = 0
                For j = 0 To UBound(Y) - 1
                    If Yin >= Y(j) And Yin < Y(j + 1) Then
                        Exit For
                    End If
                Next
                gdy1 = (Z(il)(j + 1) - Z(il)(j)) / (Y(j + 1) - Y(j))
                gdy2 = (Z(ir)(j + 1) - Z(ir)(j)) / (Y(j + 1) - Y(j))

            End If

            ' The Y slopes of columns il and ir are weighted by Xm, which is 1 or 0 when il = ir.
            gdx = gdy1 * Xm + gdy2 * (1 - Xm)
            EvalDerivY = gdx

        Catch ex As Exception
            EvalDerivY = 0
        End Try
    End Function
    ''' <summary>
    ''' Each row of Z gets a fresh array, so the copy does not share data with this instance or with
    ''' the arrays passed to XYZData.
    ''' </summary>
    Public Function Clone() As clLinearInterp2D
        Dim s As New clLinearInterp2D
        If Not IsNothing(X) Then
            ReDim s.X(UBound(X))
            Array.Copy(X, s.X, X.Length)
        End If
        If Not IsNothing(Y) Then
            ReDim s.Y(UBound(Y))
            Array.Copy(Y, s.Y, Y.Length)
        End If
        If Not IsNothing(Z) Then
            ReDim s.Z(UBound(Z))
            ' Array.Copy first copies the row references. The loop then replaces each non-null row
            ' with its own copy, and null rows stay Nothing.
            Array.Copy(Z, s.Z, Z.Length)
            Dim ii As Integer
            For ii = 0 To UBound(Z)
                If IsNothing(Z(ii)) Then Continue For
                ReDim s.Z(ii)(UBound(Z(ii)))
                Array.Copy(Z(ii), s.Z(ii), Z(ii).Length)
            Next
        End If
        ' The extrapolation mode is copied too, so the clone evaluates exactly like the original.
        s._extrapolType = _extrapolType

        Clone = s
    End Function
End Class
End Namespace
