' Runs a dialog for recording a new balance event or editing an existing one. Callers prepare it
' with InitializeForm or InitializeFormForUpdate, show it, then check Ok and call GetEvent to
' build an event from the chosen time, the good/bad choice and the comments. Both initializers
' reset Ok, and only the OK button sets it True. While Locked is set, closing hides the form
' instead of closing it and raises BringMainToFront.
Imports CommonFilesPerf.PerformanceObjects

Public Class frmBalanceEvent
    Inherits System.Windows.Forms.Form

    Public Event BringMainToFront()
    ''' <summary>
    ''' When True, the Closing handler cancels the close and hides the form, so the same instance
    ''' can be shown again.
    ''' </summary>
    Public Locked As Boolean

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region

#Region "Attributes"

    ''' <summary>
    ''' Set False by InitializeForm and True by InitializeFormForUpdate.
    ''' </summary>
    Private mbAddingTime As Boolean
    ''' <summary>
    ''' Holds the event passed for update; GetEvent never changes it and always returns a new
    ''' object.
    ''' </summary>
    Private moEvent As clEvent
    Public Ok As Boolean = False
#End Region

    ''' <summary>
    ''' Defaults for a new event are the current time, Good balance and empty comments.
    ''' </summary>
    Public Sub InitializeForm()
        Me.dtpDateTime.Value = Now
        Me.rdbGoodBalance.Checked = True
        mbAddingTime = False
        Me.txtComments.Text = ""

        Me.Ok = False
    End Sub
    Public Sub InitializeFormForUpdate(ByVal oldEv As clEvent)

        moEvent = oldEv

        Me.dtpDateTime.Value = moEvent.DateTime
        mbAddingTime = True

        ' Any event type other than BadBalance is shown as Good.
        If oldEv.EventType = EventTypeEnum.BadBalance Then
            Me.rdbBadBalance.Checked = True
        Else
            Me.rdbGoodBalance.Checked = True
        End If

        Me.txtComments.Text = moEvent.Comments

        Me.Ok = False

    End Sub
    ''' <summary>
    ''' Any type other than BadBalance comes back as GoodBalance, so an edited event keeps no other
    ''' original type.
    ''' </summary>
    Public Function GetEvent() As clEvent
        'Return a clEvent based on input from user.
        '----------------------------------------------------------------------------------------------
        Dim lev As clEvent

        lev = New clEvent
        lev.DateTime = Me.dtpDateTime.Value
        If Me.rdbBadBalance.Checked Then
            lev.EventType = EventTypeEnum.BadBalance
        Else
            lev.EventType = EventTypeEnum.GoodBalance
        End If
        lev.Comments = Me.txtComments.Text
        Return lev

    End Function

#Region "Events"

    Private Sub frmBalanceEvent_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub frmBalanceEvent_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Cancelling first keeps the form alive; the caller is then told to bring the main window
        ' forward.
        If Me.Locked Then
            e.Cancel = True
            Me.Hide()
            RaiseEvent BringMainToFront()
        End If
    End Sub

#End Region

    Private Sub frmBalanceEvent_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp

        ' Shift alone still counts as no modifier, so Shift+Escape also cancels.
        If Not (e.Alt Or e.Control) Then 'No modifier keys
            Select Case e.KeyCode
                Case Keys.Escape
                    ' Escape acts like Cancel and leaves Ok False.
                    btnCancel_Click(Me, Nothing)
                Case Keys.F12
                    Me.txtComments.Focus()
            End Select
        End If

    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Ok = False
        Me.Close()
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Me.Ok = True
        Me.Close()
    End Sub

    Private Sub btnNow_Click(sender As Object, e As EventArgs) Handles btnNow.Click
        Me.dtpDateTime.Value = Now
    End Sub

    Private Sub btnOnscreenKeyboard_Click(sender As Object, e As EventArgs) Handles btnOnscreenKeyboard.Click
        AppCore.AppState.ShowOnscreenKeyboard()
        Me.txtComments.Focus()
    End Sub

    Private Sub btnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click
        Me.txtComments.Text = ""
        Me.txtComments.Focus()
    End Sub

    Private Sub btnTimeUncertain_Click(sender As Object, e As EventArgs) Handles btnTimeUncertain.Click

        'Format time uncertain comment
        Me.txtComments.Text = "Time Uncertain" & IIf(Me.txtComments.Text = "", "", ", " & Me.txtComments.Text)

        'Return focus to comments textbox
        Me.txtComments.Focus()

    End Sub

    ''' <summary>
    ''' Clicking the picker opens dlgAddTime seeded with its value. Cancel leaves the value
    ''' unchanged, and the dialog is disposed on both paths.
    ''' </summary>
    Private Sub SetDateTime(ByVal sender As Object, ByVal e As MouseEventArgs) Handles dtpDateTime.MouseDown

        'Get new time from dlgAddTime
        Dim oTimeForm As CommonFilesUtil.dlgAddTime = New CommonFilesUtil.dlgAddTime
        oTimeForm.DateTime = Me.dtpDateTime.Value
        oTimeForm.StartPosition = FormStartPosition.CenterParent

        'Process results from dlgAddTime
        If oTimeForm.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
            oTimeForm.Dispose()
            Exit Sub
        Else
            Me.dtpDateTime.Value = oTimeForm.DateTime
            oTimeForm.Dispose()
        End If

    End Sub

End Class
