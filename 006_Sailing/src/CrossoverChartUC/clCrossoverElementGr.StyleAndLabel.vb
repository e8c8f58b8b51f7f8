Imports NationalInstruments.UI
Imports NationalInstruments.UI.WindowsForms
Imports CommonFilesNI

Namespace CrossoverChartUC
Partial Public Class clCrossoverElementGr
    Inherits CommonFilesUtil.clCrossoverElement

    '3 scatterplots are used to display the element:one to display the cross-over curves in the true wind, one for the horizontal ellipses in the polar grid,
    'and one to display the cross-over curves in the apparent wind space. All properties of the element are stored in the scatterplot on the true wind grid,
    'linked to the other 2 by events (i.e using the Highlighted property to change the other plots).


    'Control points for the 3 curves - (each plot should have identical control points as they are linked through mouse over , except horizontal ellipses are drawn with 1 continuous plot)

    Public Function GetAllXYPoints_AppWind() As List(Of PointF)
        'Get All the pts in the element in the apparent wind plot, INCLUDING those that are not part of the control shape.
        If IsNothing(pltBezierPlot_A) Then Return New List(Of PointF)
        Dim gx() As Double = pltBezierPlot_A.GetXData
        If IsNothing(gx) Then Return New List(Of PointF)
        ' The Y data is read with the X bounds, so it must hold at least as many points as the X
        ' data.
        Dim gy() As Double = pltBezierPlot_A.GetYData
        Dim res As New List(Of PointF)
        For i As Integer = 0 To UBound(gx)
            res.Add(New PointF(gx(i), gy(i)))
        Next
        Return res
    End Function
    Public Function GetBezierXYPoints_TrueWind() As List(Of System.Drawing.PointF)
        'Return the split true wind control points = 'Bezier shape' in the true wind.
        If IsNothing(curCtrlPt_T) Then Return New List(Of PointF)
        Dim Res As New List(Of PointF)
        For i As Integer = 0 To UBound(curCtrlPt_T)
            Res.Add(New PointF(curCtrlPt_T(i).XPosition, curCtrlPt_T(i).YPosition))
        Next
        Return Res
    End Function
    Public Function GetLabelXYPoint_TrueWind() As PointF
        'Get the True wind label xy position
        If IsNothing(curLabel_T) Then Return Nothing
        Return New PointF(curLabel_T.XPosition, curLabel_T.YPosition)
    End Function
    Public Function GetLabelXYPoint_AppWind() As PointF
        'Get the apparent wind label xy position
        If IsNothing(curLabel_A) Then Return Nothing
        Return New PointF(curLabel_A.XPosition, curLabel_A.YPosition)
    End Function

    Public Sub RedrawBezierApparent()
        'Recalculates the line drawn in the apparent wind grid, from the True wind control pts. For each pt on the twa curve, calculate the apparent wind.
        If IsNothing(grAppWind) OrElse IsNothing(Polar) OrElse IsNothing(CtrlPt_tws) Then Exit Sub

        Dim bsp As Double
        Dim labelTws As Double = curLabel_T.YPosition
        Dim labelTwa As Double = curLabel_T.XPosition
        ' The label stores (X, Y) in axis order. When X is not TWA the pair is swapped, so labelTwa is
        ' always TWA and labelTws is always TWS before Polar.Eval(tws, twa).
        If Not bXisTWA Then CommonFilesUtil.JalneRel.Arrays.SwapXY(labelTws, labelTwa)

        Dim twa As Double, tws As Double
        bsp = Polar.Eval(labelTws, labelTwa)
        If bXisTWA Then
            ' The apparent-wind label is placed in the same axis order as the true-wind graph.
            curLabel_A.MoveCursor(CommonFilesUtil.JalneRel.WindCalculation.GetAWA(labelTwa, labelTws, bsp), CommonFilesUtil.JalneRel.WindCalculation.GetAWS(labelTwa, labelTws, bsp))
        Else
            curLabel_A.MoveCursor(CommonFilesUtil.JalneRel.WindCalculation.GetAWS(labelTwa, labelTws, bsp), CommonFilesUtil.JalneRel.WindCalculation.GetAWA(labelTwa, labelTws, bsp))
        End If
        ' Each control point pairs CtrlPt_twa(i) with CtrlPt_tws(i), so CtrlPt_twa must have at
        ' least as many entries as CtrlPt_tws.
        Dim includeangles(UBound(CtrlPt_tws)) As PointF
        For i As Integer = 0 To UBound(CtrlPt_tws)
            includeangles(i).X = CtrlPt_twa(i)
            includeangles(i).Y = CtrlPt_tws(i)
        Next
        ' A tension of 0 gives straight segments between control points when StraightLine is set.
        Dim curve_pts() As PointF = CommonFilesUtil.JalneRel.Bezier.Get2DBezierClosedCurve(includeangles, NumPtsInCurve, IIf(StraightLine, 0, tension), Nothing)

        Dim awa_pts(UBound(curve_pts)) As Double
        Dim aws_pts(UBound(curve_pts)) As Double
        Dim prevawa As Double
        For i As Integer = 0 To UBound(curve_pts)
            twa = curve_pts(i).X : tws = curve_pts(i).Y
            bsp = Polar.Eval(tws, twa)
            awa_pts(i) = CommonFilesUtil.JalneRel.WindCalculation.GetAWA(twa, tws, bsp)
            If i > 0 Then
                ' Consecutive apparent angles that differ by more than 90 degrees are treated as a
                ' wrap and shifted by 180, so the outline does not jump across the graph. For
                ' example, a previous 85 followed by -88 differs by 173, so -88 becomes 92. Only
                ' +180 is ever applied.
                If Math.Abs(awa_pts(i) - prevawa) > 90 Then awa_pts(i) += 180
            End If
            prevawa = awa_pts(i)
            aws_pts(i) = CommonFilesUtil.JalneRel.WindCalculation.GetAWS(twa, tws, bsp)
        Next
        ' The arrays are computed as (AWA, AWS) and swapped so they match the graph's axis order,
        ' as for the label above.
        If Not bXisTWA Then CommonFilesUtil.JalneRel.Arrays.SwapXY(awa_pts, aws_pts)
        pltBezierPlot_A.PlotXY(awa_pts, aws_pts)
    End Sub
    Public Property ShapePattern() As FillStyle
        'Get or set the shape pattern for the element
        Get
            'return the shape pattern stored in the truewind element
            If Not IsNothing(pltBezierPlot_T) Then spShapePattern = pltBezierPlot_T.FillToBaseStyle
            Return spShapePattern
        End Get
        Set(ByVal nPattern As FillStyle)
            'Set the shape pattern in each plot in the element
            spShapePattern = nPattern
            If Not IsNothing(pltBezierPlot_T) Then pltBezierPlot_T.FillToBaseStyle = nPattern
            If Not IsNothing(pltBezierPlot_P) Then pltBezierPlot_P.FillToBaseStyle = nPattern
            If Not IsNothing(pltBezierPlot_A) Then pltBezierPlot_A.FillToBaseStyle = nPattern
        End Set
    End Property
    Public Property BezierCurveVisible() As Boolean
        'Get or set the shape visibility
        Get
            If IsNothing(grTrueWind) Then Return False
            If IsNothing(pltBezierPlot_T) Then Return False
            Return pltBezierPlot_T.Visible
        End Get
        Set(ByVal vis As Boolean)
            If IsNothing(grTrueWind) Then Exit Property
            If Not IsNothing(pltBezierPlot_T) Then pltBezierPlot_T.Visible = vis
            If Not IsNothing(pltBezierPlot_P) Then pltBezierPlot_P.Visible = vis
            If Not IsNothing(pltBezierPlot_A) Then pltBezierPlot_A.Visible = vis
        End Set
    End Property
    Public Sub DeleteBezierCurve()
        'Remove the shape from the plots it appears in - but leave the control points in the element.(in case they are required for a new curve)
        If Not IsNothing(grTrueWind) Then grTrueWind.Plots.Remove(pltBezierPlot_T)
        pltBezierPlot_T = Nothing
        If Not IsNothing(grPolar) Then grPolar.Plots.Remove(pltBezierPlot_P)
        pltBezierPlot_P = Nothing
        If Not IsNothing(grAppWind) Then grAppWind.Plots.Remove(pltBezierPlot_A)
        pltBezierPlot_A = Nothing
    End Sub

    Public Property Highlighted() As Boolean
        'Get and set whether the element is highlighted
        Get
            Return bHighlighted
        End Get
        Set(ByVal bHighlight As Boolean)
            ' Returning when nothing changes matters because highlighting reads the current width
            ' back from the plot; highlighting twice would otherwise add 2 again and lose the
            ' original width.
            If bHighlight = bHighlighted Then Exit Property
            If bHighlight Then
                If Not IsNothing(pltBezierPlot_T) Then
                    ' The width from before highlighting is kept in linewidth_ so that
                    ' un-highlighting can restore it. For example, 1 becomes 3 while highlighted
                    ' and then goes back to 1.
                    linewidth_ = pltBezierPlot_T.LineWidth
                    pltBezierPlot_T.LineWidth = linewidth_ + 2
                    pltBezierPlot_T.LineColor = Color.Black
                Else
                    ' Without a true-wind plot nothing is highlighted and bHighlighted stays
                    ' False, so a later call will try again.
                    Exit Property
                End If
                If Not IsNothing(pltBezierPlot_P) Then
                    pltBezierPlot_P.LineWidth = linewidth_ + 2
                    pltBezierPlot_P.LineColor = Color.Black
                End If
                If Not IsNothing(pltBezierPlot_A) Then
                    pltBezierPlot_A.LineWidth = linewidth_ + 2
                    pltBezierPlot_A.LineColor = Color.Black
                End If
                If Not IsNothing(curLabel_T) Then
                    curLabel_T.Highlighted = True
                End If
                If Not IsNothing(curLabel_P) Then
                    curLabel_P.Highlighted = True
                End If
                If Not IsNothing(curLabel_A) Then
                    curLabel_A.Highlighted = True
                End If
                bHighlighted = True
            Else
                If Not IsNothing(pltBezierPlot_T) Then
                    pltBezierPlot_T.LineWidth = linewidth_
                    ' The line is restored at full alpha from colour_, even when the fill uses a
                    ' lower opacity. White or transparent colours fall back to black.
                    If Colour <> Color.White AndAlso colour_ <> Color.Transparent Then pltBezierPlot_T.LineColor = Color.FromArgb(255, colour_.R, colour_.G, colour_.B) Else pltBezierPlot_T.LineColor = Color.Black
                End If
                If Not IsNothing(pltBezierPlot_P) Then
                    pltBezierPlot_P.LineWidth = linewidth_
                    If Colour <> Color.White AndAlso colour_ <> Color.Transparent Then pltBezierPlot_P.LineColor = Color.FromArgb(255, colour_.R, colour_.G, colour_.B) Else pltBezierPlot_P.LineColor = Color.Black
                End If
                If Not IsNothing(pltBezierPlot_A) Then
                    pltBezierPlot_A.LineWidth = linewidth_
                    If Colour <> Color.White AndAlso colour_ <> Color.Transparent Then pltBezierPlot_A.LineColor = Color.FromArgb(255, colour_.R, colour_.G, colour_.B) Else pltBezierPlot_A.LineColor = Color.Black
                End If
                If Not IsNothing(curLabel_T) Then
                    curLabel_T.Highlighted = False
                End If
                If Not IsNothing(curLabel_P) Then
                    curLabel_P.Highlighted = False
                End If
                If Not IsNothing(curLabel_A) Then
                    curLabel_A.Highlighted = False
                End If
                bHighlighted = False
            End If
        End Set
    End Property

    Public Property LinePattern() As LineStyle
        'Get and set the line pattern for the element
        Get
            If Not IsNothing(pltBezierPlot_T) Then lnLinePattern = pltBezierPlot_T.LineStyle
            Return lnLinePattern
        End Get
        Set(ByVal npattern As LineStyle)
            ' As with ShapePattern, the cached value outlives the plots and is returned once they
            ' are deleted.
            lnLinePattern = npattern
            If Not IsNothing(pltBezierPlot_T) Then pltBezierPlot_T.LineStyle = npattern
            If Not IsNothing(pltBezierPlot_P) Then pltBezierPlot_P.LineStyle = npattern
            If Not IsNothing(pltBezierPlot_A) Then pltBezierPlot_A.LineStyle = npattern
        End Set
    End Property

    Public Property ShapeOpacity() As Integer
        'Get and set the opacity (0 - 100) of the shape element
        Get
            Return shapeopacity_
        End Get
        Set(ByVal aplha As Integer)
            shapeopacity_ = aplha
            If shapeopacity_ < 0 Then shapeopacity_ = 0
            If shapeopacity_ > 100 Then shapeopacity_ = 100
            ' Opacity 0..100 is scaled to alpha 0..255. For example, 50 gives 127.5, which
            ' converts to 128. The clamp above keeps alpha inside the range Color.FromArgb
            ' accepts.
            If Not IsNothing(pltBezierPlot_T) Then pltBezierPlot_T.FillToBaseColor = Color.FromArgb(shapeopacity_ * 255 / 100, colour_)
            If Not IsNothing(pltBezierPlot_P) Then pltBezierPlot_P.FillToBaseColor = Color.FromArgb(shapeopacity_ * 255 / 100, colour_)
            If Not IsNothing(pltBezierPlot_A) Then pltBezierPlot_A.FillToBaseColor = Color.FromArgb(shapeopacity_ * 255 / 100, colour_)

        End Set
    End Property
    Public Property LineWidth() As Single
        'Get and set the width of a shape element line
        Get
            Return linewidth_
        End Get
        Set(ByVal n As Single)
            linewidth_ = n
            If Not IsNothing(pltBezierPlot_T) Then pltBezierPlot_T.LineWidth = linewidth_
            If Not IsNothing(pltBezierPlot_P) Then pltBezierPlot_P.LineWidth = linewidth_
            If Not IsNothing(pltBezierPlot_A) Then pltBezierPlot_A.LineWidth = linewidth_
        End Set
    End Property
    Public Property LabelVisible() As Boolean
        'Get or set the visibility of the element label
        Get
            If IsNothing(curLabel_T) Then Return False
            Return curLabel_T.Visible
        End Get
        Set(ByVal vis As Boolean)
            ' A label is changed only while its graph is assigned.
            If Not IsNothing(curLabel_T) And Not IsNothing(grTrueWind) Then curLabel_T.Visible = vis
            If Not IsNothing(curLabel_P) And Not IsNothing(grPolar) Then curLabel_P.Visible = vis
            If Not IsNothing(curLabel_A) And Not IsNothing(grAppWind) Then curLabel_A.Visible = vis
        End Set
    End Property

    Public ReadOnly Property LabelFont() As System.Drawing.Font
        'Get the chosen font
        Get
            If IsNothing(curLabel_T) Then Return Nothing
            Return curLabel_T.LabelFontDefault
        End Get
    End Property

    Public Sub SetLabelFont(ByVal FontStyle_ As FontStyle, ByVal FontSize_ As Single)
        'Set the new font style and size for the element label. Style is an enumeration - will probably be the result of OR'ing a series of available styles (=bold + italic etc)
        If Not IsNothing(curLabel_T) Then curLabel_T.LabelFontDefault = New Font(grTrueWind.Font.FontFamily, FontSize_, FontStyle_, GraphicsUnit.Point)
        If Not IsNothing(curLabel_P) Then curLabel_P.LabelFontDefault = New Font(grTrueWind.Font.FontFamily, FontSize_, FontStyle_, GraphicsUnit.Point)
        If Not IsNothing(curLabel_A) Then curLabel_A.LabelFontDefault = New Font(grTrueWind.Font.FontFamily, FontSize_, FontStyle_, GraphicsUnit.Point)

    End Sub

    Public Sub ResetLabelPosition()
        'Reset the position of the label to be on the shape at a central, visible, large shape location
        Dim PtCentre As PointF = GetElementCentre(True)
        ' The centre can fall outside a non-convex outline, so a point found inside the shape is
        ' used instead.
        If Not PointIsInsideBezier(PtCentre.Y, PtCentre.X) Then PtCentre = GetPointInConvexShape(True)
        If IsNothing(PtCentre) OrElse PtCentre.IsEmpty Then Exit Sub
        SetLabelPosition(PtCentre.X, PtCentre.Y)

    End Sub
    Public Sub SetLabelPosition(ByVal twa As Double, ByVal tws As Double)

        'Label - used for mouse events in order to change element properties using the property grid.
        'It is unlikely that the user will want to see it, so make invisible unless it is being used for dragging curve.
        If IsNothing(CtrlPt_tws) Then Exit Sub

        Dim px As Double = 0, py As Double = 0
        ' Polar position with 0 degrees pointing up the Y axis. For example, twa 90 and tws 10
        ' give px 10 and py 0.
        Dim TWArad As Double = twa * Math.PI / 180
        px = tws * Math.Sin(TWArad)
        py = tws * Math.Cos(TWArad)

        If Not IsNothing(curLabel_T) Then
            Dim vis As Boolean = curLabel_T.Visible  'Save current visibility and set to true for using the Label - MoveCursor command doesn't work if label not visible.
            curLabel_T.Visible = True
            If bXisTWA Then
                curLabel_T.MoveCursor(twa, tws)
            Else
                curLabel_T.MoveCursor(tws, twa)
            End If
            curLabel_T.Visible = vis
        End If
        If Not IsNothing(curLabel_P) Then
            Dim vis As Boolean = curLabel_P.Visible  'Save current visibility and set to true for using the Label - MoveCursor command doesn't work if label not visible.
            curLabel_P.Visible = True
            curLabel_P.MoveCursor(px, py)
            curLabel_P.Visible = vis
        End If

        If Not IsNothing(curLabel_A) And Not IsNothing(Polar) Then
            Dim vis As Boolean = curLabel_A.Visible  'Save current visibility and set to true for using the Label - MoveCursor command doesn't work if label not visible.
            curLabel_A.Visible = True
            Dim bsp As Double = Polar.Eval(tws, twa)
            Dim awa As Double = CommonFilesUtil.JalneRel.WindCalculation.GetAWA(twa, tws, bsp)
            Dim aws As Double = CommonFilesUtil.JalneRel.WindCalculation.GetAWS(twa, tws, bsp)
            If bXisTWA Then
                curLabel_A.MoveCursor(awa, aws)
            Else
                curLabel_A.MoveCursor(aws, awa)
            End If
            curLabel_A.Visible = vis
        ElseIf Not IsNothing(curLabel_A) Then
            ' Without a polar the apparent position cannot be computed, so the label is hidden
            ' instead of being left at an old position.
            curLabel_A.Visible = False
        End If
    End Sub

    Public Sub SetPolarLabelPosition(ByVal px As Double, ByVal py As Double)

        'Label - used for mouse events in order to change element properties using the property grid.
        'It is unlikely that the user will want to see it, so make invisible unless it is being used for dragging curve.

        'px,py = positions of label in polar plot.
        Dim twa As Double, tws As Double, TWArad As Double
        TWArad = px * Math.PI / 180
        ' TWS is the distance of the polar point from the origin.
        tws = Math.Sqrt(px * px + py * py)
        If Math.Abs(py) < 0.01 Then
            twa = IIf(Math.Abs(px) < 0.01, IIf(py > 0, 0, 180), 90)
        Else
            twa = (180 / Math.PI) * Math.Atan(Math.Abs(px) / py)
            ' Negative arctangent results are folded into 0..180. For example, px 5 and py -5 give
            ' -45, which becomes 135.
            If twa < 0 Then twa += 180
        End If


        If Not IsNothing(curLabel_T) Then
            Dim vis As Boolean = curLabel_T.Visible  'Save current visibility and set to true for using the Label - MoveCursor command doesn't work if label not visible.
            curLabel_T.Visible = True
            If bXisTWA Then
                curLabel_T.MoveCursor(twa, tws)
            Else
                curLabel_T.MoveCursor(tws, twa)
            End If
            curLabel_T.Visible = vis
        End If
        If Not IsNothing(curLabel_P) Then
            Dim vis As Boolean = curLabel_P.Visible  'Save current visibility and set to true for using the Label - MoveCursor command doesn't work if label not visible.
            curLabel_P.Visible = True
            curLabel_P.MoveCursor(px, py)
            curLabel_P.Visible = vis
        End If

        If Not IsNothing(curLabel_A) And Not IsNothing(Polar) Then
            Dim vis As Boolean = curLabel_A.Visible  'Save current visibility and set to true for using the Label - MoveCursor command doesn't work if label not visible.
            curLabel_A.Visible = True
            Dim bsp As Double = Polar.Eval(tws, twa)
            Dim awa As Double = CommonFilesUtil.JalneRel.WindCalculation.GetAWA(twa, tws, bsp)
            Dim aws As Double = CommonFilesUtil.JalneRel.WindCalculation.GetAWS(twa, tws, bsp)
            If bXisTWA Then
                curLabel_A.MoveCursor(awa, aws)
            Else
                curLabel_A.MoveCursor(aws, awa)
            End If
            curLabel_A.Visible = vis
        ElseIf Not IsNothing(curLabel_A) Then
            curLabel_A.Visible = False
        End If
    End Sub

    Public Property LabelColour() As Color
        'Properties for the label and its prefix
        Get
            If IsNothing(curLabel_T) Then Return Color.Black
            Return curLabel_T.LabelForeColor

        End Get

        Set(ByVal n As Color)
            If Not IsNothing(curLabel_T) Then curLabel_T.LabelForeColor = n
            If Not IsNothing(curLabel_P) Then curLabel_P.LabelForeColor = n
            If Not IsNothing(curLabel_A) Then curLabel_A.LabelForeColor = n
            ' Both the label text and the cursor itself take the new colour.
            If Not IsNothing(curLabel_T) Then curLabel_T.Color = n
            If Not IsNothing(curLabel_P) Then curLabel_P.Color = n
            If Not IsNothing(curLabel_A) Then curLabel_A.Color = n

        End Set

    End Property

    Public Sub MoveLabelInView(ByVal twsMin As Double, ByVal twsMax As Double, ByVal twaMin As Double, ByVal twaMax As Double)
        If IsNothing(CtrlPt_tws) Then Exit Sub
        ' An empty or inverted view range leaves the label where it is.
        If twsMin >= twsMax OrElse twaMin >= twaMax Then Exit Sub

        'Place the label somewhere in the section of the polygon which is in view. Essentially, the label is moved as the view changes to keep it on the screen, but it is kept
        'as close as possible to its original position to keep the effect less annoying
        Dim twslabel As Double = IIf(bXisTWA, curLabel_T.YPosition, curLabel_T.XPosition)
        Dim twalabel As Double = IIf(bXisTWA, curLabel_T.XPosition, curLabel_T.YPosition)

        ' A label already in view is never moved, so it stays where the user put it.
        If twalabel >= twaMin And twalabel <= twaMax And twslabel >= twsMin And twslabel <= twsMax Then Exit Sub    'Label in view.
        'Otherwise it's possible that the whole element is out of view. Check whether this is the case.
        Dim BelowView As Boolean = True, LeftOfView As Boolean = True, AboveView As Boolean = True, RightOfView As Boolean = True
        For i As Integer = 0 To UBound(CtrlPt_tws)
            If CtrlPt_tws(i) < twsMax Then AboveView = False
            If CtrlPt_tws(i) > twsMin Then BelowView = False
            If CtrlPt_twa(i) < twaMax Then RightOfView = False
            If CtrlPt_twa(i) > twaMin Then LeftOfView = False
        Next
        If AboveView Or BelowView Or RightOfView Or LeftOfView Then Exit Sub

        'Ok, The element is partially in view and the label is outside, find a point in the section of the polygon that is in view.
        Try
            Dim vertices(UBound(CtrlPt_tws)) As PointF
            Dim pi As Integer = 0

            'We want to have just the vertices which matter - i.e if 2 vertices are the same, or a vertice is outside the view we can remove it
            vertices(pi) = New PointF(Math.Max(Math.Min(twaMax, CtrlPt_twa(0)), twaMin), Math.Max(Math.Min(twsMax, CtrlPt_tws(0)), twsMin))
            For i As Integer = 1 To UBound(CtrlPt_tws)
                Dim tempPt As New PointF(Math.Max(Math.Min(twaMax, CtrlPt_twa(i)), twaMin), Math.Max(Math.Min(twsMax, CtrlPt_tws(i)), twsMin))
                If vertices(pi).X = tempPt.X And vertices(pi).Y = tempPt.Y Then Continue For
                pi += 1
                vertices(pi) = tempPt
            Next
            ' The array shrinks to the number of points kept. pi is the index of the last kept
            ' vertex.
            ReDim Preserve vertices(pi)
            Dim ty(pi) As Double, tx(pi) As Double
            For i As Integer = 0 To pi
                tx(i) = vertices(i).X
                ty(i) = vertices(i).Y
            Next

            'Finally we have all of the points which matter. Get a point inside the polygon defined by these vertices.
            Dim tempPoint As PointF = GetPointInConvexShape(True, ty, tx, vertices)
            If IsNothing(tempPoint) OrElse tempPoint.IsEmpty Then Exit Sub

            'Final test - move if centre point is visible, otherwise leave it the way it is.
            If (tempPoint.X >= twaMin And tempPoint.X <= twaMax And tempPoint.Y >= twsMin And tempPoint.Y <= twsMax) Then SetLabelPosition(tempPoint.X, tempPoint.Y)
        Catch ex As Exception

        End Try

    End Sub

    'Since all of the properties are currently saved within the plots, here are a few routines to retrieve them for whenever they are required:
    Public ReadOnly Property Tag() As String
        'Find the tag property, used for finding out whether mouse cursors are near elements.
        Get
            ' When there is no label to read, the tag is an empty string.
            Try
                Return curLabel_T.Tag
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property

End Class

End Namespace
