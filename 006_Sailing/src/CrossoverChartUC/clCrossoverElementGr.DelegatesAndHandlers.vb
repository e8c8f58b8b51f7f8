' Handles user interaction with a crossover element drawn on the true-wind and polar graphs:
' dragging, adding and deleting Bezier control points, rotating the shape, moving its label, and
' context-menu commands. Edits to control points copy cursor positions back into the parallel
' CtrlPt_tws/CtrlPt_twa arrays, then redraw the curve and label and raise NeedsSaving and
' ShapeChanged. Several menu items only raise a Request event, leaving the work to the subscriber.
' Undoable edits first push a GetState snapshot through AddToUndoActionStack. bXisTWA selects the
' axis layout: when true X is TWA and Y is TWS, otherwise the two are swapped.
#Region " Imports "
Imports System
Imports System.Math
Imports Microsoft.VisualBasic
Imports System.Data.OleDb
Imports NationalInstruments.UI
Imports NationalInstruments.UI.WindowsForms
Imports NationalInstruments
Imports CommonFilesNI
Imports CommonFilesUtil
Imports CrossoverChartUC.modCrossoverChartUtilities
#End Region


Namespace CrossoverChartUC
Partial Public Class clCrossoverElementGr
    Inherits clCrossoverElement

    'Control vars

    'Undo stack vars

    Public Delegate Sub AddToUndoActionStackEventHandler(ByVal stateBeforeChange As clCrossoverObjectState)
    Public Delegate Sub AddUpdateInRenraNexProjectEventHandler(ByVal sender As clCrossoverElementGr)
    Public Delegate Sub NeedsSavingEventHandler()
    Public Delegate Sub RequestDeleteEventHandler(ByVal sender As clCrossoverElementGr)
    Public Delegate Sub RequestDuplicateElementEventHandler(ByVal sender As clCrossoverElementGr)
    Public Delegate Sub RequestMoveLabelHereEventHandler(ByVal sender As clCrossoverElementGr)
    Public Delegate Sub RequestPropertiesEventHandler(ByVal sender As clCrossoverElementGr)
    Public Delegate Sub RequestRenameEventHandler(ByVal sender As clCrossoverElementGr)
    Public Delegate Sub RequestResetLabelEventHandler(ByVal sender As clCrossoverElementGr)
    Public Delegate Sub RequestSaveAsXMLEventHandler(ByVal sender As clCrossoverElementGr)
    ''' <summary>
    ''' bSelected carries the element's new visibility when raised from the Visible menu item.
    ''' </summary>
    Public Delegate Sub SelectedChangeEventHandler(ByVal sender As clCrossoverElementGr, ByVal bSelected As Boolean)
    Public Delegate Sub ShapeChangedEventHandler(ByVal sender As clCrossoverElementGr)

#Region " Property Procedures "

    ''' <summary>
    ''' deg is an absolute angle from BeforeStretchRotateState, not a step: every call recomputes
    ''' all points from that snapshot, so successive calls with 10 then 20 give a 20 degree
    ''' rotation, not 30.
    ''' </summary>
    Private Sub TransformShape_Rotate(ByVal deg As Double)
        'Rotate only bezier points count and label do not rotate
        Dim dTmpX, dTmpY, dCos, dSin, dRngTWS, dRngTWA As Double
        If deg = 0 OrElse IsNothing(CtrlPt_tws) OrElse CtrlPt_tws.Length = 0 Then Exit Sub

        ' Any exception ends the rotation with no redraw and no error shown.
        Try
            ' When X is TWS, TWA is the vertical axis, so the angle is negated to keep the
            ' on-screen rotation direction the same in both layouts.
            If bXisTWA = False Then deg = -deg
            dCos = Cos(deg * PI / 180)
            dSin = Sin(deg * PI / 180)

            If bXisTWA Then
                ' The vertical range is multiplied by width/height so both axes are in units per
                ' graph-width pixel; this keeps the shape from skewing. Example: Y range 0..30 on
                ' a 600x300 graph gives 60, and X range 0..180 stays 180.
                dRngTWA = grTrueWind.XAxes(0).Range.Maximum - grTrueWind.XAxes(0).Range.Minimum
                dRngTWS = (grTrueWind.YAxes(0).Range.Maximum - grTrueWind.YAxes(0).Range.Minimum) * grTrueWind.Width / grTrueWind.Height
            Else
                dRngTWS = grTrueWind.XAxes(0).Range.Maximum - grTrueWind.XAxes(0).Range.Minimum
                dRngTWA = (grTrueWind.YAxes(0).Range.Maximum - grTrueWind.YAxes(0).Range.Minimum) * grTrueWind.Width / grTrueWind.Height
            End If

            'Rotating
            For y As Integer = 0 To UBound(CtrlPt_tws)
                ' Each point is moved so the saved shape centre is the origin, scaled by the
                ' ranges, rotated with the standard 2D matrix, scaled back and moved back to the
                ' centre.
                CtrlPt_tws(y) = BeforeStretchRotateState.BezierTWS(y) - BeforeStretchRotateState.ShapeCentre_TWS
                CtrlPt_twa(y) = BeforeStretchRotateState.BezierTWA(y) - BeforeStretchRotateState.ShapeCentre_TWA

                CtrlPt_tws(y) = CtrlPt_tws(y) / dRngTWS
                CtrlPt_twa(y) = CtrlPt_twa(y) / dRngTWA

                dTmpX = CtrlPt_twa(y)
                dTmpY = CtrlPt_tws(y)
                ' TWA is always the first coordinate here regardless of layout; the sign flip
                ' above accounts for the layout.
                CtrlPt_twa(y) = dCos * dTmpX - dSin * dTmpY
                CtrlPt_tws(y) = dSin * dTmpX + dCos * dTmpY

                CtrlPt_twa(y) = CtrlPt_twa(y) * dRngTWA
                CtrlPt_tws(y) = CtrlPt_tws(y) * dRngTWS

                CtrlPt_twa(y) += BeforeStretchRotateState.ShapeCentre_TWA
                CtrlPt_tws(y) += BeforeStretchRotateState.ShapeCentre_TWS
            Next y


            ' The curve and label are redrawn from the arrays first, and the control-point cursors
            ' are updated afterwards.
            DrawBezierCurve(bStraightLine)
            ResetLabelPosition()

            UpdateBezierControlPoints()


        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Restores BeforeTransformInitState through ApplyState; does nothing without that snapshot or
    ''' without control points, and swallows exceptions.
    ''' </summary>
    Private Sub TransformShape_Reset()
        'Transform CrossoverElement zurück zu original position
        If IsNothing(BeforeTransformInitState) OrElse IsNothing(CtrlPt_tws) OrElse CtrlPt_tws.Length = 0 Then Exit Sub

        Try
            ApplyState(BeforeTransformInitState)

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Finds the moved cursor by reference in curCtrlPt_T; the cursor array and the two point
    ''' arrays share the same index.
    ''' </summary>
    Private Sub BezierPointAfterMove(ByVal sender As Object, ByVal e As AfterMoveXYCursorEventArgs)
        ' A cancelled drag leaves the point arrays unchanged.
        If (e.Action = NationalInstruments.UI.Action.Cancel) Then Exit Sub
        If IsNothing(CtrlPt_tws) Then Exit Sub
        If IsNothing(curCtrlPt_T) Then Exit Sub
        Dim curCP As clCustomCursor
        Dim y As Integer

        For y = 0 To UBound(curCtrlPt_T)
            If curCtrlPt_T(y) Is e.Cursor Then Exit For
        Next y

        ' When no cursor matches, the loop ends with y one past UBound, so the handler exits.
        If y > UBound(curCtrlPt_T) Then Exit Sub
        curCP = curCtrlPt_T(y)

        ' Cursor X/Y are mapped back to TWA/TWS according to the axis layout.
        If (bXisTWA = True) Then
            CtrlPt_twa(y) = curCP.XPosition
            CtrlPt_tws(y) = curCP.YPosition
        Else
            CtrlPt_tws(y) = curCP.XPosition
            CtrlPt_twa(y) = curCP.YPosition
        End If
        y += 1

        DrawBezierCurve(bStraightLine)
        ResetLabelPosition()

        RaiseEvent NeedsSaving()
        RaiseEvent ShapeChanged(Me)
    End Sub

    ''' <summary>
    ''' The shadow plot is drawn and shown when a drag starts and hidden on drop, so it is only
    ''' visible during a drag.
    ''' </summary>
    Private Sub BezierPointBeforeDragDropCursor(ByVal sender As clCustomCursor, ByVal e As BeforeMoveXYCursorEventArgs)
        DrawBezierShadowCurve()
        pltBezierShadowPlot_T.Visible = True
    End Sub

    Private Sub BezierPointAfterDragDropCursor(ByVal sender As clCustomCursor, ByVal e As System.Windows.Forms.MouseEventArgs)
        pltBezierShadowPlot_T.Visible = False
    End Sub
    ''' <summary>
    ''' Highlighted is only assigned when it changes, avoiding repeated sets while the mouse moves
    ''' over the plot.
    ''' </summary>
    Private Sub CustomPlotMouseOver(ByVal sender As clCustomScatterPlotMouseOver)
        If Not Highlighted Then Highlighted = True
    End Sub
    Private Sub CustomPlotMouseLeave(ByVal sender As clCustomScatterPlotMouseOver)
        If Highlighted Then Highlighted = False
    End Sub
