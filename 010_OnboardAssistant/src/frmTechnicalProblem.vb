Imports CommonFilesUtil
Imports CommonFilesPerf.PerformanceObjects
Imports AppCore

Public Class frmTechnicalProblem
    Public Sub New()
        MyBase.new()
        'This call is required by the Windows Form Designer. Do not remove it.
        InitializeComponent()
    End Sub
    Public Locked As Boolean

    'Define a delegate and event for bring the main window to front.
    Public Delegate Sub BringMainToFrontEventHandler()
    Public Event BringMainToFront As BringMainToFrontEventHandler

    Private bIsUpdate As Boolean  'Whether this is an UPDATE event.
    Private oEvent As clEvent          'Store the event being updated.
    Public Ok As Boolean = False 'Whether the user clicked OK.
    Public Sub InitializeForm(techPbTypes As String())
        Try
            dtpDateTime.value = Now
            bIsUpdate = False
            txtComments.Text = ""

            'Fill in other possible technical problem types. In addition, 
            'append any new ones the user might have defined in previous sessions.
            If IsNothing(techPbTypes) Then techPbTypes = _
                {"Source", "Database", "Hardware", "Network", "Other"}
            Dim v_strTechPBTypes As New List(Of String)
            v_strTechPBTypes.AddRange(techPbTypes)
            ' The blank entry is added once, at index 0 below, and means "no type chosen".
            If v_strTechPBTypes.Contains("") Then v_strTechPBTypes.Remove("")
            v_strTechPBTypes.Sort()
            cboTechnicalProblem.Items.Clear()
            Dim iEmptyIndex As Integer = cboTechnicalProblem.Items.Add("")
            For i = 0 To v_strTechPBTypes.Count - 1
                Dim idx As Integer = cboTechnicalProblem.Items.Add(v_strTechPBTypes(i))
            Next
            cboTechnicalProblem.SelectedIndex = iEmptyIndex
        Catch ex As Exception
            AppState.ErrorHandler.Message("Error filling technical problem types. " & ex.Message, clErrorHandling.MessageTypeEnum.Crash)
        End Try
        ' Reset so a reused instance does not carry an earlier confirmation.
        Ok = False
    End Sub

    Public Sub InitializeFormForUpdate(oldEv As clEvent, techPbTypes As String())
        ' A missing event becomes a new empty one, so the reads below do not fail.
        If IsNothing(oldEv) Then oldEv = New clEvent()
        oEvent = oldEv
        dtpDateTime.value = oEvent.DateTime
        bIsUpdate = True

        'Fill in other possible technical problem types. In addition, 
        'append any new ones the user might have defined in previous sessions,
        'and add the type of the event being updated, if not included. 
        If IsNothing(techPbTypes) Then techPbTypes = _
           {"Source", "Database", "Hardware", "Network", "Other"}
        Dim v_strTechPBTypes As New List(Of String)
        v_strTechPBTypes.AddRange(techPbTypes)
        ' The event's own type is added so it can still be shown after being removed from the
        ' saved list. This runs before the blank removal below, so an empty Attribute is dropped
        ' again.
        If Not v_strTechPBTypes.Contains(oEvent.Attribute) Then _
            v_strTechPBTypes.Add(oEvent.Attribute)
        ' The blank entry is added once, at index 0 below, and means "no type chosen".
        If v_strTechPBTypes.Contains("") Then v_strTechPBTypes.Remove("")
        v_strTechPBTypes.Sort()
        cboTechnicalProblem.Items.Clear()
        Dim iEmptyIndex As Integer = cboTechnicalProblem.Items.Add("")
        For i = 0 To v_strTechPBTypes.Count - 1
            Dim idx As Integer = cboTechnicalProblem.Items.Add(v_strTechPBTypes(i))
        Next
        ' Only the preselection is guarded, so the comments below still load if it fails.
        Try
            cboTechnicalProblem.SelectedItem = oEvent.Attribute
        Catch ex As Exception
        End Try
        txtComments.Text = oEvent.Comments
        ' Reset so a reused instance does not carry an earlier confirmation.
        Ok = False
    End Sub

    Public Function GetEvent() As clEvent
        'Populate the Event structure with the event type, description, time of occurence 
        'and comments.

        Dim newEvent As New clEvent
        newEvent.EventType = EventTypeEnum.TechnicalProblem
        ' Text rather than SelectedItem, so a type typed into the box but not in the list is still
        ' recorded.
        newEvent.Attribute = cboTechnicalProblem.Text
        newEvent.DateTime = dtpDateTime.Value
        newEvent.Comments = txtComments.Text
        Return newEvent
    End Function

    Private Sub frmTechnicalProblem_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub frmTechnicalProblem_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' When Locked, closing is cancelled and the form is only hidden, so this instance survives
        ' and can be shown again. Ok keeps whatever OK or Cancel set just before.
        If Locked = True Then
            e.Cancel = True

            'Hide the form.
            Me.Hide()
            RaiseEvent BringMainToFront()
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' KeyPreview is on, so these keys work whichever control has focus. Presses with Alt or Ctrl
    ''' held are ignored.
    ''' </summary>
    Private Sub frmTechnicalProblem_KeyUP(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyUp

        If Not (e.Alt Or e.Control) Then
            Select Case e.KeyCode
                Case Keys.Escape
                    Call btnCancel_Click(Me, Nothing)
                Case Keys.F12
                    Call txtComments.Focus()
            End Select
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        'Close the form
        Ok = False
        Me.Close()
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        'Indicate a user confirmation.
        Ok = True
        Me.Close()
    End Sub

    Private Sub btnNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNow.Click
        'Copies the current time to the date-time picker.
        dtpDateTime.Value = Now
    End Sub

    Private Sub btnOnscreenKeyboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOnscreenKeyboard.Click
        'Run On Screen Keyboard
        AppState.ShowOnScreenKeyboard()
        txtComments.Focus()
    End Sub

    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        'Clear the text in Comments
        txtComments.Text = ""
        If txtComments.Focus() Then
        End If

    End Sub

    Private Sub btnTimeUncertain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTimeUncertain.Click
        'Prepend Time Uncertain in Comments.
        txtComments.Text = TimeUncertain & IIf(txtComments.Text = "", "", vbCrLf & txtComments.Text)
        If txtComments.Focus() Then
        End If

    End Sub

    Private Sub btnEdit_Click(sender As Object, e As EventArgs) Handles btnEdit.Click
        'Edit the list of technical problem types.
        Dim dlgEditTechnicalProblemTypes As New dlgEditTechnicalProblemTypes
        dlgEditTechnicalProblemTypes.TechnicalProblemTypes = AppState.TechnicalProblemTypes
        dlgEditTechnicalProblemTypes.StartPosition = FormStartPosition.CenterParent
        ' Cancel leaves both the list and the configuration unchanged.
        If dlgEditTechnicalProblemTypes.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
            dlgEditTechnicalProblemTypes.Dispose()
            Exit Sub
        End If

        Dim strTechnicalProblemTypes As String() = dlgEditTechnicalProblemTypes.TechnicalProblemTypes
        dlgEditTechnicalProblemTypes.Dispose()
        If IsNothing(strTechnicalProblemTypes) Then
            Exit Sub
        End If

        Dim v_strTechnicalProblemTypes As New List(Of String)
        v_strTechnicalProblemTypes.AddRange(strTechnicalProblemTypes)
        If v_strTechnicalProblemTypes.Contains("") Then v_strTechnicalProblemTypes.Remove("")
        ' The new list is not sorted here, unlike when the form is initialized.
        AppState.TechnicalProblemTypes = v_strTechnicalProblemTypes.ToArray
        cboTechnicalProblem.Items.Clear()
        cboTechnicalProblem.Items.Add("")
        For i = 0 To UBound(AppState.TechnicalProblemTypes)
            If AppState.TechnicalProblemTypes(i) <> "" Then
                Dim idx As Integer = cboTechnicalProblem.Items.Add(AppState.TechnicalProblemTypes(i))
            End If
        Next
        ' The previous choice is lost and the blank entry is selected.
        cboTechnicalProblem.SelectedIndex = 0

        'Save the new list of technical problem types.
        Dim oConfigFile As New clConfigFile
        ' If saving fails, the new list still stays in memory and in the box for this session.
        Try
            oConfigFile.SaveTechnicalProblemTypes(AppState.ConfigFilePath, AppState.TechnicalProblemTypes)
        Catch ex As Exception
            AppState.ErrorHandler.Message("Error saving technical problem types. " & ex.Message, clErrorHandling.MessageTypeEnum.Crash)
        End Try
    End Sub
End Class
