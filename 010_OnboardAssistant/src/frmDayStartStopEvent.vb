' Dialog for entering a new day start or day stop event, or for loading an existing one to edit.
' The caller prepares it with InitializeForm or InitializeFormForUpdate, which reset Ok to False.
' Only the OK button sets Ok back to True. GetEvent then builds an event from the time picker,
' radio buttons and comments box. While Locked is set, closing only hides the form and raises
' BringMainToFront.
Imports AppCore
Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesUtil

Public Class frmDayStartStopEvent

    Public Event BringMainToFront()
    Private EditMode As Boolean
    Private oEventToEdit As clEvent
    Public Ok As Boolean = True
    Public Locked As Boolean

#Region "Events"

#Region "Form level"
    Private Sub frmDayStartStopEvent_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    ''' <summary>
    ''' Cancelling the close keeps this instance and its control values for reuse; BringMainToFront
    ''' lets a listener raise the main window.
    ''' </summary>
    Private Sub frmDayStartStopEvent_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If Locked Then
            e.Cancel = True
            Me.Hide()
            RaiseEvent BringMainToFront()
        End If
    End Sub

    Private Sub frmDayStartStopEvent_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        Dim handled As Boolean

        ' Only bare keys are acted on, so Alt or Ctrl combinations with Escape or F12 do nothing
        ' here; Escape takes the Cancel path.
        If Not (e.Alt Or e.Control) Then
            Select Case e.KeyCode
                Case Keys.Escape
                    btnCancel_Click(Me, Nothing)

                Case Keys.F12
                    handled = txtComments.Focus()
            End Select
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Close still runs the Closing handler, so a Locked form is hidden rather than closed after Ok
    ''' is set.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Ok = False
        Me.Close()
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Ok = True
        Me.Close()
    End Sub

    Private Sub btnNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNow.Click
        dtpDateTime.Value = Now
    End Sub

    Private Sub btnOnscreenKeyboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOnscreenKeyboard.Click
        AppState.ShowOnScreenKeyboard()
        Dim handled = txtComments.Focus
    End Sub

    Private Sub btnClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClear.Click
        txtComments.Text = ""
        txtComments.Focus()
    End Sub

    Private Sub btnTimeUncertain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTimeUncertain.Click
        ' The signature is put in front of any existing text, separated by one space; with an
        ' empty box the text becomes just the signature.
        txtComments.Text = gcTimeUncertainSignature & IIf(txtComments.Text = "", "", " " & txtComments.Text)
        txtComments.Focus()
    End Sub

#Region "EventListCtrl"
    ''' <summary>
    ''' Any mouse press opens dlgAddTime seeded with the picker's value. Cancel leaves the picker
    ''' unchanged; the dialog is disposed on both paths.
    ''' </summary>
    Private Sub dtpDateTime_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dtpDateTime.MouseDown
        Dim dSetClockDlg As New dlgAddTime
        dSetClockDlg.DateTime = dtpDateTime.Value
        dSetClockDlg.StartPosition = FormStartPosition.CenterParent
        If dSetClockDlg.ShowDialog = DialogResult.Cancel Then
            dSetClockDlg.Dispose()
            Return
        End If
        dtpDateTime.Value = dSetClockDlg.DateTime
        dSetClockDlg.Dispose()
    End Sub
#End Region

#End Region

    ''' <summary>
    ''' Prepares for a new event: the current time, the chosen radio button and empty comments.
    ''' </summary>
    Public Sub InitializeForm(ByVal bDayStart As Boolean)
        dtpDateTime.Value = Now
        EditMode = False
        If bDayStart = True Then
            rdbDayStart.Checked = True
        Else
            rdbDayStop.Checked = True
        End If
        txtComments.Text = ""
        Ok = False
    End Sub

    ''' <summary>
    ''' Event types other than DayStart and DayStop fall back to Day start being checked.
    ''' </summary>
    Public Sub InitializeFormForUpdate(ByVal oldEv As clEvent)
        oEventToEdit = oldEv
        dtpDateTime.Value = oEventToEdit.DateTime
        EditMode = True

        Select Case oEventToEdit.EventType
            Case EventTypeEnum.DayStart
                rdbDayStart.Checked = True
            Case EventTypeEnum.DayStop
                rdbDayStop.Checked = True
            Case Else
                rdbDayStart.Checked = True
        End Select

        txtComments.Text = oEventToEdit.Comments
        Ok = False
    End Sub

    ''' <summary>
    ''' Each call creates a new clEvent from the controls and leaves oEventToEdit unchanged. Both
    ''' branches set Attribute to the current BoatDay.ConfigNum.
    ''' </summary>
    Public Function GetEvent() As clEvent
        Dim oEv As New clEvent()

        oEv.DateTime = dtpDateTime.Value
        If rdbDayStart.Checked Then
            oEv.EventType = EventTypeEnum.DayStart
            oEv.Attribute = AppState.Data.BoatDay.ConfigNum
        Else
            oEv.EventType = EventTypeEnum.DayStop
            oEv.Attribute = AppState.Data.BoatDay.ConfigNum
        End If
        oEv.Comments = txtComments.Text

        Return oEv
    End Function

End Class
