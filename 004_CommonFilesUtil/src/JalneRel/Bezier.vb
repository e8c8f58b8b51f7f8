' Builds smooth 2D curves through a list of PointF points by joining one cubic Bezier span per
' pair of neighbouring points. The closed and open functions derive the two inner control points
' of each span from the points on either side, scaled by the tension. They pass the four control
' points to Get2DCubicBezier_FixNum, which samples the span at a fixed parameter step. The samples
' are appended into one output array. The ByRef overloads also report where each input point lands
' in that array, and the short overloads discard this.
Imports System.Drawing

Namespace JalneRel
Public Module Bezier
#Region "Get Bezier Curve"
    ''' <summary>
    ''' Get Bezier Curve from input points - cloesd curve
    ''' </summary>
    ''' <param name="pts"></param>
    ''' <param name="MinNumOutputPoints">It can be smaller than input total number</param>
    ''' <param name="tension"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Get2DBezierClosedCurve(pts() As PointF, MinNumOutputPoints As Integer, tension As Double) As PointF()
        Dim IndexOfCtrlPoints() As Integer = Nothing
        Return Get2DBezierClosedCurve(pts, MinNumOutputPoints, tension, IndexOfCtrlPoints)
    End Function

    ''' <summary>
    ''' Get Bezier Curve from input points - cloesd curve
    ''' </summary>
    ''' <param name="pts"></param>
    ''' <param name="MinNumOutputPoints">It can be smaller than input total number</param>
    ''' <param name="tension"></param>
    ''' <param name="IndexOfCtrlPoints">Return index of the control points</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Get2DBezierClosedCurve(pts() As PointF, MinNumOutputPoints As Integer, tension As Double, ByRef IndexOfCtrlPoints() As Integer) As PointF()
        IndexOfCtrlPoints = Nothing
        ' t scales the neighbour chord into handle length: tension 0.5 gives t = 0.175, tension 1
        ' gives 0.35.
        Dim t As Double = tension / 0.5 * 0.175
        Dim p0, p1, p2, p3, vec0, vec3 As PointF
        Dim BezPts(3) As PointF
        Dim partPts() As PointF, allPts() As PointF
        Dim ptCnt As Integer = pts.Length
        ' "/" is floating division and CInt rounds halves to even, so 100 requested over 8 points
        ' gives 12.5 → 12 steps per span; each span yields nSeg+1 samples, 8 × 13 = 104 in total.
        Dim nSeg As Integer = CInt(MinNumOutputPoints / ptCnt)
        Dim GPtIdx As Integer

        ' CInt gives below 2 only when the ratio is under 1.5, so callers must expect Nothing when
        ' too few output points are requested.
        If nSeg < 2 Then Return Nothing

        For i = 0 To pts.GetUpperBound(0)
            ' Indices wrap modulo ptCnt so the last point's span returns to the first point and
            ' closes the curve; adding ptCnt first keeps i-1 non-negative at i = 0.
            p0 = pts((i - 1 + ptCnt) Mod ptCnt)
            p1 = pts(i)
            p2 = pts((i + 1) Mod ptCnt)
            p3 = pts((i + 2) Mod ptCnt)

            BezPts(0) = p1
            BezPts(3) = p2

            vec0.X = p2.X - p0.X
            vec0.Y = p2.Y - p0.Y
            ' The first handle leaves p1 along the chord p0→p2, the same direction the previous
            ' span's end handle used at p1, so joints stay smooth.
            BezPts(1).X = p1.X + t * vec0.X
            BezPts(1).Y = p1.Y + t * vec0.Y

            vec3.X = p3.X - pts(i).X
            vec3.Y = p3.Y - pts(i).Y
            ' The second handle sits before p2 against the chord p1→p3, mirroring how the next
            ' span's first handle leaves p2.
            BezPts(2).X = p2.X - t * vec3.X
            BezPts(2).Y = p2.Y - t * vec3.Y

            partPts = Get2DCubicBezier_FixNum(nSeg, BezPts)

            If IsNothing(partPts) Then Continue For
            ' Output grows by ReDim Preserve per span; each span's first sample repeats the
            ' previous span's last, so every joint appears twice.
            If IsNothing(allPts) Then
                GPtIdx = 0
                ReDim allPts(UBound(partPts))
            Else
                GPtIdx = allPts.Length
                ReDim Preserve allPts(UBound(allPts) + partPts.Length)
            End If
            For u = 0 To UBound(partPts)
                ' The first sample of span i is input point i, so its output index is recorded;
                ' with nSeg 4 (5 samples per span) the indices are 0, 5, 10 and so on.
                If u = 0 Then '紀錄控制點index
                    If IsNothing(IndexOfCtrlPoints) Then
                        ReDim IndexOfCtrlPoints(0)
                    Else
                        ReDim Preserve IndexOfCtrlPoints(IndexOfCtrlPoints.Length)
                    End If
                    IndexOfCtrlPoints(UBound(IndexOfCtrlPoints)) = GPtIdx + u
                End If
                allPts(GPtIdx + u) = partPts(u)
            Next
        Next
        Return allPts
    End Function
    ''' <summary>
    ''' Get Bezier Curve from input points
    ''' </summary>
    ''' <param name="pts"></param>
    ''' <param name="MinNumOutputPoints"></param>
    ''' <param name="tension"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Get2DBezierOpenCurve(pts() As PointF, MinNumOutputPoints As Integer, tension As Double) As PointF()
        Dim IndexOfCtrlPoints() As Integer = Nothing
        Return Get2DBezierOpenCurve(pts, MinNumOutputPoints, tension, IndexOfCtrlPoints)
    End Function
    ''' <summary>
    ''' Get Bezier Curve from input points
    ''' </summary>
    ''' <param name="pts"></param>
    ''' <param name="MinNumOutputPoints"></param>
    ''' <param name="tension"></param>
    ''' <param name="IndexOfCtrlPoints">Return index of the control points</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Get2DBezierOpenCurve(pts() As PointF, MinNumOutputPoints As Integer, tension As Double, ByRef IndexOfCtrlPoints() As Integer) As PointF()
        IndexOfCtrlPoints = Nothing
        Dim t As Double = tension / 0.5 * 0.175
        Dim p0, p1, p2, p3, vec0, vec3 As PointF
        Dim BezPts(3) As PointF
        Dim partPts() As PointF, allPts() As PointF
        ' Padded copy of length n+2 with the first and last points repeated, so the end spans get
        ' a neighbour and their end handles point along the adjacent chord.
        Dim ptCnt2() As PointF = New System.Drawing.PointF(UBound(pts) + 2) {}
        Dim GPtIdx As Integer
        For i = 0 To UBound(pts)
            ptCnt2(i + 1) = pts(i)
        Next
        ptCnt2(0) = ptCnt2(1)
        ptCnt2(UBound(ptCnt2)) = ptCnt2(UBound(ptCnt2) - 1)

        Dim ptCnt As Integer = ptCnt2.Length
        ' The step count divides by the padded length n+2, not by the input count.
        Dim nSeg As Integer = CInt(MinNumOutputPoints / ptCnt)

        If nSeg < 2 Then Return Nothing
        ' Fewer than two input points leave under four padded entries and no span to draw.
        If ptCnt2.Length < 4 Then Return Nothing

        ' i runs from 1 to n-1, giving n-1 spans between consecutive input points.
        For i = 1 To UBound(ptCnt2) - 2
            p0 = ptCnt2(i - 1)
            p1 = ptCnt2(i)
            p2 = ptCnt2(i + 1)
            p3 = ptCnt2(i + 2)

            BezPts(0) = p1
            BezPts(3) = p2

            vec0.X = p2.X - p0.X
            vec0.Y = p2.Y - p0.Y
            BezPts(1).X = p1.X + t * vec0.X
            BezPts(1).Y = p1.Y + t * vec0.Y

            vec3.X = p3.X - ptCnt2(i).X
            vec3.Y = p3.Y - ptCnt2(i).Y
            BezPts(2).X = p2.X - t * vec3.X
            BezPts(2).Y = p2.Y - t * vec3.Y

            partPts = Get2DCubicBezier_FixNum(nSeg, BezPts)

            If Not IsNothing(partPts) Then
                If IsNothing(allPts) Then
                    GPtIdx = 0
                    ReDim allPts(UBound(partPts))
                Else
                    GPtIdx = allPts.Length
                    ReDim Preserve allPts(UBound(allPts) + partPts.Length)
                End If
                For u = 0 To UBound(partPts)
                    ' Besides each span's start, the last sample of the final span is recorded, so
                    ' all n input points, including the last one, get an index.
                    If u = 0 OrElse (i = UBound(ptCnt2) - 2 And u = UBound(partPts)) Then
                        If IsNothing(IndexOfCtrlPoints) Then
                            ReDim IndexOfCtrlPoints(0)
                        Else
                            ReDim Preserve IndexOfCtrlPoints(IndexOfCtrlPoints.Length)
                        End If
                        IndexOfCtrlPoints(UBound(IndexOfCtrlPoints)) = GPtIdx + u
                    End If
                    allPts(GPtIdx + u) = partPts(u)
                Next
            End If
        Next
        Return allPts
    End Function

    Private Function Get2DCubicBezier_FixNum(segs As Double, CtlPts() As PointF) As PointF()     '分割數,各コントロールポイントの配列, 結果配列
        ' Ratio is the parameter step between samples; segs 4 gives samples at v = 0, 0.25, 0.5,
        ' 0.75 and 1.
        Dim Ratio As Double = 1.0 / segs                             '分割数の逆数
        Dim pts(0) As PointF
        '始点処理
        Dim x, x0, y, y0 As Double
        Dim v As Double = 0
        ' At v = 0 the formula reduces to CtlPts(0), so the first sample is the span's start
        ' point.
        x = Get2DCubicBezier(v, CtlPts(0).X, CtlPts(1).X, CtlPts(2).X, CtlPts(3).X)
        y = Get2DCubicBezierY(v, CtlPts(0).Y, CtlPts(1).Y, CtlPts(2).Y, CtlPts(3).Y)
        pts(0).X = x : pts(0).Y = y
        '始点-終点処理
        v += Ratio
        ' Repeated addition of Ratio can leave v just below 1, which adds one interior sample
        ' right beside the end point.
        Do While v < 1.0
            x0 = x
            y0 = y
            x = Get2DCubicBezier(v, CtlPts(0).X, CtlPts(1).X, CtlPts(2).X, CtlPts(3).X)
            y = Get2DCubicBezierY(v, CtlPts(0).Y, CtlPts(1).Y, CtlPts(2).Y, CtlPts(3).Y)
            ReDim Preserve pts(UBound(pts) + 1)
            pts(UBound(pts)).X = x : pts(UBound(pts)).Y = y
            v += Ratio
        Loop
        '終点処理
        v = 1
        x0 = x : y0 = y
        ' Evaluating at exactly v = 1 makes the last sample equal CtlPts(3) regardless of any
        ' rounding drift in the loop.
        x = Get2DCubicBezier(v, CtlPts(0).X, CtlPts(1).X, CtlPts(2).X, CtlPts(3).X)
        y = Get2DCubicBezierY(v, CtlPts(0).Y, CtlPts(1).Y, CtlPts(2).Y, CtlPts(3).Y)
        ReDim Preserve pts(UBound(pts) + 1) : pts(UBound(pts)).X = x : pts(UBound(pts)).Y = y

        Return pts
    End Function

    '3次ベジェ曲線の計算(Cubic)
    '   int v = 0～1
    '   int Ｐ0,Ｐ1,Ｐ2,Ｐ3 ベジェ曲線コントロールポイント???
    '   戻り値The Value for Pos
    Private Function Get2DCubicBezier(v As Double, P0 As Double, P1 As Double, P2 As Double, P3 As Double) As Double
        '3次のベジェ曲線上の座標を求める関数
        '   int v = 0～1
        '   int Ｐ0,Ｐ1,Ｐ2,Ｐ3 ベジェ曲線コントロールポイント???
        '   戻り値The Value for Pos
        Return P0 * (1 - v) ^ 3 + P1 * 3 * v * (1 - v) ^ 2 + P2 * 3 * v ^ 2 * (1 - v) + P3 * v ^ 3
    End Function

    '3次ベジェ曲線の計算(Cubic) - Y
    Private Function Get2DCubicBezierY(v As Double, P0 As Double, P1 As Double, P2 As Double, P3 As Double) As Double
        ' Same Bernstein cubic as the X function; at v = 0.5 it gives (P0 + 3P1 + 3P2 + P3) / 8.
        Return P0 * (1 - v) ^ 3 + P1 * 3 * v * (1 - v) ^ 2 + P2 * 3 * v ^ 2 * (1 - v) + P3 * v ^ 3
    End Function
#End Region



End Module
End Namespace
