' Lets the user enter or edit a timestamped comment. For a new entry, InitializeForm fills in the
' current time and optional preset text. For an edit, InitializeFormForUpdate fills in the
' existing event's time and text. After closing, the caller checks Ok to see whether the user
' confirmed, and GetEvent builds the result from the controls.
Imports AppCore
Imports CommonFilesPerf.PerformanceObjects
Imports System.ComponentModel

Public Class frmComments

    ''' <summary>
    ''' When true, a close request is cancelled and the form is only hidden, so the same instance
    ''' can be shown again.
    ''' </summary>
    Public Locked As Boolean

    Public Event BringMainToFront()
    Private _bEditMode As Boolean
    Private _oldEvent As clEvent
    Public Ok As Boolean = False


    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

#Region " Initialize "
    Public Sub InitializeForm() ' for new events
        InitializeForm("")
    End Sub

    Public Sub InitializeForm(msg as string)
        dtpDateTime.Value = Now
        _bEditMode = False

        txtComments.Text = msg


        txtComments.Focus()
        ActiveControl = txtComments
        ' Reset on each initialization so a confirmation from an earlier use does not carry over.
        Ok = False
    End Sub

    Public Sub InitializeFormForUpdate(oldEv As clEvent) ' editing existing events
        _oldEvent = oldEv

        dtpDateTime.Value = _oldEvent.DateTime
        _bEditMode = True
        txtComments.Text = _oldEvent.Comments
        txtComments.Focus()
        ActiveControl = txtComments

        Ok = False
    End Sub
#End Region

    ''' <summary>
    ''' Always builds a fresh MiscEvent from the current control values, even in edit mode; the
    ''' event passed to InitializeFormForUpdate is not modified.
    ''' </summary>
    Public Function GetEvent() As clEvent
        Dim ev As New clEvent

        ev.DateTime = dtpDateTime.Value
        ev.EventType = (EventTypeEnum.MiscEvent)
        ev.Comments = txtComments.Text

        Return ev
    End Function

    Private Sub frmComments_Load(sender As object, e As EventArgs) Handles  MyBase.Load
    End Sub

    Private Sub frmComments_Closing(sender As Object, e As CancelEventArgs) Handles MyBase.Closing
        If Locked
            e.Cancel = True
            Me.Hide()
        End If
    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Ok = False
        Me.Close()
    End Sub

    Private Sub btnOk_Click(sender As System.Object, e As System.EventArgs) Handles btnOk.Click
        Ok = True
        Me.Close()
    End Sub

    Private Sub btnNow_Click(sender As Object, e As EventArgs) Handles btnNow.Click
        dtpDateTime.Value = Now
    End Sub

    Private Sub btnOnscreenKeyboard_Click(sender As Object, e As EventArgs) Handles btnOnscreenKeyboard.Click
        AppState.ShowOnScreenKeyboard()

        txtComments.Focus
    End Sub

    ''' <summary>
    ''' Clears only the comment text; the date and time are left unchanged.
    ''' </summary>
    Private Sub btnClearTime_Click(sender As Object, e As EventArgs) Handles btnClear.Click
        txtComments.Text = ""

        txtComments.Focus
    End Sub

    Private Sub btnTimeUncertain_Click(sender As Object, e As EventArgs) Handles btnTimeUncertain.Click
        ' Prefixes the marker on its own line, so "late" becomes "Time Uncertain" followed by a
        ' line break and "late"; empty text becomes just "Time Uncertain".
        txtComments.Text = "Time Uncertain" & Iif(txtComments.Text = "" , "", VbCrLf & txtComments.Text)
        txtComments.Focus
    End Sub
End Class
