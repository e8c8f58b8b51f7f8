' Wraps ALGLIB routines for one-dimensional x/y data: three curve fitters and a point clusterer.
' Each fitter keeps its model in private fields and a success flag. XYData must run first, and
' Eval and EvalDeriv return 0 until it has built a model, or whenever ALGLIB throws. The clusterer
' reduces points to per-cluster mean X, mean Y and point count, which it leaves in public arrays
' for the caller to read after XYData.
Imports CommonFilesUtil.JalneRel
Imports System.Drawing

Public Module modAlgLibMath
    Public Class clAlgLibLeastSquare
        Dim m_Interpolant As alglib.barycentricinterpolant
        Dim m_Report As alglib.polynomialfitreport
        ''' <summary>
        ''' Becomes True only after polynomialfit returns without throwing; every early exit and
        ''' every exception leaves it False.
        ''' </summary>
        Dim m_bGoodFit As Boolean = False

        ''' <summary>
        ''' order_ is the polynomial degree wanted; x and y must be non-null arrays of equal length.
        ''' </summary>
        Public Sub XYData(x() As Double, y() As Double, order_ As Integer)
            Try
                m_bGoodFit = False

                If IsNothing(x) OrElse IsNothing(y) Then Exit Sub
                If x.Length <> y.Length Then Exit Sub

                ' polynomialfit takes a basis-function count, one more than the degree, so degree
                ' 2 becomes 3; any degree below 0 is raised to a count of 1, a constant fit.
                order_ += 1
                If order_ < 1 Then order_ = 1

                m_Interpolant = New alglib.barycentricinterpolant
                m_Report = New alglib.polynomialfitreport
                Dim info As Integer
                alglib.polynomialfit(x, y, order_, info, m_Interpolant, m_Report)
                m_bGoodFit = True
            Catch ex As Exception
                m_bGoodFit = False
            End Try
        End Sub
        Public Function Eval(x As Double) As Double
            If Not m_bGoodFit Then Return 0
            Try
                Return alglib.barycentriccalc(m_Interpolant, x)
            Catch ex As Exception
                Return 0
            End Try
        End Function
        Public Function EvalDeriv(x As Double) As Double
            If Not m_bGoodFit Then Return 0
            Try
                ' barycentricdiff1 fills y with the value and d1 with the first derivative at x.
                Dim y As Double = Eval(x)
                Dim d1 As Double
                alglib.barycentricdiff1(m_Interpolant, x, y, d1)
                Return d1

            Catch ex As Exception
                Return 0
            End Try
        End Function
    End Class
    ''' <summary>
    ''' Smoothing spline fit whose stiffness is set by a penalty rather than by the number of basis
    ''' functions.
    ''' </summary>
    Public Class clAlgLibPenalizedSplineFit
        Dim m_Interpolant As alglib.spline1dinterpolant
        Dim m_Report As alglib.spline1dfitreport
        Dim m_bGoodFit As Boolean = False

        Public Sub XYData(x() As Double, y() As Double, order_ As Integer)
            Try
                m_bGoodFit = False

                If IsNothing(x) OrElse IsNothing(y) Then Exit Sub
                If x.Length <> y.Length Then Exit Sub

                ' order_ is clamped to 0..10 and mapped linearly onto Rho: 0 gives 5, 5 gives 3,
                ' 10 gives 1; ALGLIB scales the penalty as ten to the power Rho, so a higher
                ' order_ gives a looser curve.
                If order_ < 0 Then order_ = 0
                If order_ > 10 Then order_ = 10
                Dim Rho As Double = 5 - (order_ * 0.4)

                m_Interpolant = New alglib.spline1dinterpolant
                m_Report = New alglib.spline1dfitreport
                Dim info As Integer
                ' One basis function per input point, so flexibility is governed by the penalty
                ' alone.
                alglib.spline1dfitpenalized(x, y, x.Length, Rho, info, m_Interpolant, m_Report)
                m_bGoodFit = True
            Catch ex As Exception
                m_bGoodFit = False
            End Try
        End Sub
        Public Function Eval(x As Double) As Double
            If Not m_bGoodFit Then Return 0
            Try
                Return alglib.spline1dcalc(m_Interpolant, x)
            Catch ex As Exception
                Return 0
            End Try
        End Function
        Public Function EvalDeriv(x As Double) As Double
            If Not m_bGoodFit Then Return 0
            Try
                Dim y As Double = Eval(x)
                Dim d1, d2 As Double
                ' spline1dDiff returns the value and the first and second derivatives; only the
                ' first is passed back.
                alglib.spline1dDiff(m_Interpolant, x, y, d1, d2)
                Return d1

            Catch ex As Exception
                Return 0
            End Try
        End Function

    End Class
    ''' <summary>
    ''' Hierarchical radial basis function model with one input and one output.
    ''' </summary>
    Public Class clAlgLibRadialBasisFunctionFit
        Dim m_Interpolant As alglib.rbfmodel
        Dim m_bGoodFit As Boolean = False
        ''' <summary>
        ''' Span of the fitted x values, 1 until a fit sets it; it drives both the basis radius and
        ''' the derivative step.
        ''' </summary>
        Dim m_dblXRange As Double = 1

        Public Sub XYData(x() As Double, y() As Double, Lambda As Double)
            Try
                m_bGoodFit = False

                If IsNothing(x) OrElse IsNothing(y) Then Exit Sub
                If x.Length <> y.Length Then Exit Sub

                m_Interpolant = New alglib.rbfmodel
                alglib.rbfcreate(1, 1, m_Interpolant)
                Dim a(,) As Double
                Dim RangeX() As Double = {Double.NaN, Double.NaN}
                ' Each row holds x then y, the NX-then-NY column layout that rbfsetpoints expects
                ' for the 1-in, 1-out model created above.
                ReDim a(UBound(x), 1)
                For i As Integer = 0 To UBound(x)
                    a(i, 0) = x(i)
                    a(i, 1) = y(i)
                    ' The first point seeds both min and max, so the NaN start values are never
                    ' compared.
                    If Double.IsNaN(RangeX(0)) Then RangeX(0) = x(i) : RangeX(1) = x(i)
                    RangeX(0) = Math.Min(RangeX(0), x(i))
                    RangeX(1) = Math.Max(RangeX(1), x(i))
                Next i

                ' When every x is the same, the span is zero and no radius can be formed, so the
                ' fit stops with the flag still False.
                If RangeX(0) = RangeX(1) Then Exit Sub
                m_dblXRange = Math.Abs(RangeX(1) - RangeX(0))
                ' The basis radius is a tenth of the x span, so x from 0 to 50 gives 5; two layers
                ' are built, and the smoothing term Lambda is kept at 0.1 or more.
                Dim dblBasisRadius As Double = m_dblXRange / 10
                Dim dblNumLayers As Integer = 2
                Lambda = Math.Max(Lambda, 0.1)
                alglib.rbfsetpoints(m_Interpolant, a)
                Dim Report As New alglib.rbfreport
                alglib.rbfsetalgohierarchical(m_Interpolant, dblBasisRadius, dblNumLayers, Lambda)
                alglib.rbfbuildmodel(m_Interpolant, Report)
                m_bGoodFit = True
            Catch ex As Exception
                m_bGoodFit = False
            End Try
        End Sub
        Public Function Eval(x As Double) As Double
            If Not m_bGoodFit Then Return 0
            Try
                Return alglib.rbfcalc1(m_Interpolant, x)
            Catch ex As Exception
                Return 0
            End Try
        End Function
        ''' <summary>
        ''' The derivative comes from a central difference with step span/100000: a span of 50 gives
        ''' h = 0.0005 and slope (f(x+h) - f(x-h)) / 0.001.
        ''' </summary>
        Public Function EvalDeriv(x As Double) As Double
            If Not m_bGoodFit Then Return 0
            Try
                Dim dblDiff As Double = m_dblXRange / 100000
                Dim dbly1 As Double = Eval(x + dblDiff)
                Dim dbly2 As Double = Eval(x - dblDiff)
                Dim dblDiffY As Double = dbly1 - dbly2
                Dim d1 As Double = dblDiffY / (2 * dblDiff)
                Return d1

            Catch ex As Exception
                Return 0
            End Try
        End Function

    End Class

    ''' <summary>
    ''' Groups 2-D points by agglomerative hierarchical clustering and reports each cluster's mean
    ''' X, mean Y and size in three parallel arrays.
    ''' </summary>
    Public Class clAlgLibClusterize
        ''' <summary>
        ''' These outputs are written only by XYData; null input, or no valid pairs, exits before
        ''' touching them, so earlier results stay.
        ''' </summary>
        Public X() As Double = Nothing
        Public Y() As Double = Nothing
        Public NumPoints() As Integer = Nothing

        Public Sub XYData(x_() As Double, y_() As Double, bNormalizeData As Boolean, NumClusters As Integer, bSortResultByXValues As Boolean,
                          bSortResultByYValues As Boolean)
            Try
                If IsNothing(x_) OrElse IsNothing(y_) Then Exit Sub

                Dim X As New List(Of Double), Y As New List(Of Double)
                ' Pairs run to the shorter array's length, and a pair is dropped if either
                ' coordinate is NaN.
                For i As Integer = 0 To Math.Min(UBound(x_), UBound(y_))
                    If Double.IsNaN(x_(i)) Then Continue For
                    If Double.IsNaN(y_(i)) Then Continue For
                    X.Add(x_(i))
                    Y.Add(y_(i))
                Next
                If X.Count = 0 Then Exit Sub

                ' With one cluster or fewer requested, the result is a single cluster holding the
                ' clAverage results of all valid points.
                If NumClusters <= 1 Then
                    Dim avX As New clAverage(VariableTypeEnum.vtScalar)
                    avX.AddValues(X.ToArray)
                    Dim avY As New clAverage(VariableTypeEnum.vtScalar)
                    avY.AddValues(Y.ToArray)

                    Me.X = {avX.GetAverage}
                    Me.Y = {avY.GetAverage}
                    Me.NumPoints = {X.Count}
                    Exit Sub
                End If

                ' With no more points than clusters, each point becomes its own cluster of size 1,
                ' in input order.
                If X.Count <= NumClusters Then
                    Me.X = X.ToArray
                    Me.Y = Y.ToArray
                    ReDim Me.NumPoints(UBound(Me.X))
                    For i As Integer = 0 To X.Count - 1
                        Me.NumPoints(i) = 1
                    Next
                    Exit Sub
                End If

                Dim ds(X.Count - 1, 1) As Double
                For i As Integer = 0 To X.Count - 1
                    ds(i, 0) = X(i)
                    ds(i, 1) = Y(i)
                Next

                Dim RawVals() As Double = Nothing, NormalizeY() As Double = Nothing
                ' Min-max scaling puts both axes on 0..1 so that neither dominates the distances;
                ' for example, x in 10..30 maps 15 to 0.25.
                If bNormalizeData Then
                    RawVals = {ds(0, 0), ds(0, 0)}
                    NormalizeY = {ds(0, 1), ds(0, 1)}
                    For i As Integer = 1 To X.Count - 1
                        If RawVals(0) > ds(i, 0) Then RawVals(0) = ds(i, 0)
                        If RawVals(1) < ds(i, 0) Then RawVals(1) = ds(i, 0)

                        If NormalizeY(0) > ds(i, 1) Then NormalizeY(0) = ds(i, 1)
                        If NormalizeY(1) < ds(i, 1) Then NormalizeY(1) = ds(i, 1)
                    Next
                    For i As Integer = 0 To X.Count - 1
                        ds(i, 0) = normalize(ds(i, 0), RawVals(0), RawVals(1))
                        ds(i, 1) = normalize(ds(i, 1), NormalizeY(0), NormalizeY(1))
                    Next
                End If
                Dim s As New alglib.clusterizerstate
                Dim rep As New alglib.ahcreport
                Dim cidx(-1) As Integer
                Dim cz(-1) As Integer
                alglib.clusterizercreate(s)
                alglib.clusterizersetpoints(s, ds, 2)
                alglib.clusterizerrunahc(s, rep)
                ' For each point row, cidx gives the cluster it falls in when the tree is cut into
                ' NumClusters clusters.
                alglib.clusterizergetkclusters(rep, NumClusters, cidx, cz)

                Dim dic As New Dictionary(Of Integer, List(Of Integer))
                For i As Integer = 0 To UBound(cidx)
                    If Not dic.ContainsKey(cidx(i)) Then
                        dic.Add(cidx(i), New List(Of Integer))
                    End If
                    dic(cidx(i)).Add(i)
                Next

                Dim dic2 As New Dictionary(Of Integer, Tuple(Of Double, Double))
                Dim dicCount As New Dictionary(Of Integer, Integer)
                Dim dicX As New Dictionary(Of Double, List(Of Integer))
                Dim dicY As New Dictionary(Of Double, List(Of Integer))
                ' Cluster means are taken in normalized space, and the linear scaling lets them be
                ' mapped straight back to input units afterwards.
                For Each Key As Integer In dic.Keys
                    If dic(Key).Count = 0 Then Continue For
                    Dim avX As New clAverage(VariableTypeEnum.vtScalar)
                    Dim avY As New clAverage(VariableTypeEnum.vtScalar)
                    For Each idx As Integer In dic(Key)
                        avX.AddValue(ds(idx, 0))
                        avY.AddValue(ds(idx, 1))
                    Next
                    Dim dblX As Double = avX.GetAverage
                    Dim dblY As Double = avY.GetAverage
                    dic2.Add(Key, Tuple.Create(dblX, dblY))
                    dicCount.Add(Key, avX.NumPoints)
                    ' dicX and dicY map each mean to every cluster that has it, so clusters with
                    ' equal means are all kept when sorting.
                    If Not dicX.ContainsKey(dblX) Then dicX.Add(dblX, New List(Of Integer))
                    dicX(dblX).Add(Key)
                    If Not dicY.ContainsKey(dblY) Then dicY.Add(dblY, New List(Of Integer))
                    dicY(dblY).Add(Key)
                Next

                Dim lst As New List(Of Integer)
                ' X ordering wins if both sort flags are set; with neither, clusters come out in
                ' dic2's key order.
                If bSortResultByXValues Then
                    Dim lstX As New List(Of Double)
                    lstX.AddRange(dicX.Keys.ToArray)
                    lstX.Sort()
                    For Each iKey As Double In lstX
                        If dicX(iKey).Count = 0 Then Continue For
                        lst.AddRange(dicX(iKey).ToArray)
                    Next
                ElseIf bSortResultByYValues Then
                    Dim lstY As New List(Of Double)
                    lstY.AddRange(dicY.Keys.ToArray)
                    lstY.Sort()
                    For Each iKey As Double In lstY
                        If dicY(iKey).Count = 0 Then Continue For
                        lst.AddRange(dicY(iKey).ToArray)
                    Next
                Else
                    lst.AddRange(dic2.Keys.ToArray)
                End If

                ReDim Me.X(lst.Count - 1), Me.Y(lst.Count - 1), Me.NumPoints(lst.Count - 1)
                For i As Integer = 0 To lst.Count - 1
                    Dim iKey As Integer = lst(i)
                    If bNormalizeData Then
                        Me.X(i) = denormalize(dic2(iKey).Item1, RawVals(0), RawVals(1))
                        Me.Y(i) = denormalize(dic2(iKey).Item2, NormalizeY(0), NormalizeY(1))
                    Else
                        Me.X(i) = dic2(iKey).Item1
                        Me.Y(i) = dic2(iKey).Item2
                    End If
                    Me.NumPoints(i) = dicCount(iKey)
                Next
            Catch ex As Exception

            End Try
        End Sub
        ''' <summary>
        ''' Scales a into 0..1 between b and c; a zero-width range maps to 0.
        ''' </summary>
        Private Function normalize(a As Double, b As Double, c As Double) As Double
            If b = c Then Return 0
            Return (a - b) / (c - b)
        End Function
        ''' <summary>
        ''' Inverse of normalize: 0.25 over 10..30 gives 15, and a zero-width range gives back b, so
        ''' constant data is restored exactly.
        ''' </summary>
        Private Function denormalize(a As Double, b As Double, c As Double) As Double
            If b = c Then Return b
            Return a * (c - b) + b
        End Function
    End Class
End Module
