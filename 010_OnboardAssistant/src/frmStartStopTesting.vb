' Dialog for recording or editing a start-testing or stop-testing event with a time and comments.
' A caller initializes it with InitializeForm or InitializeFormForUpdate, shows it, checks Ok
' (only the OK button sets it True), then calls GetEvent to build a clEvent from the controls.
' When Locked is set, closing hides the form instead.
Imports CommonFilesPerf.PerformanceObjects
Public Class frmStartStopTesting

    Public Event BringMainToFront()

    ''' <summary>
    ''' When True, the Closing handler cancels the close and hides the form, so its control values
    ''' stay readable by GetEvent.
    ''' </summary>
    Public Locked As Boolean

    Private bUpdateEvent As Boolean
    Private currentEvent As clEvent


    Public Overloads Sub InitializeForm()
        InitializeForm(False)
    End Sub

    Public Overloads Sub InitializeForm(bStartTesting As Boolean)
        dtpDateTime.Value = Now
        bUpdateEvent = False
        txtComments.Text = ""
        If bStartTesting Then
            rdbStartTesting.Checked = True
        Else
            rdbStopTesting.Checked = True
        End If

        Dim bb As Boolean = txtComments.Focus
        ActiveControl = txtComments
        ' Reset so an earlier OK does not carry over into this use of the form.
        Ok = False
    End Sub

    ''' <summary>
    ''' Copies an existing event into the controls; GetEvent still returns a new object rather than
    ''' changing oldEv.
    ''' </summary>
    Public Overloads Sub InitializeFormForUpdate(oldEv As clEvent)
        currentEvent = oldEv
        dtpDateTime.Value = currentEvent.DateTime
        bUpdateEvent = True
        If currentEvent.EventType = EventTypeEnum.StartTesting Then
            rdbStartTesting.Checked = True
        Else
            rdbStopTesting.Checked = True
        End If
        txtComments.Text = currentEvent.Comments
        txtComments.Focus()
        ActiveControl = txtComments
        Ok = False
    End Sub

    Public Ok As Boolean = False

    ''' <summary>
    ''' The stop type is chosen whenever the start radio button is unchecked.
    ''' </summary>
    Public Function GetEvent() As clEvent
        Dim newEvent As New clEvent
        newEvent.DateTime = dtpDateTime.Value
        If rdbStartTesting.Checked Then
            newEvent.EventType = EventTypeEnum.StartTesting
        Else
            newEvent.EventType = EventTypeEnum.StopTesting
        End If
        newEvent.Comments = txtComments.Text
        Return newEvent
    End Function

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub


    Private Sub SetupForm(sender As Object, e As EventArgs) Handles Me.Load

    End Sub

    Private Sub LockForm(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If Locked Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Ok = False
        Me.Close()
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Ok = True
        Me.Close()
    End Sub

    Private Sub btnNow_Click(sender As Object, e As EventArgs) Handles btnNow.Click
        dtpDateTime.Value = Now
    End Sub

    Private Sub btnOnscreenKeyboard_Click(sender As Object, e As EventArgs) Handles btnOnscreenKeyboard.Click
        AppCore.AppState.ShowOnscreenKeyboard()
        Dim b As Boolean = txtComments.Focus
    End Sub

    Private Sub btnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click
        txtComments.Text = ""
        Dim b As Boolean = txtComments.Focus
    End Sub

    Private Sub btnTimeUncertain_Click(sender As Object, e As EventArgs) Handles btnTimeUncertain.Click
        ' Prefixes the marker, adding a dash only if comments exist: empty gives "TIME UNCERTAIN
        ' ", and "late" gives "TIME UNCERTAIN - late".
        txtComments.Text = "TIME UNCERTAIN " & IIf(txtComments.Text = "", "", "- " + txtComments.Text)
        txtComments.Focus()
    End Sub
End Class
