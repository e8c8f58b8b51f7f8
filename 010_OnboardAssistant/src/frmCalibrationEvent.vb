' Dialog for entering or editing a calibration event as a timestamp plus free-text comments. The
' caller runs InitializeForm or InitializeFormForUpdate before showing it, then reads Ok and calls
' GetEvent once the form closes. Preset buttons and the time dialog only edit the comment box and
' date picker, which GetEvent copies out. While Locked is set, closing only hides the form, so one
' instance is reused and every Initialize call must reset its state.
Imports AppCore
Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesUtil

Public Class frmCalibrationEvent

    Event BringMainToFront()

    Public Sub InitializeForm()
        dtpDateTime.Value = Now
        mUpdateEv = False
        txtComments.Text = ""
        Call txtComments.Focus()
        ' Setting ActiveControl puts the caret in the comment box when the form appears, even if
        ' Focus has no effect on a hidden form.
        ActiveControl = txtComments
        ' Clears a True left over from the previous use of this reused instance.
        Ok = False
    End Sub
    Public Sub InitializeFormForUpdate(oldEv As clEvent)
        OE = oldEv
        dtpDateTime.Value = OE.DateTime
        mUpdateEv = True
        txtComments.Text = OE.Comments
        Call txtComments.Focus()
        ActiveControl = txtComments
        Ok = False
    End Sub
    ''' <summary>
    ''' Always returns a new calibration event: a MiscEvent with the attribute "Calib", which
    ''' the edit path (frmMain.EditEvent) opens in this form again.
    ''' </summary>
    Public Function GetEvent() As clEvent
        Dim NE As New clEvent
        NE.DateTime = dtpDateTime.Value
        NE.Attribute = "Calib"
        NE.EventType = EventTypeEnum.MiscEvent
        NE.Comments = txtComments.Text
        GetEvent = NE
    End Function

    Private Sub SetupForm(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub

    Public Locked As Boolean
    Private Sub LockForm(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Cancelling the close and hiding keeps this instance and its fields alive for the next
        ' event; the main form is then asked to come forward.
        If Locked Then
            e.Cancel = True
            Me.Hide()
            RaiseEvent BringMainToFront()
        End If
    End Sub

    Dim mUpdateEv As Boolean
    Dim OE As clEvent
    Public Ok As Boolean = False

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Ok = False
        Me.Close()
    End Sub
    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Ok = True
        Me.Close()
    End Sub
    Private Sub btnNow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNow.Click
        dtpDateTime.Value = Now
    End Sub
    Private Sub btnOnscreenKeyboard_Click(ByVal sender As Object, e As System.EventArgs) Handles btnOnscreenKeyboard.Click
        Call AppState.ShowOnScreenKeyboard()
        Call txtComments.Focus()
    End Sub
    Private Sub btnClear_click(sender As Object, e As EventArgs) Handles btnClear.Click
        txtComments.Text = ""
        Call txtComments.Focus()
    End Sub
    Private Sub btnTimeUncertain_click(sender As Object, e As EventArgs) Handles btnTimeUncertain.Click
        ' The prefix goes before any existing text: empty gives "Time uncertain to ", while "abc"
        ' gives "Time uncertain to " then a line feed then "abc".
        txtComments.Text = "Time uncertain to " & IIf(txtComments.Text = "", "", vbLf & txtComments.Text)
        Call txtComments.Focus()
    End Sub
    Private Sub btnCalTypeClick(sender As Object, e As EventArgs) Handles BspIsGpsButton.Click, btnTWATable.Click, btnHDGIsCompass.Click, MhuButton.Click, btnBSPIsSpeedo.Click, btnBSPTableP.Click, btnBSPTableS.Click, HdgIsGpsButton.Click, btnTWSTable.Click
        Dim B As Button = DirectCast(sender, Button)
        ' Adds the clicked button's Tag on its own line: empty gives just the Tag, while "x" gives
        ' "x", a line feed, then the Tag.
        txtComments.Text = IIf(txtComments.Text = "", "", txtComments.Text & vbLf) & B.Tag
    End Sub

    Private Sub dtpDateTime_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dtpDateTime.MouseDown
        Dim D As New dlgAddTime
        D.DateTime = dtpDateTime.Value
        D.StartPosition = FormStartPosition.CenterParent
        ' Only a result other than Cancel writes the time back; the dialog is disposed on both
        ' branches.
        If D.ShowDialog() = DialogResult.Cancel Then
            D.Dispose()
        Else
            dtpDateTime.Value = D.DateTime
            D.Dispose()
        End If
    End Sub
End Class
