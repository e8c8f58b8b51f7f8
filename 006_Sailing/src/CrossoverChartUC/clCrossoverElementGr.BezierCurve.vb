' Keeps an element's closed Bezier shape in step across three linked charts: true wind, a polar
' view and apparent wind. The control points in CtrlPt_tws and CtrlPt_twa are the source data.
' DrawBezierControlPoints turns them into cursors on each available chart. DrawBezierCurve samples
' a closed curve through them and plots it, creating the plots on first use through
' InitializeBezierCurve. Only the true-wind cursors get move and drag handlers, and bXisTWA
' decides whether angle or speed goes on the true-wind X axis.
Imports System.Collections.Generic
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Windows.Forms
Imports CommonFilesNI
Imports CommonFilesUtil
Imports NationalInstruments
Imports NationalInstruments.UI
Imports NationalInstruments.UI.WindowsForms

Namespace CrossoverChartUC
Partial Public Class clCrossoverElementGr
    Inherits clCrossoverElement

#Region "Variables"

#Region "Geometric methods"


#End Region

#Region "Control Point labels"

#End Region

#End Region

    Public Overloads Sub ApplyState(state As modCrossoverChartUtilities.clCrossoverObjectState)

        ' The control-point arrays are taken from state.Clone rather than from state itself, while
        ' the remaining style values are read straight from state.
        Me.CtrlPt_tws = state.Clone.BezierTWS
        Me.CtrlPt_twa = state.Clone.BezierTWA
        Me.Colour = state.colour
        Me.ShapePattern = state.ShapePattern
        Me.LinePattern = state.LinePattern
        Me.ShapeOpacity = state.ShapeOpacity
        Me.LineWidth = state.LineWidth
        ' Cursors are rebuilt before the curve because DrawBezierCurve ends in
        ' UpdateBezierControlPoints, which indexes the cursor arrays. They also come before the
        ' visibility flags, whose setters do nothing while no true-wind cursors exist.
        DrawBezierControlPoints()
        DrawBezierCurve(Me.bStraightLine)

        Me.Visible = state.Visible
        Me.BezierControlPointsVisible = state.BezierControlPointsVisible
        ' The saved label point is in TWA-on-X order, so its coordinates are swapped when the
        ' true-wind chart puts TWS on X.
        If bXisTWA Then
            Me.SetLabelPosition(state.ptLabelPosition.X, state.ptLabelPosition.Y)
        Else
            Me.SetLabelPosition(state.ptLabelPosition.Y, state.ptLabelPosition.X)
        End If
        ' Both events fire only after every field has been applied, so listeners see the finished
        ' state.
        RaiseEvent NeedsSaving()
        RaiseEvent ShapeChanged(Me)
    End Sub


