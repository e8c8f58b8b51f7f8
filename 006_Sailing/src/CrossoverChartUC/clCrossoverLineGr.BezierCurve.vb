' Draws a crossover line as a Bezier curve on up to three graphs: the true-wind graph, the polar
' graph and the apparent-wind graph. The curve and its draggable control-point cursors both come
' from the shared CtrlPt_twa/CtrlPt_tws arrays, and bXisTWA decides which axis carries the angle
' on the true-wind and apparent-wind graphs. InitializeBezierCurve creates the plots, and
' DrawBezierCurve calls it when they are missing. DrawBezierControlPoints rebuilds the three
' cursor arrays from scratch, while UpdateBezierControlPoints only moves cursors that already
' exist. The control-point label arrays built by DrawBezierCurve are reapplied by
' BezierControlPointLabelsVisible.
Imports NationalInstruments
Imports NationalInstruments.UI
Imports NationalInstruments.UI.WindowsForms
Imports CommonFilesUtil
Imports CommonFilesNI
Imports CommonFilesUtil.JalneRel

Namespace CrossoverChartUC
Partial Friend Class clCrossoverLineGr
    Inherits clCrossoverLine

    'Performance Module App Data structures - accessed as public vars

    'Private

    'Bezier Curve

    'Return whether the line is a Downwind Target line
    Public Function IsDownwindTargetLine() As Boolean
        ' The Try turns any exception into False, including the NullReferenceException from
        ' calling ToLower when LineName is Nothing; lowering the name first makes the comparison
        ' case-insensitive.
        Try
            Return LineName.ToLower = "dntrg"
        Catch ex As Exception
        End Try
        Return False
    End Function

    'Return whether the line is a Target line
    Public Function IsTargetLine() As Boolean
        ' Or does not short-circuit, so both checks always run; the result is True when either one
        ' matches.
        Return IsUpwindTargetLine() Or IsDownwindTargetLine()
    End Function


    'Get/Set whether the Bezier Control Points are visible
    Public Property BezierControlPointsVisible() As Boolean
        Get
            ' Visibility is read from the first true-wind cursor only, which relies on the setter
            ' switching all cursors together; with no graph or no cursors the points count as
            ' hidden.
            If IsNothing(grTrueWind) Then
                Return False
            ElseIf IsNothing(curCtrlPt_T) Then
                Return False
            ElseIf curCtrlPt_T.Length = 0 Then
                Return False
            Else
                Return curCtrlPt_T(0).Visible
            End If
        End Get
        Set(value As Boolean)
            ' The menu tick is set before any graph check, so it follows the request even when
            ' there is nothing to show.
            If Not IsNothing(mnuShowCtrlPoints) Then mnuShowCtrlPoints.Checked = value
            If IsNothing(grTrueWind) Then Exit Property
            'Check that existing curves are not clicked twice
            If Not IsNothing(curCtrlPt_T) Then
                ' When the true-wind cursors already match the requested state, the setter leaves
                ' at once, so the apparent and polar arrays and the labels are not touched on that
                ' call.
                If value = curCtrlPt_T(0).Visible Then Exit Property
                For iPt = 0 To UBound(curCtrlPt_T)
                    curCtrlPt_T(iPt).Visible = value
                Next
            End If
            If Not IsNothing(curCtrlPt_A) Then
                ' On an apparent-wind line the apparent cursors are forced hidden whatever value
                ' is requested.
                If IsApparentWindLine() Then
                    For iPt = 0 To UBound(curCtrlPt_A)
                        curCtrlPt_A(iPt).Visible = False
                    Next
                Else
                    If value = curCtrlPt_A(0).Visible Then Exit Property
                    For iPt = 0 To UBound(curCtrlPt_A)
                        curCtrlPt_A(iPt).Visible = value
                    Next
                End If
            End If
            If Not IsNothing(curCtrlPt_P) Then
                If value = curCtrlPt_P(0).Visible Then Exit Property
                For iPt = 0 To UBound(curCtrlPt_P)
                    curCtrlPt_P(iPt).Visible = value
                Next
            End If
            ' Hiding the points also clears the label flag, so labels do not come back when the
            ' points are shown again unless they are switched on again.
            If Not value Then BezierControlPointLabelsVisible = False
        End Set
    End Property

    'Get/Set whether to show labels for Bezier Control Points
    Public Property BezierControlPointLabelsVisible() As Boolean
        Get
            ' Labels count as visible only while both the stored flag and the point visibility are
            ' True.
            Return (bControlPointLabelsVisible And BezierControlPointsVisible)
        End Get
        Set(value As Boolean)
            If IsNothing(grTrueWind) Then Exit Property
            ' Or evaluates both tests; the flag is left unchanged when there is no true-wind plot
            ' or no control points.
            If IsNothing(pltBezierPlot_T) Or IsNothing(CtrlPt_tws) Then Exit Property
            ' The flag is stored before the visibility test so that a later DrawBezierCurve can
            ' apply it again.
            bControlPointLabelsVisible = value
            If bControlPointLabelsVisible And BezierControlPointsVisible Then
                ' The label, font and colour arrays are the ones built by the last DrawBezierCurve
                ' and are indexed by curve point; only control-point positions hold text.
                pltBezierPlot_T.PointLabels = strControlPointLabels
                pltBezierPlot_T.PointLabelFonts = fntControlPointLabels
                pltBezierPlot_T.PointLabelBackColours = colControlPointLabels
                pltBezierPlot_T.Opacity = 50
                pltBezierPlot_T.Invalidate()
            Else
                pltBezierPlot_T.ClearLabels()
            End If
        End Set
    End Property

    Public Sub DrawBezierControlPoints()
        ' The old cursors are deleted before the apparent-or-target test, so apparent and target
        ' lines end up with no control-point cursors at all.
        If IsNothing(CtrlPt_tws) Then Exit Sub
        If IsNothing(grTrueWind) Then Exit Sub
        DeleteBezierControlPoints()
        If bLineIsApparentOrTarget Then Exit Sub

        ' The three arrays are sized to the control-point count, and index iPt refers to the same
        ' control point in each of them.
        ReDim curCtrlPt_T(UBound(CtrlPt_tws))
        ReDim curCtrlPt_A(UBound(CtrlPt_tws))
        ReDim curCtrlPt_P(UBound(CtrlPt_tws))
        Dim dLast_awa As Double
        For iPt = 0 To UBound(CtrlPt_tws)
            curCtrlPt_T(iPt) = New clCustomCursor
            grTrueWind.Cursors.Add(curCtrlPt_T(iPt))
            curCtrlPt_T(iPt).HorizontalCrosshairMode = CursorCrosshairMode.None
            curCtrlPt_T(iPt).PointStyle = PointStyle.SolidCircle
            curCtrlPt_T(iPt).SnapMode = CursorSnapMode.NearestPoint
            curCtrlPt_T(iPt).VerticalCrosshairMode = CursorCrosshairMode.None
            ' When bXisTWA is set, TWA goes on X and TWS on Y; otherwise the two axes are swapped.
            If bXisTWA Then
                curCtrlPt_T(iPt).XPosition = CtrlPt_twa(iPt)
                curCtrlPt_T(iPt).YPosition = CtrlPt_tws(iPt)
            Else
                curCtrlPt_T(iPt).YPosition = CtrlPt_twa(iPt)
                curCtrlPt_T(iPt).XPosition = CtrlPt_tws(iPt)
            End If
            ' The tag carries the cursor kind, the line name and the index, so a cursor can be
            ' traced back to its control point.
            curCtrlPt_T(iPt).Tag = "Line;BezierPoint_T;" & strLineName & ";" & iPt
            curCtrlPt_T(iPt).Color = colour_
            ' Only the true-wind cursors get move and drag handlers; the polar and apparent
            ' cursors set up here have none.
            AddHandler curCtrlPt_T(iPt).AfterMove, AddressOf BezierPointAfterMove
            AddHandler curCtrlPt_T(iPt).BeforeDragDropCursor, AddressOf BezierPointBeforeDragDropCursor                          'for Drag and Drop
            AddHandler curCtrlPt_T(iPt).AfterDragDropCursor, AddressOf BezierPointAfterDragDropCursor                                'for Drag and Drop

            curCtrlPt_P(iPt) = New clCustomCursor
            ' The polar cursor is created even when there is no polar graph, so the array stays
            ' full length for UpdateBezierControlPoints.
            If Not IsNothing(grPolar) Then grPolar.Cursors.Add(curCtrlPt_P(iPt))
            curCtrlPt_P(iPt).HorizontalCrosshairMode = CursorCrosshairMode.None
            curCtrlPt_P(iPt).PointStyle = PointStyle.SolidCircle
            curCtrlPt_P(iPt).SnapMode = CursorSnapMode.Floating
            curCtrlPt_P(iPt).VerticalCrosshairMode = CursorCrosshairMode.None
            ' The angle is measured clockwise from the Y axis: x = TWS·sin(TWA) and y =
            ' TWS·cos(TWA). For example, TWS 10 at TWA 90 gives (10, ≈0), and TWA 0 gives (0, 10).
            curCtrlPt_P(iPt).XPosition = CtrlPt_tws(iPt) * Math.Sin(CtrlPt_twa(iPt) * Math.PI / 180)
            curCtrlPt_P(iPt).YPosition = CtrlPt_tws(iPt) * Math.Cos(CtrlPt_twa(iPt) * Math.PI / 180)
            curCtrlPt_P(iPt).Tag = "Line;BezierPoint_P;" & strLineName & ";" & iPt
            curCtrlPt_P(iPt).Color = colour_

            curCtrlPt_A(iPt) = New clCustomCursor
            ' Cursors of an apparent-wind line are never added to the apparent-wind graph.
            If Not IsApparentWindLine() Then
                If Not IsNothing(grAppWind) Then grAppWind.Cursors.Add(curCtrlPt_A(iPt))
            End If
            curCtrlPt_A(iPt).HorizontalCrosshairMode = CursorCrosshairMode.None
            curCtrlPt_A(iPt).PointStyle = PointStyle.SolidCircle
            curCtrlPt_A(iPt).SnapMode = CursorSnapMode.Floating
            curCtrlPt_A(iPt).VerticalCrosshairMode = CursorCrosshairMode.None
            If Not IsNothing(Polar) Then
                If Not IsApparentWindLine() Then
                    ' Boat speed is taken from the polar at this TWS/TWA, and the apparent angle
                    ' and speed are derived from the true wind and that speed.
                    Dim Bs As Double = Polar.Eval(CtrlPt_tws(iPt), CtrlPt_twa(iPt))
                    Dim awa As Double = JalneRel.WindCalculation.GetAWA(CtrlPt_twa(iPt), CtrlPt_tws(iPt), Bs)
                    Dim aws As Double = JalneRel.WindCalculation.GetAWS(CtrlPt_twa(iPt), CtrlPt_tws(iPt), Bs)
                    ' If the apparent angle jumps by more than 90 from the previous point, 180 is
                    ' added. For example, a previous value of 20 followed by 115 (difference 95)
                    ' gives 295, and the next point is then compared against 295. The first point
                    ' is never adjusted.
                    If iPt > 0 Then If Math.Abs(awa - dLast_awa) > 90.0 Then awa += 180
                    dLast_awa = awa             'Save value to check for flips
                    If bXisTWA Then
                        curCtrlPt_A(iPt).XPosition = awa
                        curCtrlPt_A(iPt).YPosition = aws
                    Else
                        curCtrlPt_A(iPt).XPosition = aws
                        curCtrlPt_A(iPt).YPosition = awa
                    End If
                Else
                    ' On an apparent-wind line the apparent cursor stays hidden and its position
                    ' is left unset.
                    curCtrlPt_A(iPt).Visible = False
                End If
            End If
            curCtrlPt_A(iPt).Tag = "Line;BezierPoint_A;" & strLineName & ";" & iPt
            curCtrlPt_A(iPt).Color = colour_
        Next
    End Sub

    ''' <summary>
    ''' No arrays are resized here, so this only works after DrawBezierControlPoints has built
    ''' cursor arrays at least as long as CtrlPt_tws; the same axis and flip rules are applied as
    ''' when the cursors were created.
    ''' </summary>
    Public Sub UpdateBezierControlPoints()
        If IsNothing(CtrlPt_tws) Then Exit Sub
        If IsNothing(grTrueWind) Then Exit Sub

        Dim dLast_awa As Double
        For iPt = 0 To UBound(CtrlPt_tws)
            If bXisTWA Then
                curCtrlPt_T(iPt).XPosition = CtrlPt_twa(iPt)
                curCtrlPt_T(iPt).YPosition = CtrlPt_tws(iPt)
            Else
                curCtrlPt_T(iPt).XPosition = CtrlPt_tws(iPt)
                curCtrlPt_T(iPt).YPosition = CtrlPt_twa(iPt)
            End If
            curCtrlPt_P(iPt).XPosition = CtrlPt_tws(iPt) * Math.Sin(CtrlPt_twa(iPt) * Math.PI / 180)
            curCtrlPt_P(iPt).YPosition = CtrlPt_tws(iPt) * Math.Cos(CtrlPt_twa(iPt) * Math.PI / 180)

            If Not IsNothing(Polar) Then
                If Not IsApparentWindLine() Then
                    Dim Bs As Double = Polar.Eval(CtrlPt_tws(iPt), CtrlPt_twa(iPt))
                    Dim awa As Double = JalneRel.WindCalculation.GetAWA(CtrlPt_twa(iPt), CtrlPt_tws(iPt), Bs)
                    Dim aws As Double = JalneRel.WindCalculation.GetAWS(CtrlPt_twa(iPt), CtrlPt_tws(iPt), Bs)
                    If iPt > 0 Then If Math.Abs(awa - dLast_awa) > 90.0 Then awa += 180
                    dLast_awa = awa             'Save value to check for flips
                    If bXisTWA Then
                        curCtrlPt_A(iPt).XPosition = awa
                        curCtrlPt_A(iPt).YPosition = aws
                    Else
                        curCtrlPt_A(iPt).XPosition = aws
                        curCtrlPt_A(iPt).YPosition = awa
                    End If
                Else
                    curCtrlPt_A(iPt).Visible = False
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Each cursor is removed and its array set to Nothing. The method exits early at each stage,
    ''' so apparent cursors are kept when no true-wind cursors exist, and polar cursors are kept
    ''' when no apparent cursors exist.
    ''' </summary>
    Public Sub DeleteBezierControlPoints()
        If IsNothing(grTrueWind) Then Exit Sub
        If IsNothing(curCtrlPt_T) OrElse curCtrlPt_T.Length = 0 Then Exit Sub

        For iPt = 0 To UBound(curCtrlPt_T)
            Try
                ' Each removal is wrapped in its own Try, so one failure, such as a Nothing graph,
                ' does not stop the remaining cursors being removed.
                grTrueWind.Cursors.Remove(curCtrlPt_T(iPt))         'Delete cursor or clear horizontal or vertical line from graph
            Catch ex As Exception : End Try
        Next
        curCtrlPt_T = Nothing

        If IsNothing(curCtrlPt_A) OrElse curCtrlPt_A.Length = 0 Then Exit Sub

        For iPt = 0 To UBound(curCtrlPt_A)
            Try
                grAppWind.Cursors.Remove(curCtrlPt_A(iPt))         'Delete cursor or clear horizontal or vertical line from graph
            Catch ex As Exception : End Try
        Next
        curCtrlPt_A = Nothing

        If IsNothing(curCtrlPt_P) OrElse curCtrlPt_P.Length = 0 Then Exit Sub
        For iPt = 0 To UBound(curCtrlPt_P)
            Try
                grPolar.Cursors.Remove(curCtrlPt_P(iPt))         'Delete cursor or clear horizontal or vertical line from graph
            Catch ex As Exception : End Try
        Next
        curCtrlPt_P = Nothing
    End Sub

    ''' <summary>
    ''' grTrueWind must already be set, because its axes are read before the null check that guards
    ''' Plots.Add; the polar and apparent plots are still created when their graphs are Nothing but
    ''' are not attached.
    ''' </summary>
    Public Sub InitializeBezierCurve()
        'Initialize TrueWind plot
        pltBezierPlot_T = New clCustomScatterPlot_MouseOverPtLabels
        pltBezierPlot_T.AntiAliased = True
        pltBezierPlot_T.XAxis = grTrueWind.XAxes(0)
        pltBezierPlot_T.YAxis = grTrueWind.YAxes(0)
        pltBezierPlot_T.FillMode = PlotFillMode.None
        pltBezierPlot_T.LineWidth = 2
        ' The curve is drawn fully opaque in the line's RGB, so ARGB (128,0,0,255) becomes
        ' (255,0,0,255); a white or transparent colour is replaced by black.
        If Colour.ToArgb() <> Color.White.ToArgb() AndAlso colour_ <> Color.Transparent Then
            pltBezierPlot_T.LineColor = Color.FromArgb(255, colour_.R, colour_.G, colour_.B)
        Else
            pltBezierPlot_T.LineColor = Color.Black
        End If
        pltBezierPlot_T.Tag = "Line;BezierPlot;" & strLineName
        ' The mouse-over handlers are attached to the main curve plots; the shadow plot gets none.
        AddHandler pltBezierPlot_T.PlotMouseOver, AddressOf CustomPlotMouseOver
        AddHandler pltBezierPlot_T.PlotMouseLeave, AddressOf CustomPlotMouseLeave
        If Not IsNothing(grTrueWind) Then grTrueWind.Plots.Add(pltBezierPlot_T)

        ' The shadow is a thin, dotted, black copy on the true-wind axes; it stays hidden until
        ' DrawBezierShadowCurve fills it.
        pltBezierShadowPlot_T = New clCustomScatterPlot_MouseOverPtLabels
        pltBezierShadowPlot_T.AntiAliased = True
        pltBezierShadowPlot_T.XAxis = grTrueWind.XAxes(0)
        pltBezierShadowPlot_T.YAxis = grTrueWind.YAxes(0)
        pltBezierShadowPlot_T.LineWidth = 1
        pltBezierShadowPlot_T.LineColor = Color.Black
        pltBezierShadowPlot_T.LineStyle = LineStyle.Dot
        pltBezierShadowPlot_T.Tag = "Line;BezierShadowPlot;" & strLineName
        If Not IsNothing(grTrueWind) Then grTrueWind.Plots.Add(pltBezierShadowPlot_T)
        pltBezierShadowPlot_T.Visible = False

        'Initialize Polar plot
        pltBezierPlot_P = New clCustomScatterPlot_MouseOverPtLabels
        pltBezierPlot_P.AntiAliased = True
        If Not IsNothing(grPolar) Then pltBezierPlot_P.XAxis = grPolar.XAxes(0)
        If Not IsNothing(grPolar) Then pltBezierPlot_P.YAxis = grPolar.YAxes(0)
        pltBezierPlot_P.FillMode = PlotFillMode.None
        pltBezierPlot_P.LineWidth = 2
        If Colour.ToArgb() <> Color.White.ToArgb() AndAlso colour_ <> Color.Transparent Then
            pltBezierPlot_P.LineColor = Color.FromArgb(255, colour_.R, colour_.G, colour_.B)
        Else
            pltBezierPlot_P.LineColor = Color.Black
        End If
        pltBezierPlot_P.Tag = "Line;PolarBezierPlot;" & strLineName
        AddHandler pltBezierPlot_P.PlotMouseOver, AddressOf CustomPlotMouseOver
        AddHandler pltBezierPlot_P.PlotMouseLeave, AddressOf CustomPlotMouseLeave
        If Not IsNothing(grPolar) Then grPolar.Plots.Add(pltBezierPlot_P)


        'Initialize ApparentWind plot
        pltBezierPlot_A = New clCustomScatterPlot_MouseOverPtLabels
        pltBezierPlot_A.AntiAliased = True
        If Not IsNothing(grAppWind) Then pltBezierPlot_A.XAxis = grAppWind.XAxes(0)
        If Not IsNothing(grAppWind) Then pltBezierPlot_A.YAxis = grAppWind.YAxes(0)
        pltBezierPlot_A.FillMode = PlotFillMode.None
        pltBezierPlot_A.LineWidth = 2
        If Colour.ToArgb() <> Color.White.ToArgb() AndAlso colour_ <> Color.Transparent Then
            pltBezierPlot_A.LineColor = Color.FromArgb(255, colour_.R, colour_.G, colour_.B)
        Else
            pltBezierPlot_A.LineColor = Color.Black
        End If
        pltBezierPlot_A.Tag = "Line;ApparentBezierPlot;" & strLineName
        AddHandler pltBezierPlot_A.PlotMouseOver, AddressOf CustomPlotMouseOver
        AddHandler pltBezierPlot_A.PlotMouseLeave, AddressOf CustomPlotMouseLeave
        If Not IsNothing(grAppWind) Then grAppWind.Plots.Add(pltBezierPlot_A)
    End Sub

    ''' <summary>
    ''' Control points become PointF values with X as TWA and Y as TWS. The Bezier routine returns
    ''' the curve, which is then plotted on the true-wind graph in the current orientation, on the
    ''' polar graph in Cartesian form, and on the apparent-wind graph through RedrawBezierApparent.
    ''' </summary>
    Public Sub DrawBezierCurve(bStraightLine_ As Boolean)
        If IsNothing(CtrlPt_tws) Then Exit Sub
        If IsNothing(grTrueWind) Then Exit Sub


        Dim aBezierPoints() As PointF                                       'Array of Output Points of the Bezier Curve
        Dim CtrlPtIdx() As Integer = Nothing                               'Control Point Indices
        Dim iPt As Integer                                                  'Array Index Pt
        Dim aCtrlPts(UBound(CtrlPt_tws)) As PointF
        Dim dTWA() As Double, dTWS() As Double                              'Array of Bezier Curve Points
        Dim dBX_P() As Double, dBY_P() As Double                            'Array of Polar Bezier Cartesian Coordinates

        'Initialize arrays
        For iPt = 0 To UBound(CtrlPt_tws)          'Convert TWA and TWS of Control Points to PointF
            aCtrlPts(iPt).X = CtrlPt_twa(iPt)
            aCtrlPts(iPt).Y = CtrlPt_tws(iPt)
        Next
        ' A straight line is produced by passing a tension of 0 instead of the line's tension;
        ' CtrlPtIdx is left for the routine to fill with the curve indices that match the control
        ' points.
        aBezierPoints = JalneRel.Bezier.Get2DBezierOpenCurve(aCtrlPts, NumPtsInCurve, IIf(bStraightLine_, 0, tension), CtrlPtIdx)    'Generate Bezier TWA/TWS

        'Cartesian coordinates for plots
        ReDim dTWS(UBound(aBezierPoints)), dTWA(UBound(aBezierPoints))      'Bezier Polar coordinates
        ReDim dBX_P(UBound(aBezierPoints)), dBY_P(UBound(aBezierPoints))    'Bezier Polar cartesian coordinates

        'Control point labels
        ReDim strControlPointLabels(UBound(aBezierPoints))              'array of PER Labels
        ' The fonts from the previous draw are disposed before their array is replaced, because
        ' each draw creates new Font objects.
        If Not IsNothing(fntControlPointLabels) Then
            For Each f As Font In fntControlPointLabels
                If Not IsNothing(f) Then f.Dispose()
            Next
        End If
        ReDim fntControlPointLabels(UBound(aBezierPoints))              'array of PER Label fonts
        ReDim colControlPointLabels(UBound(aBezierPoints))              'array of PER Label colours

        For iPt = 0 To UBound(aBezierPoints)                                'For each point
            Dim dAngle As Double, dDist As Double
            dTWA(iPt) = aBezierPoints(iPt).X
            dTWS(iPt) = aBezierPoints(iPt).Y
            dAngle = aBezierPoints(iPt).X
            dDist = aBezierPoints(iPt).Y
            ' This uses the same polar conversion as the cursors, so the polar curve passes
            ' through the polar control points.
            dBX_P(iPt) = dDist * Math.Sin(dAngle * Math.PI / 180)           'Get Polar Cartesian Coordinates
            dBY_P(iPt) = dDist * Math.Cos(dAngle * Math.PI / 180)           'Get Polar Cartesian Coordinates

            ' When no control-point indices come back, no label text is set and every entry stays
            ' Nothing.
            If IsNothing(CtrlPtIdx) Then
            ElseIf Linq.Enumerable.Contains(CtrlPtIdx, iPt) Then
                ' The label shows the speed through MathRound with 1, then "kn", and the angle
                ' through MathRound with 0, then "°", in the line's Colour.
                strControlPointLabels(iPt) = JalneRel.Misc.MathRound(dDist, 1) & "kn " & JalneRel.Misc.MathRound(dAngle, 0) & "°"
                fntControlPointLabels(iPt) = New Font("Microsoft Sans Serif", 7, FontStyle.Regular, GraphicsUnit.Point, 0)
                colControlPointLabels(iPt) = Colour
            Else
                strControlPointLabels(iPt) = ""
            End If
        Next

        'Intialize plots, else getting the array of points back in GetBezierData is 0
        If IsNothing(pltBezierPlot_T) Then InitializeBezierCurve()

        If bXisTWA Then
            pltBezierPlot_T.PlotXY(dTWA, dTWS)
        Else
            pltBezierPlot_T.PlotXY(dTWS, dTWA)
        End If
        ' These are the same label rules as the BezierControlPointLabelsVisible setter, applied
        ' again because PlotXY has just replaced the data.
        If bControlPointLabelsVisible And BezierControlPointsVisible Then
            pltBezierPlot_T.PointLabels = strControlPointLabels
            pltBezierPlot_T.PointLabelFonts = fntControlPointLabels
            pltBezierPlot_T.PointLabelBackColours = colControlPointLabels
            pltBezierPlot_T.Opacity = 50
        Else
            pltBezierPlot_T.ClearLabels()
        End If

        ' The polar curve is drawn only when a polar graph exists; the apparent-wind curve is
        ' drawn only when an apparent-wind graph exists.
        If Not IsNothing(grPolar) Then pltBezierPlot_P.PlotXY(dBX_P, dBY_P)
        If Not IsNothing(grAppWind) Then RedrawBezierApparent()                 'Following DrawBezierCurve

    End Sub

    ''' <summary>
    ''' The current true-wind curve data is copied into the dotted shadow plot, which is then shown;
    ''' any exception, for example when the plots do not exist yet, is swallowed and the shadow is
    ''' left as it was.
    ''' </summary>
    Public Sub DrawBezierShadowCurve()
        If IsNothing(CtrlPt_tws) Then Exit Sub
        If IsNothing(grTrueWind) Then Exit Sub

        Try
            Dim x() As Double = pltBezierPlot_T.GetXData
            Dim y() As Double = pltBezierPlot_T.GetYData
            pltBezierShadowPlot_T.PlotXY(x, y)
            pltBezierShadowPlot_T.Visible = True
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Despite the comment, this returns the plotted curve points rather than the control points,
    ''' in the plot's own X/Y order, so which value is the angle depends on bXisTWA.
    ''' </summary>
    Public Function GetBezierXYPoints_TrueWind() As List(Of PointF)
        'Get Control Points from pltBezierPlot_T converted to x,y
        If IsNothing(pltBezierPlot_T) Then Return New List(Of PointF)
        Dim x() As Double = pltBezierPlot_T.GetXData
        ' Without X data an empty list is returned; Y is taken to hold at least as many values as
        ' X.
        If IsNothing(x) Then Return New List(Of PointF)
        Dim y() As Double = pltBezierPlot_T.GetYData

        Dim lsPts As New List(Of PointF)
        For i = 0 To UBound(x)                 'No cleaning up
            ' Each Double is narrowed to Single by PointF, and every point is copied as it is,
            ' duplicates included.
            lsPts.Add(New PointF(x(i), y(i)))
        Next
        Return lsPts
    End Function

End Class
End Namespace
