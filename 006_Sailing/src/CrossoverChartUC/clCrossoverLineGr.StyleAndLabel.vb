' Keeps one crossover line's three renderings in step: a Bezier scatter plot and a text-label
' cursor on each of the true-wind graph, the polar graph and the apparent-wind graph. The
' true-wind plot and label are the reference. The apparent-wind curve is rebuilt from the
' true-wind plot's points through the Polar boat-speed lookup and WindCalculation. Label positions
' are given as true wind angle and speed, then projected into polar and apparent coordinates.
' Style setters (visibility, width, pattern, highlight, colour, font) apply each value to
' whichever plots or labels exist, and bXisTWA decides whether angle sits on the X or Y axis of
' the true- and apparent-wind graphs.
Option Explicit On
Option Strict On

Imports CommonFilesNI
Imports NationalInstruments.UI
Imports NationalInstruments.UI.WindowsForms
Imports CommonFilesUtil
Imports CommonFilesUtil.JalneRel

Namespace CrossoverChartUC
    Partial Class clCrossoverLineGr
        Inherits clCrossoverLine

        ' the bezier line is rendered using a ScatterPlot

        ' the label displays the name of the crossover (and if t-f-b)

#Region "bezier curve attribs (true wind cs)"
        ''' <summary>
        ''' Pairs the apparent-wind plot's X and Y data by index into single-precision points. No
        ''' plot or no X data gives an empty list.
        ''' </summary>
        Public Function GetBezierXYPoints_AppWind() As List(Of PointF)
            ' returns all points along the Bezier curve
            If IsNothing(pltBezierPlot_A) Then Return New List(Of PointF)

            Dim X() As Double = pltBezierPlot_A.GetXData
            If IsNothing(X) Then Return New List(Of PointF)
            Dim Y() As Double = pltBezierPlot_A.GetYData

            Dim pts As New List(Of PointF)
            For idx As Integer = 0 To UBound(X)
                pts.Add(New PointF(CSng(X(idx)), CSng(Y(idx))))
            Next
            Return pts
        End Function

        Public Sub RedrawBezierApparent()
            ' Needs both the apparent-wind graph and a polar to compute boat speed, otherwise
            ' nothing is redrawn; apparent-wind lines are also skipped.
            If Not IsNothing(grAppWind) AndAlso Not IsNothing(Polar) Then
            Else
                Exit Sub
            End If
            If IsApparentWindLine() Then Exit Sub

            ' get all points used to draw the Bezier line - for total smoothness
            Dim tws() As Double, twa() As Double
            ' ClipDataPoints returns the plot's X data in the first array and its Y data in the
            ' second, so the names twa and tws only match the content when bXisTWA is true. A
            ' Nothing result ends the redraw.
            pltBezierPlot_T.ClipDataPoints(twa, tws)
            If IsNothing(twa) Then Exit Sub

            Dim X() As Double, Y() As Double
            ' After this swap X always holds true wind angle and Y true wind speed, whatever the
            ' axis orientation. That is the argument order Polar.Eval (speed, angle) and
            ' GetAWA/GetAWS (angle, speed) use below.
            If bXisTWA Then
                X = twa
                Y = tws
            Else
                X = tws
                Y = twa
            End If
            ' convert to apparent wind
            Dim awa(UBound(Y)) As Double
            Dim aws(UBound(Y)) As Double
            For idx As Integer = 0 To UBound(Y)
                Dim bsp As Double = Polar.Eval(Y(idx), X(idx))
                awa(idx) = WindCalculation.GetAWA(X(idx), Y(idx), bsp)
                aws(idx) = WindCalculation.GetAWS(X(idx), Y(idx), bsp)
                ' Swapping back puts each result in axis order. With angle on Y, awa() ends up
                ' holding apparent speed (the X values) and aws() apparent angle, so PlotXY always
                ' receives X first.
                If Not bXisTWA Then JalneRel.Arrays.SwapXY(awa(idx), aws(idx))
            Next idx
            pltBezierPlot_A.PlotXY(awa, aws)

            Dim awa_prev As Double
            ' Moves the control-point cursors to their apparent-wind positions. awa_prev carries
            ' the previous point's adjusted angle between iterations, and any exception here is
            ' swallowed, leaving the curve already plotted.
            Try
                If Not IsNothing(curCtrlPt_A) AndAlso Not IsNothing(Polar) AndAlso Not IsApparentWindLine() Then
                    For idx As Integer = 0 To UBound(Me.CtrlPt_tws)
                        Dim bsp As Double = Polar.Eval(Me.CtrlPt_tws(idx), Me.CtrlPt_twa(idx))
                        Dim awa_ As Double = WindCalculation.GetAWA(Me.CtrlPt_twa(idx), Me.CtrlPt_tws(idx), bsp)
                        Dim aws_ As Double = WindCalculation.GetAWS(Me.CtrlPt_twa(idx), Me.CtrlPt_tws(idx), bsp)
                        If idx > 0 Then
                            ' A jump of more than 90 degrees between consecutive control points is
                            ' shifted by 180. For example, previous 30 and current 150 differ by
                            ' 120, so the point is placed at 330. Only control points get this
                            ' shift, not the curve points plotted above.
                            If Math.Abs(awa_ - awa_prev) > 90 Then awa_ += 180
                        End If
                        awa_prev = awa_
                        With curCtrlPt_A(idx)
                            If bXisTWA Then
                                .XPosition = awa_
                                .YPosition = aws_
                            Else
                                .XPosition = aws_
                                .YPosition = awa_
                            End If
                        End With
                    Next
                End If
            Catch ex As Exception
            End Try

        End Sub

        ''' <summary>
        ''' Reads visibility from the true-wind plot alone. The setter does nothing unless the
        ''' true-wind graph and plot exist, then copies the value to the polar and apparent plots
        ''' when present.
        ''' </summary>
        Public Property BezierCurveVisible() As Boolean
            ' returns true if Bezier is visible
            Get
                If IsNothing(grTrueWind) Then Return False
                If IsNothing(pltBezierPlot_T) Then Return False
                Return pltBezierPlot_T.Visible
            End Get
            Set(ByVal value As Boolean)
                If IsNothing(grTrueWind) Then Exit Property
                If IsNothing(pltBezierPlot_T) Then Exit Property
                pltBezierPlot_T.Visible = value
                If Not IsNothing(pltBezierPlot_P) Then pltBezierPlot_P.Visible = value
                If Not IsNothing(pltBezierPlot_A) Then pltBezierPlot_A.Visible = value
            End Set
        End Property

        ''' <summary>
        ''' Each plot is detached only when its graph exists, but all three fields are cleared
        ''' regardless, so later calls take their Nothing branches.
        ''' </summary>
        Public Sub DeleteBezierCurve()
            ' remove the existing bezier curve
            If Not (IsNothing(grTrueWind)) Then grTrueWind.Plots.Remove(pltBezierPlot_T)
            pltBezierPlot_T = Nothing
            If Not (IsNothing(grPolar)) Then grPolar.Plots.Remove(pltBezierPlot_P)
            pltBezierPlot_P = Nothing
            If Not (IsNothing(grAppWind)) Then grAppWind.Plots.Remove(pltBezierPlot_A)
            pltBezierPlot_A = Nothing
        End Sub

#End Region

        ''' <summary>
        ''' Highlighting draws every existing plot in black, two units wider than the saved width,
        ''' and flags the labels. Clearing it restores the saved width and the line colour.
        ''' </summary>
        Public Property Highlighted() As Boolean
            Get
                Return bHighlighted
            End Get
            Set(ByVal value As Boolean)
                Try
                    ' The early exit keeps a repeated True from saving the already-widened width
                    ' as the base. Width 2 becomes 4 once; a second True would otherwise store 4
                    ' and draw 6.
                    If value = bHighlighted Then Exit Property
                    If value Then
                        If Not IsNothing(pltBezierPlot_T) Then
                            ' The base width is captured from the true-wind plot only. If that
                            ' plot is missing, the polar and apparent plots widen from whatever
                            ' linewidth_ already holds.
                            linewidth_ = pltBezierPlot_T.LineWidth
                            pltBezierPlot_T.LineWidth = linewidth_ + 2
                            pltBezierPlot_T.LineColor = Color.Black
                        End If
                        If Not IsNothing(pltBezierPlot_P) Then
                            pltBezierPlot_P.LineWidth = linewidth_ + 2
                            pltBezierPlot_P.LineColor = Color.Black
                        End If
                        If Not IsNothing(pltBezierPlot_A) Then
                            pltBezierPlot_A.LineWidth = linewidth_ + 2
                            pltBezierPlot_A.LineColor = Color.Black
                        End If
                        If Not IsNothing(curLabel_T) Then curLabel_T.Highlighted = True
                        If Not IsNothing(curLabel_P) Then curLabel_P.Highlighted = True
                        If Not IsNothing(curLabel_A) Then curLabel_A.Highlighted = True
                        bHighlighted = True
                    Else
                        If Not IsNothing(pltBezierPlot_T) Then
                            pltBezierPlot_T.LineWidth = linewidth_
                            ' The stored colour is restored with alpha forced to 255, and a white
                            ' or transparent colour falls back to black.
                            If Colour.ToArgb() <> Color.White.ToArgb() AndAlso colour_ <> Color.Transparent Then
                                pltBezierPlot_T.LineColor = Color.FromArgb(255, colour_.R, colour_.G, colour_.B)
                            Else
                                pltBezierPlot_T.LineColor = Color.Black
                            End If
                        End If
                        If Not IsNothing(pltBezierPlot_P) Then
                            pltBezierPlot_P.LineWidth = linewidth_
                            If Colour.ToArgb() <> Color.White.ToArgb() AndAlso colour_ <> Color.Transparent Then
                                pltBezierPlot_P.LineColor = Color.FromArgb(255, colour_.R, colour_.G, colour_.B)
                            Else
                                pltBezierPlot_P.LineColor = Color.Black
                            End If
                        End If
                        If Not IsNothing(pltBezierPlot_A) Then
                            pltBezierPlot_A.LineWidth = linewidth_
                            If Colour.ToArgb() <> Color.White.ToArgb() AndAlso colour_ <> Color.Transparent Then
                                pltBezierPlot_A.LineColor = Color.FromArgb(255, colour_.R, colour_.G, colour_.B)
                            Else
                                pltBezierPlot_A.LineColor = Color.Black
                            End If
                        End If
                        If Not IsNothing(curLabel_T) Then curLabel_T.Highlighted = False
                        If Not IsNothing(curLabel_P) Then curLabel_P.Highlighted = False
                        If Not IsNothing(curLabel_A) Then curLabel_A.Highlighted = False
                        bHighlighted = False
                    End If
                    ' Apparent-wind lines get their apparent plot and polar label hidden after
                    ' either change. The Try swallows any exception raised along the way.
                    If IsApparentWindLine() Then
                        pltBezierPlot_A.Visible = False
                        curLabel_P.Visible = False
                    End If
                Catch ex As Exception
                End Try
            End Set
        End Property

        Public Overloads Property LinePattern() As LineStyle
            ' T-f-B line pattern
            Get
                ' Reads the pattern from the true-wind plot; the setter applies it to each plot
                ' that exists.
                Return pltBezierPlot_T.LineStyle
            End Get
            Set(ByVal value As LineStyle)
                If Not IsNothing(pltBezierPlot_T) Then pltBezierPlot_T.LineStyle = value
                If Not IsNothing(pltBezierPlot_P) Then pltBezierPlot_P.LineStyle = value
                If Not IsNothing(pltBezierPlot_A) Then pltBezierPlot_A.LineStyle = value
            End Set
        End Property

        Public Property LineWidth() As Single
            ' Line Width
            Get
                Return linewidth_
            End Get
            Set(ByVal value As Single)
                ' While highlighted, this writes the plain width to the plots, so the +2 is gone
                ' until highlighting is toggled again.
                linewidth_ = value
                If Not IsNothing(pltBezierPlot_T) Then pltBezierPlot_T.LineWidth = linewidth_
                If Not IsNothing(pltBezierPlot_P) Then pltBezierPlot_P.LineWidth = linewidth_
                If Not IsNothing(pltBezierPlot_A) Then pltBezierPlot_A.LineWidth = linewidth_
            End Set
        End Property

#Region "label attribs - text/position/colour"

        Public Property LabelVisible() As Boolean
            ' shows the label
            Get
                If IsNothing(curLabel_T) Then Return False
                Return curLabel_T.Visible
            End Get
            Set(ByVal value As Boolean)
                ' VB's And does not short-circuit, so every IsNothing test runs. A label changes
                ' only when both it and its graph exist.
                If Not IsNothing(curLabel_T) And Not IsNothing(grTrueWind) Then
                    curLabel_T.Visible = value
                End If
                If Not IsNothing(curLabel_P) And Not IsNothing(grPolar) Then
                    curLabel_P.Visible = value
                End If
                If Not IsNothing(curLabel_A) And Not IsNothing(grAppWind) And Not IsApparentWindLine() Then
                    curLabel_A.Visible = value
                End If
                ' For an apparent-wind line the apparent label is left untouched, while its
                ' apparent plot and polar label are forced hidden whatever value is set.
                If IsApparentWindLine() Then
                    If Not IsNothing(pltBezierPlot_A) Then pltBezierPlot_A.Visible = False
                    If Not IsNothing(curLabel_P) Then curLabel_P.Visible = False
                End If
            End Set
        End Property

        Public ReadOnly Property LabelFont() As Font
            ' the labels are displayed using the font passed
            Get
                If IsNothing(curLabel_T) Then Return Nothing
                Return curLabel_T.LabelFontDefault
            End Get
        End Property

        Public Overloads Sub SetLabelFont(ByVal FontStyle_ As FontStyle, ByVal FontSize_ As Single)
            ' Each label gets its own Font, built from the true-wind graph's font family with the
            ' given point size and style, so grTrueWind must exist whenever any label does.
            If Not IsNothing(curLabel_T) Then curLabel_T.LabelFontDefault = New Font(grTrueWind.Font.FontFamily, FontSize_, FontStyle_, GraphicsUnit.Point)
            If Not IsNothing(curLabel_P) Then curLabel_P.LabelFontDefault = New Font(grTrueWind.Font.FontFamily, FontSize_, FontStyle_, GraphicsUnit.Point)
            If Not IsNothing(curLabel_A) Then curLabel_A.LabelFontDefault = New Font(grTrueWind.Font.FontFamily, FontSize_, FontStyle_, GraphicsUnit.Point)
        End Sub

        Overloads Sub ResetLabelPosition()
            ' places the label in the center of the Ctrl Pt positions
            If IsNothing(Me.CtrlPt_tws) Then Exit Sub
            ' Averages the control points. For example, angles 40, 60, 80 and speeds 10, 12, 14
            ' give (60, 12). An empty array gives 0/0, i.e. NaN averages.
            Dim twa_ As Double = 0 : Dim tws_ As Double = 0
            For idx As Integer = 0 To UBound(Me.CtrlPt_tws)
                twa_ += Me.CtrlPt_twa(idx) : tws_ += Me.CtrlPt_tws(idx)
            Next
            twa_ /= Me.CtrlPt_tws.Length : tws_ /= Me.CtrlPt_tws.Length
            ' Both branches pass angle then speed because SetLabelPosition arranges the axis order
            ' itself.
            If bXisTWA Then
                SetLabelPosition(twa_, tws_)
            Else
                SetLabelPosition(twa_, tws_)
            End If
        End Sub

        Overloads Sub SetLabelPosition(ByVal twa As Double, ByVal tws As Double)
            ' fixes these positions
            Dim py As Double = 0, px As Double = 0
            ' Projects the point onto the polar chart's plane with speed as radius and angle
            ' measured from the Y axis. For example, twa 90 and tws 10 give px 10, py about 0, and
            ' twa 45 gives about 7.07 for both.
            Dim twa_radians As Double = twa * Math.PI / 180
            px = tws * Math.Sin(twa_radians)
            py = tws * Math.Cos(twa_radians)

            ' all 3 cursors
            If Not IsNothing(curLabel_T) Then
                ' Visibility is forced on for MoveCursor and then restored, so repositioning does
                ' not change whether a label shows.
                Dim bVisible As Boolean = curLabel_T.Visible
                curLabel_T.Visible = True
                If bXisTWA Then
                    curLabel_T.MoveCursor(twa, tws)
                Else
                    curLabel_T.MoveCursor(tws, twa)
                End If
                curLabel_T.Visible = bVisible
            End If
            If Not IsNothing(curLabel_P) Then
                Dim bVisible As Boolean = curLabel_P.Visible
                curLabel_P.Visible = True
                curLabel_P.MoveCursor(px, py)
                curLabel_P.Visible = bVisible
            End If
            If Not IsNothing(curLabel_A) And Not IsNothing(Polar) And Not IsApparentWindLine() Then
                Dim bVisible As Boolean = curLabel_A.Visible
                curLabel_A.Visible = True
                ' The apparent label needs the polar's boat speed at this true wind to derive
                ' apparent angle and speed. Without a polar, or for an apparent-wind line, it is
                ' hidden instead.
                Dim bsp As Double = Polar.Eval(tws, twa)
                Dim awa_ As Double = WindCalculation.GetAWA(twa, tws, bsp)
                Dim aws_ As Double = WindCalculation.GetAWS(twa, tws, bsp)
                If bXisTWA Then
                    curLabel_A.MoveCursor(awa_, aws_)
                Else
                    curLabel_A.MoveCursor(aws_, awa_)
                End If
                curLabel_A.Visible = bVisible
            ElseIf Not IsNothing(curLabel_A) Then
                curLabel_A.Visible = False
            End If
        End Sub

        Overloads Sub SetLabelPosition(ByVal pctg As Double)
            ' places the line label X% from the start of the line
            Try
                ' Maps the percentage to an index into the true-wind plot data, clamped to the
                ' valid range. With 200 points, 50% gives 100, and 100% gives 200, clamped to 199.
                ' The same index is used for all three labels.
                Dim idx As Integer = CInt(pltBezierPlot_T.GetXData.Length * pctg / 100)
                idx = Math.Min(pltBezierPlot_T.GetXData.Length - 1, idx)
                idx = Math.Max(0, idx)
                If Not IsNothing(curLabel_T) Then
                    Dim bVisible As Boolean = curLabel_T.Visible
                    curLabel_T.Visible = True
                    curLabel_T.MoveCursor(idx)
                    curLabel_T.Visible = bVisible
                End If
                If Not IsNothing(curLabel_P) Then
                    Dim bVisible As Boolean = curLabel_P.Visible
                    curLabel_P.Visible = True
                    curLabel_P.MoveCursor(idx)
                    curLabel_P.Visible = bVisible
                End If
                If Not IsNothing(curLabel_A) And Not IsApparentWindLine() Then
                    Dim bVisible As Boolean = curLabel_A.Visible
                    curLabel_A.Visible = True
                    curLabel_A.MoveCursor(idx)
                    curLabel_A.Visible = bVisible
                End If
            Catch ex As Exception
                ' Any failure, such as a missing true-wind plot, falls back to centring the label
                ' on the control points.
                ResetLabelPosition()
            End Try
        End Sub

        Public Function GetLabelPosition() As Double
            ' returns the line label position
            ' expressed in pctg of the line length
            ' from the first line point (0-100%)
            If IsNothing(curLabel_T) Then Return 50
            Try
                ' VB's / is floating division, so the index/length ratio is scaled by
                ' SHAPE_OPACITY and rounded to one decimal without truncation. A missing label, or
                ' any exception such as a missing plot, gives 50.
                Return JalneRel.Misc.MathRound(SHAPE_OPACITY * curLabel_T.GetCurrentIndex / pltBezierPlot_T.GetXData.Length, 1)
            Catch ex As Exception
                Return 50
            End Try
        End Function

        Public Function GetLabelPositionIndex() As Integer
            ' returns the line label position as an index in the '.GetX?Data' arrays
            If IsNothing(curLabel_T) Then Return 0
            Return curLabel_T.GetCurrentIndex
        End Function

        Public Sub SetPolarLabelPosition(ByVal px As Double, ByVal py As Double)
            ' fixes the label position in polar cs
            Dim twa As Double, bsp As Double
            Dim twa_radians As Double = px * Math.PI / 180
            ' Inverts the polar projection. The distance from the origin becomes the speed placed
            ' on the true-wind chart, and the angle from the Y axis becomes twa, folded into 0-180
            ' by using |px|.
            bsp = Math.Sqrt(px * px + py * py)
            If Math.Abs(py) < 0.01 Then
                ' Near the X axis the angle is 90. At the origin it is 0 when py is positive and
                ' 180 otherwise. IIf returns Object, hence the CDbl.
                twa = CDbl(IIf(Math.Abs(px) < 0.01, IIf(py > 0, 0, 180), 90))
            Else
                twa = 180 / Math.PI * Math.Atan(Math.Abs(px) / py)
                ' Atan yields -90 to 90, so a negative py gives a negative angle that is moved
                ' into 90-180. For example, px 5, py -5 gives -45, then 135; px 5, py 5 gives 45.
                If twa < 0 Then twa += 180
            End If

            ' Only the true-wind and polar labels move here; the apparent label keeps its
            ' position.
            If Not IsNothing(curLabel_T) Then
                Dim bVisible As Boolean = curLabel_T.Visible
                curLabel_T.Visible = True
                If bXisTWA Then
                    curLabel_T.MoveCursor(twa, bsp)
                Else
                    curLabel_T.MoveCursor(bsp, twa)
                End If
                curLabel_T.Visible = bVisible
            End If
            If Not IsNothing(curLabel_P) Then
                Dim bVisible As Boolean = curLabel_P.Visible
                curLabel_P.Visible = True
                curLabel_P.MoveCursor(px, py)
                curLabel_P.Visible = bVisible
            End If
        End Sub

        Public Property LabelColour() As Color
            ' Colour of the line label
            Get
                If IsNothing(curLabel_T) Then Return Color.Black
                Return curLabel_T.LabelForeColor
            End Get
            Set(ByVal value As Color)
                ' Sets both the text colour and the cursor colour on each existing label. The
                ' getter reports the true-wind label's text colour, or black without a label.
                If Not IsNothing(curLabel_T) Then curLabel_T.LabelForeColor = value
                If Not IsNothing(curLabel_P) Then curLabel_P.LabelForeColor = value
                If Not IsNothing(curLabel_A) Then curLabel_A.LabelForeColor = value
                If Not IsNothing(curLabel_T) Then curLabel_T.Color = value
                If Not IsNothing(curLabel_P) Then curLabel_P.Color = value
                If Not IsNothing(curLabel_A) Then curLabel_A.Color = value
            End Set
        End Property

        Public Sub MoveLabelInView(ByVal twsMin As Double, ByVal twsMax As Double, ByVal twaMin As Double, ByVal twaMax As Double)
            ' moves the line label in the crossover chart if it's not in the ZoomIn area
            ' first checks if the line label is in the Zoom Area, if not move it
            If IsNothing(pltBezierPlot_T) Then Exit Sub
            ' Empty or inverted ranges are ignored.
            If twsMin >= twsMax Then Exit Sub
            If twaMin >= twaMax Then Exit Sub

            ' Reads the label's current true wind speed and angle from its cursor according to
            ' bXisTWA. A label already inside the box is left alone.
            Dim tws As Double = CDbl(IIf(bXisTWA, curLabel_T.YPosition, curLabel_T.XPosition))
            Dim twa As Double = CDbl(IIf(bXisTWA, curLabel_T.XPosition, curLabel_T.YPosition))
            If (twa >= twaMin) And (twa <= twaMax) And (tws >= twsMin) And (tws <= twsMax) Then Exit Sub

            ' need to move the label
            Dim idx0 As Integer = curLabel_T.GetCurrentIndex
            ' The search starts at the label's current index and wraps with Mod, so the first
            ' in-range point from there on is chosen. With 100 points and index 90, indices 90 to
            ' 99 are checked, then 0 to 89. If no point is inside, the label stays put.
            If idx0 < 0 Then idx0 = 0
            Dim dim_ As Integer = pltBezierPlot_T.GetXData.Length
            Dim tws_data() As Double = CType(IIf(bXisTWA, pltBezierPlot_T.GetYData, pltBezierPlot_T.GetXData), Double())
            Dim twa_data() As Double = CType(IIf(bXisTWA, pltBezierPlot_T.GetXData, pltBezierPlot_T.GetYData), Double())
            Try
                For idx As Integer = 0 To dim_ - 1
                    Dim tws_ As Double = tws_data((idx0 + idx) Mod dim_)
                    Dim twa_ As Double = twa_data((idx0 + idx) Mod dim_)
                    If (twa_ >= twaMin) And (twa_ <= twaMax) And (tws_ >= twsMin) And (tws_ <= twsMax) Then
                        ' SetLabelPosition moves all three labels, not only the true-wind one.
                        SetLabelPosition(twa_, tws_)
                        Exit Sub
                    End If
                Next idx
            Catch ex As Exception
            End Try
        End Sub
#End Region

        Public ReadOnly Property Tag() As String
            ' returns Tag for identification
            Get
                Try
                    ' Any exception while reading or converting the true-wind label's tag gives an
                    ' empty string.
                    Return CStr(curLabel_T.Tag)
                Catch e As Exception
                    Return ""
                End Try
            End Get
        End Property

    End Class
End Namespace