#Region "Geometric methods"


    ''' <summary>
    ''' Reports the visibility of the first true-wind cursor and relies on the setter to keep all
    ''' cursors on all three charts in step. Returns False when there is no true-wind graph or no
    ''' cursors yet.
    ''' </summary>
    Public Property BezierControlPointsVisible() As Boolean
        Get
            If IsNothing(grTrueWind) Then
                Return False
            End If
            If IsNothing(curCtrlPt_T) OrElse curCtrlPt_T.Length = 0 Then
                Return False
            End If
            Dim ub As Integer
            ub = UBound(curCtrlPt_T)
            ' The loop returns on its first pass, so only index 0 is read.
            For i As Integer = 0 To ub
                Return curCtrlPt_T(i).Visible
            Next
            Return Nothing
        End Get

        Set(ByVal Value As Boolean)
            If IsNothing(grTrueWind) Then
                Exit Property
            End If

            If IsNothing(curCtrlPt_T) OrElse curCtrlPt_T.Length = 0 Then
                Exit Property
            End If

            Dim ub As Integer
            ub = UBound(curCtrlPt_T)

            For i As Integer = 0 To ub
                curCtrlPt_T(i).Visible = Value
            Next i

            ' The apparent and polar arrays are walked with their own bounds.
            ' DrawBezierControlPoints builds them in the same pass as the true-wind array, so they
            ' are expected to exist whenever it does.
            ub = UBound(curCtrlPt_A)
            For i As Integer = 0 To ub
                curCtrlPt_A(i).Visible = Value
            Next i

            ub = UBound(curCtrlPt_P)
            For i As Integer = 0 To ub
                curCtrlPt_P(i).Visible = Value
            Next i


            ' Hiding the points also turns the labels off and clears them from the plot, but
            ' showing the points does not bring the labels back.
            If Value = False Then
                Me.BezierControlPointLabelsVisible = False
            End If

        End Set
    End Property

    ''' <summary>
    ''' Labels count as visible only when both the stored flag and the control points are on.
    ''' </summary>
    Public Property BezierControlPointLabelsVisible() As Boolean
        Get
            Return Me.bControlPointLabelsVisible And BezierControlPointsVisible
        End Get

        Set(ByVal Value As Boolean)
            If IsNothing(grTrueWind) Then
                Exit Property
            End If

            If IsNothing(pltBezierPlot_T) OrElse IsNothing(CtrlPt_tws) Then
                Exit Property
            End If

            ' The flag is stored even while the points are hidden, so the preference survives for
            ' a later DrawBezierCurve, which checks the same pair of conditions.
            bControlPointLabelsVisible = Value

            If Me.bControlPointLabelsVisible And BezierControlPointsVisible Then
                ' DrawBezierCurve fills the label arrays with one entry per sampled curve point,
                ' and the text is empty except at the control-point indices.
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


    ''' <summary>
    ''' Discards and recreates one cursor per control point on each chart, so it must run whenever
    ''' the number of control points changes. UpdateBezierControlPoints only moves existing cursors.
    ''' </summary>
    Public Sub DrawBezierControlPoints()

        If IsNothing(CtrlPt_tws) Then
            Exit Sub
        End If

        If IsNothing(grTrueWind) Then
            Exit Sub
        End If

        DeleteBezierControlPoints()

        ' All three arrays share the control-point count; for example, five points give indices 0
        ' to 4 on each chart.
        ReDim curCtrlPt_T(UBound(CtrlPt_tws))
        ReDim curCtrlPt_A(UBound(CtrlPt_tws))
        ReDim curCtrlPt_P(UBound(CtrlPt_tws))

        Dim prevawa As Double
        For i As Integer = 0 To UBound(CtrlPt_tws)
            'Draw True Wind first
            curCtrlPt_T(i) = New clCustomCursor
            grTrueWind.Cursors.Add(curCtrlPt_T(i))
            curCtrlPt_T(i).HorizontalCrosshairMode = CursorCrosshairMode.None
            curCtrlPt_T(i).PointStyle = PointStyle.SolidCircle
            curCtrlPt_T(i).SnapMode = CursorSnapMode.NearestPoint
            curCtrlPt_T(i).VerticalCrosshairMode = CursorCrosshairMode.None
            ' bXisTWA picks the axis order: either angle on X and speed on Y, or the reverse.
            If bXisTWA Then
                curCtrlPt_T(i).XPosition = CtrlPt_twa(i)
                curCtrlPt_T(i).YPosition = CtrlPt_tws(i)
            Else
                curCtrlPt_T(i).XPosition = CtrlPt_tws(i)
                curCtrlPt_T(i).YPosition = CtrlPt_twa(i)
            End If
            ' The tag joins element name and point index with semicolons, so shared handlers can
            ' tell which element and which point a cursor belongs to.
            curCtrlPt_T(i).Tag = "Element;BezierPoint;" & Me.strElementName & ";" & CStr(i)
            curCtrlPt_T(i).Color = Me.colour_
            ' Only the true-wind cursors get move and drag handlers and snap to the nearest point.
            ' The polar and apparent cursors float and are only placed and coloured here.
            AddHandler curCtrlPt_T(i).AfterMove, New AfterMoveXYCursorEventHandler(AddressOf Me.BezierPointAfterMove)
            AddHandler curCtrlPt_T(i).BeforeDragDropCursor, AddressOf BezierPointBeforeDragDropCursor
            AddHandler curCtrlPt_T(i).AfterDragDropCursor, AddressOf BezierPointAfterDragDropCursor

            'Then Polar
            curCtrlPt_P(i) = New clCustomCursor
            If Not IsNothing(grPolar) Then grPolar.Cursors.Add(curCtrlPt_P(i))
            curCtrlPt_P(i).HorizontalCrosshairMode = CursorCrosshairMode.None
            curCtrlPt_P(i).PointStyle = PointStyle.SolidCircle
            curCtrlPt_P(i).SnapMode = CursorSnapMode.Floating
            curCtrlPt_P(i).VerticalCrosshairMode = CursorCrosshairMode.None
            ' Converts speed and angle to Cartesian coordinates with zero degrees pointing up the
            ' Y axis. TWS 10 at TWA 90 gives X = 10, Y ≈ 0, and at TWA 0 it gives X = 0, Y = 10.
            curCtrlPt_P(i).XPosition = CtrlPt_tws(i) * Math.Sin(CtrlPt_twa(i) * Math.PI / 180.0)
            curCtrlPt_P(i).YPosition = CtrlPt_tws(i) * Math.Cos(CtrlPt_twa(i) * Math.PI / 180.0)
            curCtrlPt_P(i).Tag = "Element;BezierPoint_P;" & Me.strElementName & ";" & CStr(i)
            curCtrlPt_P(i).Color = Me.colour_

            'And the apparent
            curCtrlPt_A(i) = New clCustomCursor
            grAppWind.Cursors.Add(curCtrlPt_A(i))


            curCtrlPt_A(i).HorizontalCrosshairMode = CursorCrosshairMode.None
            curCtrlPt_A(i).PointStyle = PointStyle.SolidCircle
            curCtrlPt_A(i).SnapMode = CursorSnapMode.Floating
            curCtrlPt_A(i).VerticalCrosshairMode = CursorCrosshairMode.None

            ' Without a polar model, boat speed cannot be evaluated, so the apparent cursors are
            ' still added but keep their default positions.
            If Not IsNothing(Polar) Then
                Dim bsp, twa, tws, awa, aws As Double
                ' Boat speed from the polar at this true wind feeds the apparent wind angle and
                ' speed calculation.
                bsp = Polar.Eval(CtrlPt_tws(i), CtrlPt_twa(i))
                twa = CtrlPt_twa(i)
                tws = CtrlPt_tws(i)
                awa = JalneRel.WindCalculation.GetAWA(twa, tws, bsp)
                aws = JalneRel.WindCalculation.GetAWS(twa, tws, bsp)
                ' prevawa holds the already adjusted previous angle, so each step is compared with
                ' the shifted value. For example, a previous 100 and a new 5 differ by 95, so the
                ' new angle becomes 185.
                If i > 0 Then
                    'if the angle has just flipped to the other side of 180, add 180 to fix that problem
                    If Math.Abs(awa - prevawa) > 90 Then
                        awa += 180
                    End If
                End If
                prevawa = awa
                If bXisTWA Then
                    curCtrlPt_A(i).XPosition = awa
                    curCtrlPt_A(i).YPosition = aws
                Else
                    curCtrlPt_A(i).XPosition = aws
                    curCtrlPt_A(i).YPosition = awa
                End If
            End If

            curCtrlPt_A(i).Tag = "Element;BezierPoint_A;" & Me.strElementName & ";" & CStr(i)
            curCtrlPt_A(i).Color = Me.colour_
        Next i

    End Sub


    ''' <summary>
    ''' Moves the existing cursors to the current control-point values without recreating them or
    ''' adding handlers again. It indexes curCtrlPt_T, _P and _A up to the bound of CtrlPt_tws, so
    ''' DrawBezierControlPoints must have built them for the same number of points.
    ''' </summary>
    Public Sub UpdateBezierControlPoints()

        If IsNothing(CtrlPt_tws) Then
            Exit Sub
        End If

        If IsNothing(grTrueWind) Then
            Exit Sub
        End If

        Dim prevawa As Double

        Dim ub As Integer
        ub = UBound(CtrlPt_tws)
        For i As Integer = 0 To ub
            If bXisTWA Then
                curCtrlPt_T(i).XPosition = CtrlPt_twa(i)
                curCtrlPt_T(i).YPosition = CtrlPt_tws(i)
            Else
                curCtrlPt_T(i).XPosition = CtrlPt_tws(i)
                curCtrlPt_T(i).YPosition = CtrlPt_twa(i)
            End If
            curCtrlPt_P(i).XPosition = CtrlPt_tws(i) * Math.Sin(CtrlPt_twa(i) * Math.PI / 180.0)
            curCtrlPt_P(i).YPosition = CtrlPt_tws(i) * Math.Cos(CtrlPt_twa(i) * Math.PI / 180.0)

            ' Uses the same apparent-wind calculation and 90-degree unwrap as
            ' DrawBezierControlPoints, so both paths place the apparent cursors identically.
            If Not IsNothing(Polar) Then
                Dim bsp, twa, tws, awa, aws As Double
                bsp = Polar.Eval(CtrlPt_tws(i), CtrlPt_twa(i))
                twa = CtrlPt_twa(i)
                tws = CtrlPt_tws(i)
                awa = JalneRel.WindCalculation.GetAWA(twa, tws, bsp)
                aws = JalneRel.WindCalculation.GetAWS(twa, tws, bsp)
                If i > 0 Then
                    'if the angle has just flipped to the other side of 180, add 180 to fix that problem
                    If Math.Abs(awa - prevawa) > 90 Then
                        awa += 180
                    End If
                End If
                prevawa = awa
                If bXisTWA Then
                    curCtrlPt_A(i).XPosition = awa
                    curCtrlPt_A(i).YPosition = aws
                Else
                    curCtrlPt_A(i).XPosition = aws
                    curCtrlPt_A(i).YPosition = awa
                End If
            End If

        Next i

    End Sub

    ''' <summary>
    ''' Removes the cursors from their graphs and drops the arrays. Each stage returns early if its
    ''' array is empty, so a missing true-wind array leaves the apparent and polar arrays untouched.
    ''' </summary>
    Public Sub DeleteBezierControlPoints()
        If IsNothing(grTrueWind) Then
            Exit Sub
        End If

        If IsNothing(curCtrlPt_T) OrElse curCtrlPt_T.Length = 0 Then
            Exit Sub
        End If

        Dim ub As Integer
        ub = UBound(curCtrlPt_T)

        For i As Integer = 0 To ub
            Try
                'Cursors.Remove can fail if the cursor has already been removed, so catch the exception
                grTrueWind.Cursors.Remove(curCtrlPt_T(i))
            Catch ex As Exception

            End Try
        Next i

        ' With the array set to Nothing, BezierControlPointsVisible reads False until the cursors
        ' are rebuilt.
        curCtrlPt_T = Nothing

        If IsNothing(curCtrlPt_A) OrElse curCtrlPt_A.Length = 0 Then
            Exit Sub
        End If

        ub = UBound(curCtrlPt_A)

        For i As Integer = 0 To ub
            ' Removal errors are swallowed here too, so one stale cursor does not stop the rest
            ' from being removed.
            Try
                grAppWind.Cursors.Remove(curCtrlPt_A(i))
            Catch ex As Exception

            End Try
        Next i

        curCtrlPt_A = Nothing

        If IsNothing(curCtrlPt_P) OrElse curCtrlPt_P.Length = 0 Then
            Exit Sub
        End If

        ub = UBound(curCtrlPt_P)

        For i As Integer = 0 To ub
            Try
                'Cursors.Remove can fail if the cursor has already been removed, so catch the exception
                grPolar.Cursors.Remove(curCtrlPt_P(i))
            Catch ex As Exception

            End Try
        Next i

        curCtrlPt_P = Nothing

    End Sub

    ''' <summary>
    ''' Creates the filled true-wind curve plot, a hidden dotted shadow plot on the same axes, and
    ''' filled curves for the polar and apparent charts. The main plots are tagged with the element
    ''' name and wired to the shared mouse-over handlers.
    ''' </summary>
    Public Sub InitializeBezierCurve()
        pltBezierPlot_T = New clCustomScatterPlot_MouseOverPtLabels
        pltBezierPlot_T.AntiAliased = True
        pltBezierPlot_T.XAxis = grTrueWind.XAxes(0)
        pltBezierPlot_T.YAxis = grTrueWind.YAxes(0)
        pltBezierPlot_T.FillBase = XYPlotFillBase.OrdinateAxis
        pltBezierPlot_T.FillMode = PlotFillMode.ToBase
        pltBezierPlot_T.LineWidth = 2
        ' The line uses the element colour at full alpha and falls back to black when the colour
        ' is white or transparent. For example, a half-transparent red becomes opaque red.
        If Me.Colour.ToArgb() <> Color.White.ToArgb() AndAlso Me.colour_ <> Color.Transparent Then
            pltBezierPlot_T.LineColor = Color.FromArgb(255, Me.colour_.R, Me.colour_.G, Me.colour_.B)
        Else
            pltBezierPlot_T.LineColor = Color.Black
        End If

        pltBezierPlot_T.Tag = "Element;BezierPlot;" & Me.strElementName
        AddHandler pltBezierPlot_T.PlotMouseOver, AddressOf Me.CustomPlotMouseOver
        AddHandler pltBezierPlot_T.PlotMouseLeave, AddressOf Me.CustomPlotMouseLeave

        If Not IsNothing(grTrueWind) Then grTrueWind.Plots.Add(pltBezierPlot_T) 'need to add before adding cursors

        pltBezierShadowPlot_T = New clCustomScatterPlot_MouseOverPtLabels
        pltBezierShadowPlot_T.AntiAliased = True
        ' The shadow plot binds grTrueWind's axes directly, with no null check like the polar and
        ' apparent plots have.
        pltBezierShadowPlot_T.XAxis = grTrueWind.XAxes(0)
        pltBezierShadowPlot_T.YAxis = grTrueWind.YAxes(0)
        pltBezierShadowPlot_T.LineWidth = 1
        pltBezierShadowPlot_T.LineColor = Color.Black
        pltBezierShadowPlot_T.LineStyle = LineStyle.Dot
        pltBezierShadowPlot_T.Tag = "Element;BezierShadowPlot;" & Me.strElementName

        If Not IsNothing(grTrueWind) Then grTrueWind.Plots.Add(pltBezierShadowPlot_T) 'need to add before adding cursors
        ' The shadow stays hidden until DrawBezierShadowCurve copies data into it.
        pltBezierShadowPlot_T.Visible = False

        pltBezierPlot_P = New clCustomScatterPlot_MouseOverPtLabels
        pltBezierPlot_P.AntiAliased = True
        If Not IsNothing(grPolar) Then
            pltBezierPlot_P.XAxis = grPolar.XAxes(0)
            pltBezierPlot_P.YAxis = grPolar.YAxes(0)
        End If

        pltBezierPlot_P.FillBase = XYPlotFillBase.OrdinateAxis
        pltBezierPlot_P.FillMode = PlotFillMode.ToBase
        pltBezierPlot_P.LineWidth = 2
        If Me.Colour.ToArgb() <> Color.White.ToArgb() AndAlso Me.colour_ <> Color.Transparent Then
            pltBezierPlot_P.LineColor = Color.FromArgb(255, Me.colour_.R, Me.colour_.G, Me.colour_.B)
        Else
            pltBezierPlot_P.LineColor = Color.Black
        End If

        pltBezierPlot_P.Tag = "Element;PolarBezierPlot;" & Me.strElementName
        AddHandler pltBezierPlot_P.PlotMouseOver, AddressOf Me.CustomPlotMouseOver
        AddHandler pltBezierPlot_P.PlotMouseLeave, AddressOf Me.CustomPlotMouseLeave

        If Not IsNothing(grPolar) Then grPolar.Plots.Add(pltBezierPlot_P) 'need to add before adding cursors

        pltBezierPlot_A = New clCustomScatterPlot_MouseOverPtLabels
        pltBezierPlot_A.AntiAliased = True
        If Not IsNothing(grAppWind) Then
            pltBezierPlot_A.XAxis = grAppWind.XAxes(0)
            pltBezierPlot_A.YAxis = grAppWind.YAxes(0)
        End If
        pltBezierPlot_A.FillBase = XYPlotFillBase.OrdinateAxis
        pltBezierPlot_A.FillMode = PlotFillMode.ToBase
        pltBezierPlot_A.LineWidth = 2
        If Me.Colour.ToArgb() <> Color.White.ToArgb() AndAlso Me.colour_ <> Color.Transparent Then
            pltBezierPlot_A.LineColor = Color.FromArgb(255, Me.colour_.R, Me.colour_.G, Me.colour_.B)
        Else
            pltBezierPlot_A.LineColor = Color.Black
        End If

        pltBezierPlot_A.Tag = "Element;ApparentBezierPlot;" & Me.strElementName
        AddHandler pltBezierPlot_A.PlotMouseOver, AddressOf Me.CustomPlotMouseOver
        AddHandler pltBezierPlot_A.PlotMouseLeave, AddressOf Me.CustomPlotMouseLeave

        If Not IsNothing(grAppWind) Then grAppWind.Plots.Add(pltBezierPlot_A) 'need to add before adding cursors

        ' Assigning ShapeOpacity from its own backing field runs the property setter again now
        ' that the plots exist.
        Me.ShapeOpacity = Me.shapeopacity_

    End Sub

    ''' <summary>
    ''' Samples a closed curve through the control points, plots it on each available chart and
    ''' rebuilds the per-point labels. Passing True draws straight segments by forcing the tension
    ''' to 0.
    ''' </summary>
    Public Sub DrawBezierCurve(bStraightLine_ As Boolean)

        If IsNothing(CtrlPt_tws) Then
            Exit Sub
        End If

        If IsNothing(grTrueWind) Then
            Exit Sub
        End If


        Dim CtrlPt_rw(), CtrlPt_tw() As Double
        Dim CtrlPt_X(), CtrlPt_Y() As Double
        Dim plotptidx() As Integer = Nothing

        'here we actually calculate the bezier curve and store it in the curve vectors
        Dim rwx(UBound(CtrlPt_tws)) As PointF

        ' Control points go in as X = TWA and Y = TWS, so the curve is sampled in angle-speed
        ' space rather than in polar Cartesian space.
        For i = 0 To UBound(CtrlPt_tws)
            'take the CtrlPtVectors in the polar (tws,twa) coord system and convert to rwx/y coords
            rwx(i).X = CSng(CtrlPt_twa(i))
            rwx(i).Y = CSng(CtrlPt_tws(i))
        Next i


            ' plotptidx comes back holding the indices of sampled points that get a label.
            ' NumPtsInCurve and the tension are passed through to the sampler.
            Dim bezpts() As PointF = JalneRel.Bezier.Get2DBezierClosedCurve(rwx, NumPtsInCurve, IIf(bStraightLine_, 0, tension), plotptidx)
            ReDim CtrlPt_tw(UBound(bezpts))
            ReDim CtrlPt_rw(UBound(bezpts))
            ReDim CtrlPt_X(UBound(bezpts))
            ReDim CtrlPt_Y(UBound(bezpts))

            ReDim strControlPointLabels(UBound(bezpts))
            ' Each labelled point gets a new Font on every redraw, so the fonts from the previous
            ' call are disposed before the array is replaced.
            If Not IsNothing(fntControlPointLabels) Then
                For Each f As Font In fntControlPointLabels
                    If Not IsNothing(f) Then f.Dispose()
                Next
            End If
            ReDim fntControlPointLabels(UBound(bezpts))
            ReDim colControlPointLabels(UBound(bezpts))

            Dim tws As Double
            Dim twa As Double
            For i = 0 To UBound(bezpts)
                CtrlPt_rw(i) = bezpts(i).X
                CtrlPt_tw(i) = bezpts(i).Y
                tws = bezpts(i).Y
                twa = bezpts(i).X
                ' Each curve sample also gets polar Cartesian coordinates from the same
                ' sine/cosine mapping as the polar cursors, so the polar curve and its cursors
                ' share one coordinate system.
                CtrlPt_X(i) = tws * Math.Sin(twa * Math.PI / 180.0)
                CtrlPt_Y(i) = tws * Math.Cos(twa * Math.PI / 180.0)

                ' Only indices listed in plotptidx get text, a font and a colour. The others get
                ' empty text and leave font and colour unset.
                If plotptidx.Contains(i) Then
                    strControlPointLabels(i) = JalneRel.Misc.MathRound(tws, 1) & "kn " &
                                               JalneRel.Misc.MathRound(twa, 0) & "°"
                    fntControlPointLabels(i) = New Font(FontFamily.GenericSansSerif, 7, FontStyle.Regular,
                                                        GraphicsUnit.Point, CType(0, Byte))
                    colControlPointLabels(i) = Colour
                Else
                    strControlPointLabels(i) = ""
                End If

            Next
        If IsNothing(pltBezierPlot_T) Then
            'this is the first time calling, so define the plot first. If we've done it before, just update the points and return
            InitializeBezierCurve()
        End If

        'draw whichever plot is the x-axis one first
        If bXisTWA Then
            ' The curve data is in angle-speed order, so it is swapped when TWS is on X, matching
            ' the cursor placement.
            pltBezierPlot_T.PlotXY(CtrlPt_rw, CtrlPt_tw)
        Else
            pltBezierPlot_T.PlotXY(CtrlPt_tw, CtrlPt_rw)
        End If


        'now do the labels
        If Me.bControlPointLabelsVisible And BezierControlPointsVisible Then
            pltBezierPlot_T.PointLabels = strControlPointLabels
            pltBezierPlot_T.PointLabelFonts = fntControlPointLabels
            pltBezierPlot_T.PointLabelBackColours = colControlPointLabels
            pltBezierPlot_T.Opacity = 50
        Else
            pltBezierPlot_T.ClearLabels()
        End If


        ' The polar plot is drawn only if the polar graph exists, although the Cartesian arrays
        ' are computed either way.
        If Not IsNothing(grPolar) Then
            pltBezierPlot_P.PlotXY(CtrlPt_X, CtrlPt_Y)
        End If

        If Not IsNothing(grAppWind) Then
            ' Redraws the apparent curve, then moves every cursor to the current control points.
            ' This needs cursor arrays already built by DrawBezierControlPoints.
            RedrawBezierApparent()
            UpdateBezierControlPoints()
        End If

    End Sub

    ''' <summary>
    ''' Copies the true-wind curve as currently plotted into the dotted shadow plot and shows it,
    ''' and later redraws of the main plot leave this copy unchanged. Any exception, such as the
    ''' plots not yet existing, is ignored and the shadow keeps its previous state.
    ''' </summary>
    Public Sub DrawBezierShadowCurve()
        If IsNothing(CtrlPt_tws) Then
            Exit Sub
        End If

        If IsNothing(grTrueWind) Then
            Exit Sub
        End If

        Try
            Dim tw() As Double
            Dim rw() As Double
            tw = pltBezierPlot_T.GetXData
            rw = pltBezierPlot_T.GetYData
            pltBezierShadowPlot_T.PlotXY(tw, rw)
            pltBezierShadowPlot_T.Visible = True
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Returns the true-wind curve as plotted, in the chart's own X/Y order, so angle and speed
    ''' swap places when bXisTWA is False. An empty list means there is no plot or no data yet.
    ''' </summary>
    Public Function GetAllXYPoints_TrueWind() As List(Of PointF)
        Dim gpts As New List(Of PointF)
        If IsNothing(pltBezierPlot_T) Then
            Return gpts
        End If

        Dim tw(), rw() As Double
        tw = pltBezierPlot_T.GetXData
        If IsNothing(tw) Then
            Return gpts
        End If
        rw = pltBezierPlot_T.GetYData

        ' Values are narrowed to Single for PointF, and the X and Y arrays from the same plot are
        ' read with one shared bound.
        For i As Integer = 0 To UBound(tw)
            gpts.Add(New PointF(CSng(tw(i)), CSng(rw(i))))
        Next
        Return gpts
    End Function

#End Region


End Class
End Namespace