#End Region

    ''' <summary>
    ''' A right-click on the label opens the main menu; on a control point it stores that cursor in
    ''' curSelectedCtrlPt for the add/delete handlers and opens the point menu.
    ''' </summary>
    Public Sub Cursor_RightClick(ByVal cur As clCustomCursor, ByVal location As Point)
        If IsNothing(grTrueWind) Then Exit Sub
        ' Cleared first so an earlier selection is never used when the clicked cursor belongs to
        ' neither the label nor this element's points.
        curSelectedCtrlPt = Nothing
        If cur Is curLabel_T Then
            UpdateContextMenuMain()
            ctxMenuMain.Show(grTrueWind, location)
            Exit Sub
        End If

        If IsNothing(curCtrlPt_T) Then Exit Sub
        For y As Integer = 0 To UBound(curCtrlPt_T)
            If curCtrlPt_T(y) Is cur Then
                curSelectedCtrlPt = curCtrlPt_T(y)
                Exit For
            End If
        Next
        If IsNothing(curSelectedCtrlPt) Then Exit Sub
        ctxMenuBezierControlPoint.Show(grTrueWind, location)
    End Sub
    ''' <summary>
    ''' A double-click on the label or on any of this element's control points toggles control-point
    ''' visibility; other cursors are ignored.
    ''' </summary>
    Public Sub Cursor_DoubleClick(ByVal cur As clCustomCursor, ByVal location As Point)
        If IsNothing(grTrueWind) Then Exit Sub
        curSelectedCtrlPt = Nothing
        If cur Is curLabel_T Then
            BezierControlPointsVisible = Not BezierControlPointsVisible

        ElseIf Not IsNothing(curCtrlPt_T) Then
            For y As Integer = 0 To UBound(curCtrlPt_T)
                If curCtrlPt_T(y) Is cur Then
                    BezierControlPointsVisible = Not BezierControlPointsVisible
                    Exit For
                End If
            Next
        End If
    End Sub

    Private Sub mnuVisible_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuVisible.Click
        Dim ActionStackData As clCrossoverObjectState
        ' Checked is toggled first, so Not Checked in the undo snapshot is the visibility from
        ' before the click.
        mnuVisible.Checked = Not mnuVisible.Checked
        ActionStackData = GetState()
        ActionStackData.Visible = Not mnuVisible.Checked
        RaiseEvent AddToUndoActionStack(ActionStackData)

        Visible = mnuVisible.Checked
        RaiseEvent SelectedChange(Me, Visible)
    End Sub
    Private Sub mnuShowCtrlPoints_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuShowCtrlPoints.Click
        Dim ActionStackData As clCrossoverObjectState
        ' bReenter_ShowCtrlPoints blocks a nested call while this handler is still running.
        If bReenter_ShowCtrlPoints Then Exit Sub
        bReenter_ShowCtrlPoints = True

        ActionStackData = GetState()
        ' The snapshot stores the opposite of the menu's checked state as the control-point
        ' visibility to restore.
        ActionStackData.BezierControlPointsVisible = Not mnuShowCtrlPoints.Checked
        RaiseEvent AddToUndoActionStack(ActionStackData)

        BezierControlPointsVisible = Not BezierControlPointsVisible
        RaiseEvent NeedsSaving()

        bReenter_ShowCtrlPoints = False
    End Sub

    Private Sub mnuDeleteBezierPoint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDeleteBezierControlPoint.Click
        If IsNothing(CtrlPt_tws) OrElse IsNothing(curCtrlPt_T) OrElse IsNothing(grTrueWind) OrElse IsNothing(curSelectedCtrlPt) Then Exit Sub
        ' At least three points must remain after deletion, so an element with three points
        ' refuses; four points become three.
        If CtrlPt_tws.Length <= 3 Then
            MsgBox("Not enough points for deletion.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        ' The undo snapshot is taken before any array or cursor changes.
        RaiseEvent AddToUndoActionStack(GetState())
        Dim y As Integer = 0
        grTrueWind.Cursors.Remove(curSelectedCtrlPt)

        ' ReDim without Preserve empties both arrays one element shorter; they are then refilled
        ' from the cursor positions, skipping the selected cursor.
        ReDim CtrlPt_tws(UBound(CtrlPt_tws) - 1)
        ReDim CtrlPt_twa(UBound(CtrlPt_twa) - 1)
        For Each curCP As clCustomCursor In curCtrlPt_T

            If Not curCP Is curSelectedCtrlPt Then
                If bXisTWA = True Then
                    CtrlPt_twa(y) = curCP.XPosition
                    CtrlPt_tws(y) = curCP.YPosition
                Else
                    CtrlPt_tws(y) = curCP.XPosition
                    CtrlPt_twa(y) = curCP.YPosition
                End If
                y += 1
            End If
        Next

        ' Redrawn from the shortened arrays so cursors, curve and label again agree.
        DrawBezierControlPoints()
        DrawBezierCurve(bStraightLine)
        ResetLabelPosition()

        curSelectedCtrlPt = Nothing

        RaiseEvent NeedsSaving()
        RaiseEvent ShapeChanged(Me)
    End Sub

    Private Sub mnuAddBezierPoint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAddBezierControlPoint.Click
        If IsNothing(CtrlPt_tws) OrElse IsNothing(curCtrlPt_T) OrElse IsNothing(grTrueWind) OrElse IsNothing(curSelectedCtrlPt) Then Exit Sub
        Dim bezTWS, bezTWA As Double
        Dim indx, i As Integer
        Dim tws_tmp(), twa_tmp() As Double
        RaiseEvent AddToUndoActionStack(GetState())
        ' The point index is the fourth ';'-separated field of the cursor's Tag.
        indx = CInt(Split(CStr(curSelectedCtrlPt.Tag), ";")(3))
        If indx > UBound(CtrlPt_tws) Then Exit Sub
        ' The new point is the midpoint between the selected point and the next one, wrapping to
        ' point 0 after the last. Example: with 4 points and indx 3 it averages points 3 and 0.
        bezTWS = (CtrlPt_tws(indx) + CtrlPt_tws(CInt(IIf(indx < UBound(CtrlPt_tws), indx + 1, 0)))) / 2
        bezTWA = (CtrlPt_twa(indx) + CtrlPt_twa(CInt(IIf(indx < UBound(CtrlPt_twa), indx + 1, 0)))) / 2
        ' ReDim to Length gives one extra slot. Points up to indx keep their index, later ones
        ' shift up by one, and the new point fills indx+1: with indx 1, points 0 and 1 stay, the
        ' new point is 2, and old 2 and 3 become 3 and 4.
        ReDim tws_tmp(CtrlPt_tws.Length)
        ReDim twa_tmp(CtrlPt_tws.Length)
        For i = 0 To UBound(CtrlPt_tws)
            If i <= indx Then
                tws_tmp(i) = CtrlPt_tws(i)
                twa_tmp(i) = CtrlPt_twa(i)
            Else
                tws_tmp(i + 1) = CtrlPt_tws(i)
                twa_tmp(i + 1) = CtrlPt_twa(i)
            End If
        Next i
        tws_tmp(indx + 1) = bezTWS
        twa_tmp(indx + 1) = bezTWA
        CtrlPt_tws = tws_tmp
        CtrlPt_twa = twa_tmp

        ' The cursors are deleted and recreated because their count has changed.
        DeleteBezierControlPoints()
        DrawBezierControlPoints()
        DrawBezierCurve(bStraightLine)
        ResetLabelPosition()
        curSelectedCtrlPt = Nothing

        RaiseEvent NeedsSaving()
        RaiseEvent ShapeChanged(Me)
    End Sub

    ''' <summary>
    ''' Saving, duplicating, deleting, properties, label and rename commands are only raised as
    ''' events; the element carries none of them out itself.
    ''' </summary>
    Private Sub mnuSaveElementElement_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSaveElement.Click
        RaiseEvent RequestSaveAsXML(Me)
    End Sub
    Private Sub mnuDuplicateElement_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDuplicateElement.Click
        RaiseEvent RequestDuplicateElement(Me)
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

    Private Sub mnuResetLabel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuResetLabel.Click
        RaiseEvent RequestResetLabel(Me)
    End Sub

    Private Sub mnuRename_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRename.Click
        RaiseEvent RequestRename(Me)
    End Sub

    ''' <summary>
    ''' Opens the transform dialog.
    ''' </summary>
    Private Sub mnuTransformShape_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTransformShape.Click
        ShowTransformShapeDialog()
    End Sub

    Private Sub mnuSendToRenraNex_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAddUpdateInRenraNexProj.Click
        RaiseEvent AddUpdateInRenraNexProject(Me)
    End Sub
#Region " Labels "
    ''' <summary>
    ''' The label cannot be dragged while it is hidden; cancelling here stops the move before it
    ''' starts.
    ''' </summary>
    Private Sub curLabel_BeforeMove(ByVal sender As Object, ByVal e As NationalInstruments.UI.BeforeMoveXYCursorEventArgs) Handles curLabel_T.BeforeMove
        If Not LabelVisible Then
            e.Cancel = True
            Exit Sub
        End If
    End Sub

    Private Sub curLabel_AfterMove(ByVal sender As Object, ByVal e As NationalInstruments.UI.AfterMoveXYCursorEventArgs) Handles curLabel_T.AfterMove
        If e.Action = NationalInstruments.UI.Action.Cancel OrElse IsNothing(grPolar) Then Exit Sub

        ' SetLabelPosition takes TWA first and TWS second, so the cursor coordinates are swapped
        ' when X is TWS.
        If bXisTWA = True Then
            SetLabelPosition(curLabel_T.XPosition, curLabel_T.YPosition)
        Else
            SetLabelPosition(curLabel_T.YPosition, curLabel_T.XPosition)
        End If

        RaiseEvent NeedsSaving()
    End Sub

    Private Sub curLabel_P_BeforeMove(ByVal sender As Object, ByVal e As NationalInstruments.UI.BeforeMoveXYCursorEventArgs) Handles curLabel_P.BeforeMove
        If Not LabelVisible Then
            e.Cancel = True
            Exit Sub
        End If
    End Sub

    Private Sub curLabel_P_AfterMove(ByVal sender As Object, ByVal e As NationalInstruments.UI.AfterMoveXYCursorEventArgs) Handles curLabel_P.AfterMove
        If e.Action = NationalInstruments.UI.Action.Cancel OrElse IsNothing(grPolar) Then Exit Sub
        Dim dGrPos As PointF

        ' The polar cursor's Cartesian position is converted to TWS (X) and TWA (Y), then passed
        ' in TWA, TWS order.
        dGrPos = PolarToTWS_TWA(curLabel_P.XPosition, curLabel_P.YPosition)
        SetLabelPosition(dGrPos.Y, dGrPos.X)
        RaiseEvent NeedsSaving()
    End Sub
#End Region

    ''' <summary>
    ''' TWS is the distance from the origin and TWA the angle from the +Y axis; Abs(x) folds left
    ''' and right onto the same side, so TWA always lies between 0 and 180.
    ''' </summary>
    Private Function PolarToTWS_TWA(ByVal x As Double, ByVal y As Double) As PointF
        Dim dTWS As Double = Sqrt(x * x + y * y)
        Dim dTWA As Double

        If x = 0 Then
            ' On the Y axis the angle is 0 above the origin and 180 below it, including the origin
            ' itself.
            dTWA = CDbl(IIf(y > 0, 0, 180))
        Else
            ' Angle is measured from the +Y axis towards either side. Example: x=3, y=4 gives TWS 5 and TWA
            ' 90-53.13 = 36.87; x=5, y=0 gives 90.
            dTWA = 90 - 180 / PI * Atan(y / Abs(x))
        End If

        ' Both values are narrowed to Single in the returned PointF, X holding TWS and Y holding
        ' TWA.
        Dim ptResult As New PointF(CSng(dTWS), CSng(dTWA))
        Return ptResult
    End Function

End Class
End Namespace
