' Wires the crossover line's context-menu items and label cursors to its behaviour. Most menu
' handlers only raise events with Me as sender, so the owner does the rename, reset or project
' update; the transform item opens a dialog. Each label cursor has a BeforeMove check and an
' AfterMove handler. The AfterMove handler stores the new label position and then raises
' NeedsSaving.
Imports CommonFilesNI
Imports CommonFilesUtil
Imports NationalInstruments.UI
Imports NationalInstruments.UI.WindowsForms

Namespace CrossoverChartUC
    Partial Friend Class clCrossoverLineGr
        Inherits clCrossoverLine

#Region "Events"

        ''' <summary>
        ''' Signatures for the events this line raises; the undo handler receives the object state
        ''' captured before a change, the others mostly identify the sending line.
        ''' </summary>
        Public Delegate Sub AddToUndoActionStackEventHandler(stateBeforeChange As clCrossoverObjectState)
        Public Delegate Sub NeedsSavingEventHandler()
        Public Delegate Sub RequestDeleteEventHandler(sender As clCrossoverLineGr)
        Public Delegate Sub RequestDuplicateLineEventHandler(sender As clCrossoverLineGr)
        Public Delegate Sub RequestMoveLabelHereEventHandler(sender As clCrossoverLineGr)
        Public Delegate Sub RequestPropertiesEventHandler(sender As clCrossoverLineGr)
        Public Delegate Sub RequestRenameEventHandler(sender As clCrossoverLineGr)
        Public Delegate Sub RequestResetLabelEventHandler(sender As clCrossoverLineGr)
        Public Delegate Sub RequestSaveAsXMLEventHandler(sender As clCrossoverLineGr)
        Public Delegate Sub SelectedChangeEventHandler(sender As clCrossoverLineGr, bSelected As Boolean)
        Public Delegate Sub UpdateInRenraNexProjectEventHandler(sender As clCrossoverLineGr)

#End Region 'Events


        Private Sub mnuResetLabel_Click(sender As Object, e As EventArgs) Handles mnuResetLabel.Click
            RaiseEvent RequestResetLabel(Me)
        End Sub

        Private Sub mnuRename_Click(sender As Object, e As EventArgs) Handles mnuRename.Click
            RaiseEvent RequestRename(Me)
        End Sub

        Private Sub mnuTransformShape_Click(sender As Object, e As EventArgs) _
            Handles mnuTransformShape.Click
            ShowTransformShapeDialog()
        End Sub

        Private Sub mnuSendToRenraNex_Click(sender As Object, e As EventArgs) _
            Handles mnuAddUpdateInRenraNexProj.Click
            RaiseEvent UpdateInRenraNexProject(Me)
        End Sub

        Private Sub curLabel_BeforeMove(sender As Object, e As BeforeMoveXYCursorEventArgs) _
            Handles curLabel_T.BeforeMove
            ' Cancelling here stops a hidden label from being dragged.
            If LabelVisible = False Then
                e.Cancel = True
            End If
        End Sub

        Private Sub curLabel_AfterMove(sender As Object, e As AfterMoveXYCursorEventArgs) _
            Handles curLabel_T.AfterMove
            ' A cancelled drag leaves the stored position untouched and raises no save request.
            If e.Action = Action.Canceled Then Exit Sub
            ' With no grPolar nothing is stored, even though this handler is for the curLabel_T
            ' cursor.
            If IsNothing(grPolar) Then Exit Sub

            ' When bXisTWA is False the cursor's Y and X are swapped, so SetLabelPosition gets the
            ' Y value as its first argument.
            If bXisTWA = True Then
                SetLabelPosition(curLabel_T.XPosition, curLabel_T.YPosition)
            Else
                SetLabelPosition(curLabel_T.YPosition, curLabel_T.XPosition)
            End If
            RaiseEvent NeedsSaving()
        End Sub

        Private Sub curPolarLabel_BeforeMove(sender As Object, e As BeforeMoveXYCursorEventArgs) _
            Handles curLabel_P.BeforeMove
            If LabelVisible = False Then
                e.Cancel = True
            End If
        End Sub

        Private Sub curPolarLabel_AfterMove(sender As Object, e As AfterMoveXYCursorEventArgs) _
            Handles curLabel_P.AfterMove
            If e.Action = Action.Canceled Then Exit Sub
            If IsNothing(grPolar) Then Exit Sub

            ' Takes the position from the event arguments rather than reading it back from the
            ' cursor.
            SetPolarLabelPosition(e.XPosition, e.YPosition)
            RaiseEvent NeedsSaving()
        End Sub

    End Class
End Namespace
