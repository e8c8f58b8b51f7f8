' Handles interactive editing of one crossover line. It creates hover labels on the true wind,
' polar and apparent wind graphs, and it translates, stretches, rotates or resets the Bezier
' control points. It also writes dragged control point cursors back into the point arrays, and it
' serves the context menus. Every transform computes from the snapshot in BeforeStretchRotateState
' rather than from the current points, so TransformShape_BeforeStretchRotate must run before a
' series of transform calls. Repeated calls then set an absolute offset, scale or angle instead of
' adding up. Menu edits push the current state through AddToUndoActionStack before changing
' anything, and they raise NeedsSaving afterwards.
Option Strict Off
Option Explicit On

Imports System.Math
Imports CrossoverChartUC.modCrossoverChartUtilities
Imports CommonFilesNI
Imports CommonFilesPerf
Imports CommonFilesUtil
Imports NationalInstruments.UI
Imports CrossoverChartUC.modCrossoverChartConstants

Namespace CrossoverChartUC
Partial Friend Class clCrossoverLineGr
	Inherits clCrossoverLine
    ''' <summary>
    ''' Builds one label cursor per graph, all with the same styling, and snaps each to its Bezier
    ''' plot. The apparent wind label is created only when this line is not itself an apparent wind
    ''' line.
    ''' </summary>
    Private Sub InitializeLabel()

        'Create bezier label cursors
        curLabel_T = New clCustomCursor
        curLabel_T.Label = strLineName
        curLabel_T.PointStyle = PointStyle.Plus
        curLabel_T.LabelAlignment = PointAlignment.TopCenter
        curLabel_T.Color = Color.Black
        curLabel_T.LabelFont = New Drawing.Font(grTrueWind.Font.FontFamily, grTrueWind.Font.SizeInPoints, FontStyle.Regular, GraphicsUnit.Point)
        ' The highlight font is the graph font made 3.5 points larger, in bold italic.
        curLabel_T.LabelFontHighlight = New Drawing.Font(grTrueWind.Font.FontFamily, CSng(grTrueWind.Font.SizeInPoints + 3.5), FontStyle.Bold Or FontStyle.Italic, GraphicsUnit.Point)
        curLabel_T.LabelBackColor = Color.Transparent
        curLabel_T.LabelForeColor = Color.Black
        curLabel_T.VerticalCrosshairMode = CursorCrosshairMode.None
        curLabel_T.HorizontalCrosshairMode = CursorCrosshairMode.None
        curLabel_T.SnapMode = CursorSnapMode.ToPlot
        ' The Tag is "Line;<kind>;<name>", separated by semicolons. The kind ("Label",
        ' "PolarLabel" or "ApparentLabel") tells the three labels of the same line apart.
        curLabel_T.Tag = "Line" & ";" & "Label" & ";" & strLineName
        curLabel_T.CursorDisplayMode = CursorDisplayModeEnum.DisplayLabelOnHover
        ' The cursor and its plot are attached only if the graph and the plot already exist.
        If Not IsNothing(grTrueWind) Then grTrueWind.Cursors.Add(curLabel_T)
        If Not IsNothing(pltBezierPlot_T) Then curLabel_T.Plot = pltBezierPlot_T

        curLabel_P = New clCustomCursor
        curLabel_P.Label = strLineName
        curLabel_P.PointStyle = PointStyle.Plus
        curLabel_P.Color = Color.Black
        curLabel_P.LabelFont = New Drawing.Font(grTrueWind.Font.FontFamily, grTrueWind.Font.SizeInPoints, FontStyle.Regular, GraphicsUnit.Point)
        curLabel_P.LabelFontHighlight = New Drawing.Font(grTrueWind.Font.FontFamily, CSng(grTrueWind.Font.SizeInPoints + 3.5), FontStyle.Bold Or FontStyle.Italic, GraphicsUnit.Point)
        curLabel_P.LabelBackColor = Color.Transparent
        curLabel_P.LabelForeColor = Color.Black
        curLabel_P.VerticalCrosshairMode = CursorCrosshairMode.None
        curLabel_P.HorizontalCrosshairMode = CursorCrosshairMode.None
        curLabel_P.SnapMode = CursorSnapMode.ToPlot
        curLabel_P.LabelAlignment = PointAlignment.TopCenter
        curLabel_P.Tag = "Line" & ";" & "PolarLabel" & ";" & strLineName
        curLabel_P.CursorDisplayMode = CursorDisplayModeEnum.DisplayLabelOnHover
        If Not IsNothing(grPolar) Then grPolar.Cursors.Add(curLabel_P)
        If Not IsNothing(pltBezierPlot_P) Then curLabel_P.Plot = pltBezierPlot_P

        ' An apparent wind line gets no third label.
        If Not IsApparentWindLine() Then
            curLabel_A = New clCustomCursor
            curLabel_A.Label = strLineName
            curLabel_A.PointStyle = PointStyle.Plus
            curLabel_A.Color = Color.Black
            curLabel_A.LabelFont = New Drawing.Font(grTrueWind.Font.FontFamily, grTrueWind.Font.SizeInPoints, FontStyle.Regular, GraphicsUnit.Point)
            curLabel_A.LabelFontHighlight = New Drawing.Font(grTrueWind.Font.FontFamily, CSng(grTrueWind.Font.SizeInPoints + 3.5), FontStyle.Bold Or FontStyle.Italic, GraphicsUnit.Point)
            curLabel_A.LabelBackColor = Color.Transparent
            curLabel_A.LabelForeColor = Color.Black
            curLabel_A.VerticalCrosshairMode = CursorCrosshairMode.None
            curLabel_A.HorizontalCrosshairMode = CursorCrosshairMode.None
            curLabel_A.SnapMode = CursorSnapMode.ToPlot
            curLabel_A.LabelAlignment = PointAlignment.TopCenter
            curLabel_A.Tag = "Line" & ";" & "ApparentLabel" & ";" & strLineName
            curLabel_A.CursorDisplayMode = CursorDisplayModeEnum.DisplayLabelOnHover
            If Not IsNothing(grAppWind) Then grAppWind.Cursors.Add(curLabel_A)
            If Not IsNothing(pltBezierPlot_A) Then curLabel_A.Plot = pltBezierPlot_A
        End If
    End Sub


    '*************************************************************************************
    '
    ' Case 1957: Add sub-routine to implement context menu.
    '
    '*************************************************************************************
    Private Sub UpdateContextMenuMain()
        ' Brings the check marks in line with the current state just before the main menu is
        ' shown. Transforming is allowed only while the line is visible.
        mnuVisible.Checked = Visible
        mnuShowCtrlPoints.Checked = BezierControlPointsVisible

        mnuTransformShape.Enabled = Visible
    End Sub

    ''' <summary>
    ''' Moves every TWS control point by the same amount, given as a percentage (val) of the gap
    ''' between the snapshot's shape centre and the axis edge it moves towards. For example, with
    ''' the centre at 10 and the axis running 0..30, val = 50 gives +10 and val = -50 gives -5. Any
    ''' exception is caught and ignored.
    ''' </summary>
    Private Sub TransformShape_TranslateTWS(ByVal val As Double)
        If val = 0 OrElse IsNothing(CtrlPt_tws) OrElse CtrlPt_tws.Length = 0 Then Return


        Try
            Dim incr As Double
            ' TWS lies on the Y axis when TWA is on X, and on the X axis otherwise.
            If bXisTWA Then
                If val < 0 Then
                    incr = val * (BeforeStretchRotateState.ShapeCentre_TWS - grTrueWind.YAxes.Item(0).Range.Minimum) / 100
                Else
                    incr = val * (grTrueWind.YAxes.Item(0).Range.Maximum - BeforeStretchRotateState.ShapeCentre_TWS) / 100
                End If
                For i = 0 To UBound(CtrlPt_tws)
                    ' The offset is applied to the snapshot, so calling again with the same val
                    ' gives the same result.
                    CtrlPt_tws(i) = BeforeStretchRotateState.BezierTWS(i) + incr
                Next
            Else
                If val < 0 Then
                    incr = val * (BeforeStretchRotateState.ShapeCentre_TWS - grTrueWind.XAxes.Item(0).Range.Minimum) / 100
                Else
                    incr = val * (grTrueWind.XAxes.Item(0).Range.Maximum - BeforeStretchRotateState.ShapeCentre_TWS) / 100
                End If
                For i = 0 To UBound(CtrlPt_tws)
                    CtrlPt_tws(i) = BeforeStretchRotateState.BezierTWS(i) + incr
                Next
            End If

            ' Redraws the curve, then moves the control point cursors and the label to match the
            ' new points.
            DrawBezierCurve(bStraightLine)
            UpdateBezierControlPoints()
            ResetLabelPosition()
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' The TWA counterpart of the TWS translation: a percentage of the gap from the snapshot's TWA
    ''' centre to the edge of whichever axis holds TWA.
    ''' </summary>
    Private Sub TransformShape_TranslateTWA(ByVal val As Double)
        If val = 0 OrElse IsNothing(CtrlPt_twa) OrElse CtrlPt_twa.Length = 0 Then Return


        Try
            Dim incr As Double
            If bXisTWA Then
                If val < 0 Then
                    incr = val * (BeforeStretchRotateState.ShapeCentre_TWA - grTrueWind.XAxes(0).Range.Minimum) / 100
                Else
                    incr = val * (grTrueWind.XAxes(0).Range.Maximum - BeforeStretchRotateState.ShapeCentre_TWA) / 100
                End If
                For i = 0 To UBound(CtrlPt_twa)
                    CtrlPt_twa(i) = BeforeStretchRotateState.BezierTWA(i) + incr
                Next
            Else
                If val < 0 Then
                    incr = val * (BeforeStretchRotateState.ShapeCentre_TWA - grTrueWind.YAxes(0).Range.Minimum) / 100
                Else
                    incr = val * (grTrueWind.YAxes(0).Range.Maximum - BeforeStretchRotateState.ShapeCentre_TWA) / 100
                End If
                For i = 0 To UBound(CtrlPt_twa)
                    CtrlPt_twa(i) = BeforeStretchRotateState.BezierTWA(i) + incr
                Next
            End If

            DrawBezierCurve(bStraightLine)
            UpdateBezierControlPoints()
            ResetLabelPosition()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Copies the current control points into the snapshot and computes its centre. All the
    ''' stretch, rotate and translate calls measure from this snapshot.
    ''' </summary>
    Private Sub TransformShape_BeforeStretchRotate()
        BeforeStretchRotateState.BezierTWA = GetState.Clone.BezierTWA
        BeforeStretchRotateState.BezierTWS = GetState.Clone.BezierTWS
        BeforeStretchRotateState.ComputeShapeCentre()
    End Sub

    ''' <summary>
    ''' Scales each point's TWA distance from the snapshot centre by pctg/100, and 100 leaves the
    ''' shape unchanged. For example, with the centre at 90 and a point at 120, pctg = 50 gives 90 +
    ''' 30*0.5 = 105. Unlike the translations, this does not reset the label.
    ''' </summary>
    Private Sub TransformShape_StretchTWA(ByVal pctg As Double)
        If pctg = 100 OrElse IsNothing(CtrlPt_twa) OrElse CtrlPt_twa.Length = 0 Then Return

        Try
            For i = 0 To UBound(CtrlPt_twa)
                CtrlPt_twa(i) = BeforeStretchRotateState.ShapeCentre_TWA + (BeforeStretchRotateState.BezierTWA(i) - BeforeStretchRotateState.ShapeCentre_TWA) * pctg / 100
            Next

            DrawBezierCurve(bStraightLine)
            UpdateBezierControlPoints()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Scales each point's TWS distance from the snapshot centre by pctg/100. For example, with the
    ''' centre at 12 and a point at 16, pctg = 150 gives 12 + 4*1.5 = 18.
    ''' </summary>
    Private Sub TransformShape_StretchTWS(ByVal pctg As Double)
        If pctg = 100 OrElse IsNothing(CtrlPt_tws) OrElse CtrlPt_tws.Length = 0 Then Return

        Try
            For i = 0 To UBound(CtrlPt_tws)
                CtrlPt_tws(i) = BeforeStretchRotateState.ShapeCentre_TWS + (BeforeStretchRotateState.BezierTWS(i) - BeforeStretchRotateState.ShapeCentre_TWS) * pctg / 100
            Next

            DrawBezierCurve(bStraightLine)
            UpdateBezierControlPoints()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Rotates the snapshot points about the snapshot centre by deg degrees. The points are first
    ''' normalised by ranges that make the units proportional to screen distance, so the shape turns
    ''' rigidly on screen rather than in data units.
    ''' </summary>
    Private Sub TransformShape_Rotate(ByVal deg As Double)
        If deg = 0 OrElse IsNothing(CtrlPt_tws) OrElse CtrlPt_tws.Length = 0 Then Return


        Try

            ' When TWS is on X, the data axes are swapped relative to the x/y formulas below,
            ' which mirrors the rotation. Negating the angle keeps the turning direction the same
            ' on screen.
            If bXisTWA = False Then deg = -deg
            Dim cos_theta = Cos(deg * PI / 180)
            Dim sin_theta = Sin(deg * PI / 180)
            Dim x As Double
            Dim y As Double

            Dim twaRange As Double
            Dim twsRange As Double

            If bXisTWA Then
                twaRange = grTrueWind.XAxes(0).Range.Maximum - grTrueWind.XAxes(0).Range.Minimum
                ' The vertical range is multiplied by Width/Height so that one normalised unit
                ' covers the same pixels on both axes. For example, with X 0..180, Y 0..30 and a
                ' 600x300 graph, twaRange = 180 and twsRange = 60. An 18° TWA offset (60 px)
                ' turned by 90° then becomes 6 knots TWS (also 60 px).
                twsRange = (grTrueWind.YAxes(0).Range.Maximum - grTrueWind.YAxes(0).Range.Minimum) * grTrueWind.Width / grTrueWind.Height
            Else
                twsRange = grTrueWind.XAxes(0).Range.Maximum - grTrueWind.XAxes(0).Range.Minimum
                twaRange = (grTrueWind.YAxes(0).Range.Maximum - grTrueWind.YAxes(0).Range.Minimum) * grTrueWind.Width / grTrueWind.Height
            End If

            ' The loop bound comes from CtrlPt_tws and indexes CtrlPt_twa as well, so the two
            ' arrays must have the same length.
            For i = 0 To UBound(CtrlPt_tws)
                'Translate the point to the origin before rotating
                CtrlPt_tws(i) = BeforeStretchRotateState.BezierTWS(i) - BeforeStretchRotateState.ShapeCentre_TWS
                CtrlPt_twa(i) = BeforeStretchRotateState.BezierTWA(i) - BeforeStretchRotateState.ShapeCentre_TWA

                'Scale the point so x and y have the same scale, which is
                'necessary in order to use the rotation equations
                CtrlPt_tws(i) /= twsRange
                CtrlPt_twa(i) /= twaRange

                'Rotate the point
                ' The rotation formulas treat TWA as x and TWS as y.
                x = CtrlPt_twa(i)
                y = CtrlPt_tws(i)
                CtrlPt_twa(i) = cos_theta * x - sin_theta * y
                CtrlPt_tws(i) = sin_theta * x + cos_theta * y

                'Un-scale the point
                CtrlPt_twa(i) *= twaRange
                CtrlPt_tws(i) *= twsRange

                'Translate the point back to its original position
                CtrlPt_twa(i) += BeforeStretchRotateState.ShapeCentre_TWA
                CtrlPt_tws(i) += BeforeStretchRotateState.ShapeCentre_TWS
            Next

            DrawBezierCurve(bStraightLine)
            UpdateBezierControlPoints()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TransformShape_Reset()
        ' Does nothing unless a pre-transform state was stored and the line has control points.
        ' Otherwise it reapplies that stored state, and any exception is ignored.
        If IsNothing(BeforeTransformInitState) OrElse IsNothing(CtrlPt_tws) OrElse CtrlPt_tws.Length = 0 Then Return


        Try
            ApplyState(BeforeTransformInitState)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub BezierPointAfterMove(ByVal sender As Object, ByVal e As NationalInstruments.UI.AfterMoveXYCursorEventArgs)
        ' A cancelled drag leaves the cursor where it started, so there is nothing to write back.
        ' Apparent and target lines cannot be edited.
        If e.Action = NationalInstruments.UI.Action.DragCancel Then Return
        If IsApparentOrTargetLine Then Return

        If IsNothing(CtrlPt_tws) Then Exit Sub
        If IsNothing(curCtrlPt_T) Then Exit Sub
        Dim j As Integer
        ' Finds the dragged cursor by reference. If the loop runs past the end, the cursor is not
        ' one of this line's control points and the event is ignored.
        For j = 0 To UBound(curCtrlPt_T)
            If curCtrlPt_T(j) Is e.Cursor Then Exit For
        Next j
        If j > UBound(curCtrlPt_T) Then Exit Sub

        'Set CtrlPt array to be the position of the cursor
        If bXisTWA Then
            CtrlPt_twa(j) = curCtrlPt_T(j).XPosition
            CtrlPt_tws(j) = curCtrlPt_T(j).YPosition
        Else
            CtrlPt_tws(j) = curCtrlPt_T(j).XPosition
            CtrlPt_twa(j) = curCtrlPt_T(j).YPosition
        End If
        j = j + 1

        ' Only the curve and the label are redrawn, because the dragged cursor already sits at the
        ' new position.
        DrawBezierCurve(bStraightLine)
        ResetLabelPosition()

        'Raise event to let parent know line needs saving
        RaiseEvent NeedsSaving()

    End Sub

    ''' <summary>
    ''' While a point is being dragged, a shadow copy of the curve in the same colour stays at the
    ''' starting shape for reference.
    ''' </summary>
    Private Sub BezierPointBeforeDragDropCursor(ByVal sender As clCustomCursor, ByVal e As BeforeMoveXYCursorEventArgs)
        If IsApparentOrTargetLine Then Return


        'Copy color of original plot to the shadow plot to start with
        pltBezierShadowPlot_T.LineColor = pltBezierPlot_T.LineColor

        'Draw the shadow bezier curve at the location of the original plot
        DrawBezierShadowCurve()

        'Make the bezier shadow plot visible
        pltBezierShadowPlot_T.Visible = True
    End Sub

    ''' <summary>
    ''' Hides the shadow curve once the drop completes.
    ''' </summary>
    Private Sub BezierPointAfterDragDropCursor(ByVal sender As clCustomCursor, ByVal e As System.Windows.Forms.MouseEventArgs)
        If IsApparentOrTargetLine Then Return


        'Make the bezier shadow plot invisible
        pltBezierShadowPlot_T.Visible = False

    End Sub


    'DRQMS 11794: nothing done when cursor is clicked / moved upon
    '=============================================================
    Private Sub CustomPlotMouseOver(ByVal sender As clCustomScatterPlotMouseOver)
        ' Sets Highlighted only when it changes, so repeated mouse-over events do not assign it
        ' again.
        If Highlighted Then Return

        Highlighted = True
    End Sub

    Private Sub CustomPlotMouseLeave(ByVal sender As clCustomScatterPlotMouseOver)
        If Not Highlighted Then Return

        Highlighted = False
    End Sub

    '=============================================================

    Public Sub Cursor_RightClick(ByVal cur As clCustomCursor, ByVal location As System.Drawing.Point)

        ' The selection is cleared first, so the add and delete menu handlers act only on a point
        ' picked by this click.
        If IsNothing(grTrueWind) Then Exit Sub

        curSelectedCtrlPt = Nothing

        ' The true wind label opens the line menu. A control point cursor is remembered and opens
        ' the control point menu. Any other cursor is ignored.
        If cur Is curLabel_T Then
            UpdateContextMenuMain()
            ctxMenuMain.Show(grTrueWind, location)

        Else
            If IsNothing(curCtrlPt_T) Then Exit Sub
            For myCtr = 0 To UBound(curCtrlPt_T)
                If curCtrlPt_T(myCtr) Is cur Then
                    curSelectedCtrlPt = curCtrlPt_T(myCtr)
                    Exit For
                End If
            Next
            If IsNothing(curSelectedCtrlPt) Then Exit Sub

            ctxMenuBezierControlPoint.Show(grTrueWind, location)
        End If
    End Sub

    ''' <summary>
    ''' Double-clicking the label asks the parent for the properties dialog. Double-clicking any
    ''' control point toggles the visibility of all of them.
    ''' </summary>
    Public Sub Cursor_DoubleClick(ByVal cur As clCustomCursor, ByVal location As System.Drawing.Point)

        If IsNothing(grTrueWind) Then Exit Sub
        If IsApparentOrTargetLine Then Return
        curSelectedCtrlPt = Nothing

        If cur Is curLabel_T Then
            RaiseEvent RequestProperties(Me)

        Else
            If IsNothing(curCtrlPt_T) Then Exit Sub
            For myCtr = 0 To UBound(curCtrlPt_T)
                If curCtrlPt_T(myCtr) Is cur Then
                    'Simulates a shift-right-click on one of the control points to show/hide all of them
                    BezierControlPointsVisible = Not BezierControlPointsVisible
                    Exit For
                End If
            Next
        End If
    End Sub

    Private Sub mnuVisible_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuVisible.Click
        ' The check mark is toggled by hand here, and the new check state then drives the
        ' visibility.
        mnuVisible.Checked = Not mnuVisible.Checked

        '***************************************************************
        ' Undo/Redo
        '***************************************************************
        Dim state As clCrossoverObjectState = GetState()
        ' The undo entry records the visibility from before this click, which is the opposite of
        ' the new check state.
        state.Visible = Not mnuVisible.Checked
        RaiseEvent AddToUndoActionStack(state)
        '***************************************************************

        Visible = mnuVisible.Checked

        RaiseEvent SelectedChange(Me, Visible)
    End Sub

    Private Sub mnuShowCtrlPoints_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuShowCtrlPoints.Click
        ' The flag blocks re-entry into this handler while the toggle below runs.
        If bReenter_ShowCtrlPoints = True Then Exit Sub
        bReenter_ShowCtrlPoints = True

        '***************************************************************
        ' Undo/Redo
        '***************************************************************
        Dim state As clCrossoverObjectState = GetState()
        ' The undo entry stores the control point visibility from before the toggle.
        state.BezierControlPointsVisible = Not mnuShowCtrlPoints.Checked
        RaiseEvent AddToUndoActionStack(state)
        '***************************************************************

        BezierControlPointsVisible = Not BezierControlPointsVisible

        RaiseEvent NeedsSaving()
        bReenter_ShowCtrlPoints = False
    End Sub

    Private Sub mnuDeleteBezierPoint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDeleteBezierControlPoint.Click
        If IsNothing(CtrlPt_tws) Then Exit Sub
        If IsNothing(curCtrlPt_T) Then Exit Sub
        If IsNothing(grTrueWind) Then Exit Sub
        If IsNothing(curSelectedCtrlPt) Then Exit Sub

        ' At least three points must remain after a deletion, so a line of three or fewer is
        ' refused.
        If CtrlPt_tws.Length <= 3 Then
            MsgBox("Not enough points for deletion.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If


        '***************************************************************
        ' Undo/Redo
        '***************************************************************
        RaiseEvent AddToUndoActionStack(GetState())
        '***************************************************************


        Dim j As Integer = 0
        grTrueWind.Cursors.Remove(curSelectedCtrlPt)
        ' ReDim without Preserve shrinks both arrays by one and clears them. The loop then refills
        ' them from the surviving cursor positions, so the cursors are the source of the values.
        ' For example, deleting cursor 2 of five leaves cursors 0, 1, 3 and 4 in slots 0 to 3.
        ReDim CtrlPt_tws(UBound(CtrlPt_tws) - 1)
        ReDim CtrlPt_twa(UBound(CtrlPt_twa) - 1)
        For Each c As clCustomCursor In curCtrlPt_T
            If c IsNot curSelectedCtrlPt Then
                If bXisTWA Then
                    CtrlPt_twa(j) = c.XPosition
                    CtrlPt_tws(j) = c.YPosition
                Else
                    CtrlPt_tws(j) = c.XPosition
                    CtrlPt_twa(j) = c.YPosition
                End If
                j += 1
            End If
        Next

        ' The cursors are redrawn from the shortened arrays, and the curve is redrawn after them.
        DrawBezierControlPoints()
        DrawBezierCurve(bStraightLine)

        curSelectedCtrlPt = Nothing

        'Raise event to let parent know line needs saving
        RaiseEvent NeedsSaving()
    End Sub

    Private Sub mnuAddBezierPoint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAddBezierControlPoint.Click
        If IsNothing(CtrlPt_tws) Then Exit Sub
        If IsNothing(curCtrlPt_T) Then Exit Sub
        If IsNothing(grTrueWind) Then Exit Sub
        If IsNothing(curSelectedCtrlPt) Then Exit Sub

        '***************************************************************
        ' Undo/Redo
        '***************************************************************
        RaiseEvent AddToUndoActionStack(GetState())
        '***************************************************************

        Dim index As Integer  'index of the new point and the first of the old two points
        ' The fourth semicolon-separated field of the selected cursor's Tag holds its index in the
        ' point arrays.
        index = CInt(Split(curSelectedCtrlPt.Tag, ";")(3))
        If index > UBound(CtrlPt_tws) Then Exit Sub

        'new point added at midpoint between the adjacent bezier points
        Dim twsNew As Double = (CtrlPt_tws(index) + CtrlPt_tws(CInt(IIf(index < UBound(CtrlPt_tws), index + 1, 0)))) / 2
        Dim twaNew As Double = (CtrlPt_twa(index) + CtrlPt_twa(CInt(IIf(index < UBound(CtrlPt_twa), index + 1, 0)))) / 2
        ' Each temporary array has room for one more point. Points up to the index keep their
        ' slot, later points shift up by one, and index+1 takes the new point. For example,
        ' inserting after b in [a,b,c,d] gives [a,b,m,c,d].
        Dim tmptws(0 To CtrlPt_tws.Length) As Double
        Dim tmptwa(0 To CtrlPt_tws.Length) As Double
        Dim j As Integer
        For j = 0 To UBound(CtrlPt_tws)
            If j <= index Then
                tmptws(j) = CtrlPt_tws(j)
                tmptwa(j) = CtrlPt_twa(j)
            Else
                tmptws(j + 1) = CtrlPt_tws(j)
                tmptwa(j + 1) = CtrlPt_twa(j)
            End If
        Next
        tmptws(index + 1) = twsNew
        tmptwa(index + 1) = twaNew

        CtrlPt_tws = tmptws
        CtrlPt_twa = tmptwa
        ' The old cursors are removed before new ones are drawn from the longer arrays, so every
        ' point has exactly one cursor.
        DeleteBezierControlPoints()
        DrawBezierControlPoints()
        DrawBezierCurve(bStraightLine)

        curSelectedCtrlPt = Nothing

        'Raise event to let parent know line needs saving
        RaiseEvent NeedsSaving()
    End Sub

    ''' <summary>
    ''' These menu handlers do no work themselves. Each raises a request event carrying this line,
    ''' and the owning chart performs the save, duplicate, delete, properties or label move.
    ''' </summary>
    Private Sub mnuSaveLine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveLine.Click
        RaiseEvent RequestSaveAsXML(Me)
    End Sub

    Private Sub mnuDuplicateLine_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDuplicateLine.Click
        RaiseEvent RequestDuplicateLine(Me)
    End Sub

    Private Sub mnuDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDelete.Click
        RaiseEvent RequestDelete(Me)
    End Sub

    Private Sub mnuProperties_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuProperties.Click
        RaiseEvent RequestProperties(Me)
    End Sub

    Private Sub mnuMoveLabelHere_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMoveLabelHere.Click
        RaiseEvent RequestMoveLabelHere(Me)
    End Sub

End Class
End Namespace
