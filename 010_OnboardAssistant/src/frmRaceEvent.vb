''' <summary>
''' Records or edits one race event (a start gun, a mark rounding or a finish) with its time, race
''' or mark number, dog-leg flag and comments. The caller runs InitializeForm for a new event or
''' InitializeFormForUpdate for an existing one, shows the form, then checks Ok and, when it is
''' True, reads GetEvent, which builds the event from the controls. For a new event the controls are
''' preset by scanning the event list up to the current time; each scan stops at the first later
''' event, so it relies on the list being ordered by time. The _IsLoadingOrUpdating flag stops the
''' radio-button handler from overwriting values that code is setting. Quick buttons fill in the
''' time and type, then close the form with Ok set.
''' </summary>
Public Class frmRaceEvent
    Public Event BringMainToFront()
    ''' <summary>
    ''' When True, closing the form cancels the close and hides the form instead, so the same
    ''' instance and its control values stay available.
    ''' </summary>
    Public Locked As Boolean
    ''' <summary>
    ''' True while an existing event is being edited and False for a new one.
    ''' </summary>
    Private UpdateEvent As Boolean
    ''' <summary>
    ''' The event passed to InitializeFormForUpdate, used to fill the controls.
    ''' </summary>
    Private oldEv As CommonFilesPerf.PerformanceObjects.clEvent
    ''' <summary>
    ''' True only when the form was closed through Ok or a quick-event button. The caller should
    ''' check it before using GetEvent.
    ''' </summary>
    Public Ok As Boolean = False
    ''' <summary>
    ''' Mark number offered when the user switches to the mark option. Zero or less falls back to 1.
    ''' </summary>
    Private NextRaceOrMarkNum As Integer = 1
    ''' <summary>
    ''' While True, rdbRace_CheckChanged does nothing, so values set by code are not replaced by the
    ''' handler's defaults.
    ''' </summary>
    Private _IsLoadingOrUpdating As Boolean
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' Prepares the form for a new event, guessing the next likely event from the last race event
    ''' at or before now.
    ''' </summary>
    Public Sub InitializeForm(ByVal evs As CommonFilesPerf.PerformanceObjects.clEvents)
        dtpDateTime.Value = Now
        txtComments.Text = ""
        cboRaceNum.SelectedIndex = cboRaceNum.Items.IndexOf("1")
        cboMarkNum.SelectedIndex = cboMarkNum.Items.IndexOf("1")
        gpQuickEvents.Enabled = True
        chkDogLeg.Checked = False
        chkDogLeg.Enabled = False
        lblRaceOrMark.Text = "Race Number"
        'Preset to based on last event button pressed
        Dim Ev As CommonFilesPerf.PerformanceObjects.clEvent
        ' Ev is the latest race event at or before now, or Nothing if there is none.
        Ev = GetRaceEventOrMarkJustBeforeDateTime(dtpDateTime.Value, evs)
        Try
            If IsNothing(Ev) Then
                'use preset default values
                rdbRaceStartGun.Checked = True
                Try : cboMarkNum.SelectedIndex = cboMarkNum.Items.IndexOf((1).ToString) : Catch ex As Exception : End Try

                cboRaceNum.SelectedIndex = cboRaceNum.Items.IndexOf("1")
            Else
                ' The preset follows a start, marks, finish cycle. After the start gun it offers
                ' mark 1. After mark 2 it offers mark 3, or mark 2 again with dog-leg ticked if
                ' mark 2 was rounded as a dog-leg elsewhere in the list and this rounding was not.
                ' After mark 3 it offers the finish. After a finish it offers the next start.
                Select Case Ev.EventType
                    Case CommonFilesPerf.PerformanceObjects.EventTypeEnum.RaceStartGun
                        ' The flag is False here, so this assignment runs the radio handler, which
                        ' disables dog-leg and picks its own mark. That is why the mark selection
                        ' and the enabling come after the Checked assignment.
                        rdbRaceMark.Checked = True
                        Try : cboMarkNum.SelectedIndex = cboMarkNum.Items.IndexOf((1).ToString) : Catch ex As Exception : End Try
                        chkDogLeg.Enabled = True
                    Case CommonFilesPerf.PerformanceObjects.EventTypeEnum.RaceMark
                        If Ev.RaceOrMarkNum <> 3 Then
                            rdbRaceMark.Checked = True
                            lblRaceOrMark.Text = "Mark Number"
                            chkDogLeg.Enabled = True
                            If Not Ev.IsDogLeg AndAlso GetMarkIsDogLeg(Ev.RaceOrMarkNum, evs) Then
                                Try : cboMarkNum.SelectedIndex = cboMarkNum.Items.IndexOf((Ev.RaceOrMarkNum).ToString) : Catch ex As Exception : End Try
                                chkDogLeg.Checked = True
                            Else
                                Try : cboMarkNum.SelectedIndex = cboMarkNum.Items.IndexOf((Ev.RaceOrMarkNum + 1).ToString) : Catch ex As Exception : End Try
                                chkDogLeg.Checked = False
                            End If
                        Else
                            If Ev.RaceOrMarkNum = 3 And Not Ev.IsDogLeg AndAlso GetMarkIsDogLeg(Ev.RaceOrMarkNum, evs) Then
                                rdbRaceMark.Checked = True
                                lblRaceOrMark.Text = "Mark Number"
                                chkDogLeg.Enabled = True
                                Try : cboMarkNum.SelectedIndex = cboMarkNum.Items.IndexOf((Ev.RaceOrMarkNum).ToString) : Catch ex As Exception : End Try
                                chkDogLeg.Checked = True
                            Else
                                rdbRaceFinish.Checked = True
                                ' Offers the finish for the current race. For example, if race 2's
                                ' start gun is the latest start with no finish since, the count is
                                ' 2.
                                Try : cboRaceNum.SelectedIndex = cboRaceNum.Items.IndexOf(GetRacesFinishedBeforeDateTime(dtpDateTime.Value, evs).ToString) : Catch ex As Exception : End Try

                            End If

                        End If
                    Case CommonFilesPerf.PerformanceObjects.EventTypeEnum.RaceFinish
                        rdbRaceStartGun.Checked = True
                        ' Attribute holds the race number of the finish as text. Attribute "2"
                        ' presets the start of race 3. A non-numeric Attribute throws here and the
                        ' preset is skipped.
                        Try : cboRaceNum.SelectedIndex = cboRaceNum.Items.IndexOf((CInt(Ev.Attribute) + 1).ToString) : Catch ex As Exception : End Try
                End Select
            End If

        Catch ex As Exception

        End Try
        If IsNothing(Ev) Then
            ' With no earlier race event, zero makes the mark option fall back to mark 1.
            NextRaceOrMarkNum = 0
        Else
            NextRaceOrMarkNum = GetNextRaceOrMarkNum(dtpDateTime.Value, evs)
        End If
        _IsLoadingOrUpdating = False
        UpdateEvent = False
        txtComments.Text = ""
        Ok = False
    End Sub

    ''' <summary>
    ''' Loads an existing event for editing. The quick-event group is disabled so that only the
    ''' fields can change.
    ''' </summary>
    Public Sub InitializeFormForUpdate(ByVal oldEv As CommonFilesPerf.PerformanceObjects.clEvent, ByVal evs As CommonFilesPerf.PerformanceObjects.clEvents)

        ' Set before any radio button is checked, so the handler cannot reset the combos or the
        ' dog-leg box while they are loaded.
        _IsLoadingOrUpdating = True
        Me.oldEv = oldEv
        dtpDateTime.Value = Me.oldEv.DateTime
        txtComments.Text = Me.oldEv.Comments
        UpdateEvent = True
        gpQuickEvents.Enabled = False
        cboRaceNum.SelectedIndex = cboRaceNum.Items.IndexOf("1")
        cboMarkNum.SelectedIndex = cboMarkNum.Items.IndexOf("1")
        txtComments.Text = oldEv.Comments
        chkDogLeg.Checked = False
        chkDogLeg.Enabled = False
        Try
            ' Start and finish events keep their number in the race combo, mark events in the mark
            ' combo. The other combo stays at "1".
            If oldEv.EventType = CommonFilesPerf.PerformanceObjects.EventTypeEnum.RaceStartGun Or oldEv.EventType = CommonFilesPerf.PerformanceObjects.EventTypeEnum.RaceFinish Then
                Try : cboRaceNum.SelectedIndex = cboRaceNum.Items.IndexOf((oldEv.RaceOrMarkNum).ToString) : Catch ex As Exception : End Try
            Else
                Try : cboMarkNum.SelectedIndex = cboMarkNum.Items.IndexOf((oldEv.RaceOrMarkNum).ToString) : Catch ex As Exception : End Try
            End If

        Catch ex As Exception

        End Try
        ' The handler is suppressed, so this code sets the label and the dog-leg state itself for
        ' each event type.
        lblRaceOrMark.Text = "Race Number"
        If oldEv.EventType = CommonFilesPerf.PerformanceObjects.EventTypeEnum.RaceStartGun Then
            rdbRaceStartGun.Checked = True
        ElseIf oldEv.EventType = CommonFilesPerf.PerformanceObjects.EventTypeEnum.RaceMark Then
            rdbRaceMark.Checked = True
            chkDogLeg.Enabled = True
            lblRaceOrMark.Text = "Mark Number"
            chkDogLeg.Checked = oldEv.IsDogLeg

        ElseIf oldEv.EventType = CommonFilesPerf.PerformanceObjects.EventTypeEnum.RaceFinish Then
            rdbRaceFinish.Checked = True
        End If
        ' Events at exactly the old event's time still count, because only later events stop the
        ' scan. If the edited mark 2 is in the list, switching to the mark option offers 3.
        NextRaceOrMarkNum = GetNextRaceOrMarkNum(oldEv.DateTime, evs)

        _IsLoadingOrUpdating = False
        Ok = False
    End Sub
    ''' <summary>
    ''' Returns the last event flagged as a race event with a time no later than d. Returns Nothing
    ''' for a missing list or on any error.
    ''' </summary>
    Private Function GetRaceEventOrMarkJustBeforeDateTime(ByVal d As Date, ByVal evs As CommonFilesPerf.PerformanceObjects.clEvents) As CommonFilesPerf.PerformanceObjects.clEvent
        Dim i As Integer
        Dim JustBefore As CommonFilesPerf.PerformanceObjects.clEvent
        JustBefore = Nothing
        If IsNothing(evs) OrElse IsNothing(evs.Ev) Then
            Return Nothing
        Else
            Try

                For i = 0 To UBound(evs.Ev)
                    If evs.Ev(i).DateTime > d Then
                        Exit For
                    ElseIf evs.Ev(i).IsRaceEvent Then
                        JustBefore = evs.Ev(i)
                    End If
                Next

                Return JustBefore
            Catch ex As Exception
                Return Nothing
            End Try
        End If
    End Function
    ''' <summary>
    ''' Gives the current race number at time d. Each start gun sets the count to that race's number
    ''' and each finish adds one. For example, start 1, finish, start 2 gives 2, and a further
    ''' finish makes it 3.
    ''' </summary>
    Private Function GetRacesFinishedBeforeDateTime(ByVal d As Date, ByVal evs As CommonFilesPerf.PerformanceObjects.clEvents) As Integer
        Dim i As Integer
        Dim RacesFinished As Integer = 0
        If IsNothing(evs) OrElse IsNothing(evs.Ev) Then
            Return RacesFinished
        Else
            Try

                For i = 0 To UBound(evs.Ev)
                    If evs.Ev(i).DateTime > d Then
                        Exit For
                    ElseIf evs.Ev(i).EventType = CommonFilesPerf.PerformanceObjects.EventTypeEnum.RaceStartGun Then
                        RacesFinished = evs.Ev(i).RaceOrMarkNum
                    ElseIf evs.Ev(i).EventType = CommonFilesPerf.PerformanceObjects.EventTypeEnum.RaceFinish Then
                        RacesFinished = RacesFinished + 1
                    End If
                Next

                Return RacesFinished
            Catch ex As Exception
                Return 0
            End Try
        End If
    End Function
    ''' <summary>
    ''' Returns one more than the last mark number since the latest non-mark event at or before d.
    ''' Start, mark 1 gives 2, and a start alone gives 1. A missing list or an error gives 0.
    ''' </summary>
    Private Function GetNextRaceOrMarkNum(ByVal d As Date, ByVal evs As CommonFilesPerf.PerformanceObjects.clEvents) As Integer
        Dim i As Integer
        Dim LastRaceOrMarkNum As Integer = 0
        If IsNothing(evs) OrElse IsNothing(evs.Ev) Then
            Return LastRaceOrMarkNum
        Else
            Try

                For i = 0 To UBound(evs.Ev)
                    If evs.Ev(i).DateTime > d Then
                        Exit For
                    ElseIf evs.Ev(i).EventType = CommonFilesPerf.PerformanceObjects.EventTypeEnum.RaceMark Then
                        LastRaceOrMarkNum = evs.Ev(i).RaceOrMarkNum
                    Else
                        LastRaceOrMarkNum = 0
                    End If
                Next

                Return LastRaceOrMarkNum + 1
            Catch ex As Exception
                Return 0
            End Try
        End If
    End Function
    ''' <summary>
    ''' Searches the whole list, not just events before a time. A mark counts as a dog-leg if any
    ''' mark event with that number is flagged as one.
    ''' </summary>
    Private Function GetMarkIsDogLeg(ByVal MarkNum As Integer, ByVal evs As CommonFilesPerf.PerformanceObjects.clEvents) As Boolean
        Dim i As Integer
        If IsNothing(evs) OrElse IsNothing(evs.Ev) Then
            Return False
        Else
            Try

                For i = 0 To UBound(evs.Ev)
                    If evs.Ev(i).EventType = CommonFilesPerf.PerformanceObjects.EventTypeEnum.RaceMark And evs.Ev(i).RaceOrMarkNum = MarkNum And evs.Ev(i).IsDogLeg Then
                        Return True
                    End If

                Next
                Return False
            Catch ex As Exception
                Return False
            End Try
        End If
    End Function
    ''' <summary>
    ''' Builds a new event from the current controls. The Checked state of the radio buttons picks
    ''' the type, with finish as the fallback. The number is stored as text in Attribute. A dog-leg
    ''' mark gets a "D" suffix, so mark 2 as a dog-leg gives "2D".
    ''' </summary>
    Public Function GetEvent() As CommonFilesPerf.PerformanceObjects.clEvent
        Dim oEvent As New CommonFilesPerf.PerformanceObjects.clEvent
        If rdbRaceStartGun.Checked Then
            oEvent.EventType = CommonFilesPerf.PerformanceObjects.EventTypeEnum.RaceStartGun
            oEvent.Attribute = cboRaceNum.Text
        ElseIf rdbRaceMark.Checked Then
            oEvent.EventType = CommonFilesPerf.PerformanceObjects.EventTypeEnum.RaceMark
            oEvent.Attribute = cboMarkNum.Text & IIf(chkDogLeg.Checked, "D", "")
        Else
            oEvent.EventType = CommonFilesPerf.PerformanceObjects.EventTypeEnum.RaceFinish
            oEvent.Attribute = cboRaceNum.Text
        End If
        oEvent.Comments = txtComments.Text
        oEvent.DateTime = dtpDateTime.Value
        Return oEvent
    End Function
    Public ReadOnly Property IsDogLeg() As Boolean
        Get
            Return chkDogLeg.Checked
        End Get
    End Property

    Private Sub frmRaceEvent_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Hiding instead of closing keeps Ok and the controls readable after btnOk or btnCancel call
    ''' Close.
    ''' </summary>
    Private Sub frmRaceEvent_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If Locked = True Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub

    Private Sub frmRaceEvent_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        ' Keys pressed with Alt or Ctrl held are ignored. Escape acts as Cancel and F12 moves to
        ' the comments box.
        If Not e.Alt And Not e.Control Then
            Select Case e.KeyCode
                Case Is = Keys.Escape
                    btnCancel_Click(Me, Nothing)
                Case Is = Keys.F12
                    txtComments.Focus()
            End Select
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Ok = False
        Me.Close()
    End Sub

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Ok = True
        Me.Close()
    End Sub

    Private Sub btnNow_Click(sender As Object, e As EventArgs) Handles btnNow.Click
        dtpDateTime.Value = Now
    End Sub

    ''' <summary>
    ''' Shows the on-screen keyboard, then puts focus in the comments box so the typing lands there.
    ''' </summary>
    Private Sub btnOnscreenKeyboard_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOnscreenKeyboard.Click
        AppCore.AppState.ShowOnScreenKeyboard()
        txtComments.Focus()
    End Sub

    Private Sub btnClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClear.Click
        txtComments.Text = ""
        txtComments.Focus()
    End Sub

    Private Sub btnTimeUncertain_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTimeUncertain.Click
        ' Puts the note in front of any existing text with a tab between them. "wind shift"
        ' becomes "Time Uncertain", a tab, then "wind shift".
        txtComments.Text = "Time Uncertain" & IIf(txtComments.Text = "", "", vbTab & txtComments.Text)
        txtComments.Focus()
    End Sub

    ''' <summary>
    ''' Each change fires for both the unchecked and the checked button. Only the newly checked one
    ''' acts: it resets dog-leg and the label, then enables them again for marks.
    ''' </summary>
    Private Sub rdbRace_CheckChanged(sender As Object, e As System.EventArgs) Handles rdbRaceFinish.CheckedChanged, rdbRaceMark.CheckedChanged, rdbRaceStartGun.CheckedChanged


        If _IsLoadingOrUpdating Then Exit Sub
        If CType(sender, RadioButton).Checked = False Then Exit Sub
        _IsLoadingOrUpdating = True
        chkDogLeg.Checked = False
        chkDogLeg.Enabled = False
        lblRaceOrMark.Text = "Race Number"

        If sender Is rdbRaceMark Then
            chkDogLeg.Enabled = True
            lblRaceOrMark.Text = "Mark Number"
            ' Offers NextRaceOrMarkNum, or 1 when it is zero or less. A number not in the list
            ' gives IndexOf -1, which clears the selection.
            Try : cboMarkNum.SelectedIndex = cboMarkNum.Items.IndexOf(IIf(NextRaceOrMarkNum <= 0, 1, NextRaceOrMarkNum).ToString) : Catch ex As Exception : End Try
        End If

        _IsLoadingOrUpdating = False

    End Sub

    ''' <summary>
    ''' Clicking the time control opens the time dialog instead of editing the field directly.
    ''' Cancel keeps the old time.
    ''' </summary>
    Private Sub dtpDateTime_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles dtpDateTime.MouseDown
        Dim ch As New CommonFilesUtil.dlgAddTime
        ch.DateTime = dtpDateTime.Value
        ch.StartPosition = FormStartPosition.CenterParent
        If ch.ShowDialog = Windows.Forms.DialogResult.Cancel Then
        Else
            dtpDateTime.Value = ch.DateTime
        End If
        ch.Dispose()

    End Sub
    ''' <summary>
    ''' Records the start gun from a countdown signal: the start time is now plus the remaining
    ''' minutes. For example, pressing the 5-minute button at 10:00 gives 10:05. The race number
    ''' keeps its preset value.
    ''' </summary>
    Private Sub btnStart_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnStart.Click, btn5min.Click, btn4min.Click, btn1min.Click
        dtpDateTime.Value = Now
        If sender Is btn5min Then
            dtpDateTime.Value = dtpDateTime.Value.AddMinutes(5)
        ElseIf sender Is btn4min Then
            dtpDateTime.Value = dtpDateTime.Value.AddMinutes(4)
        ElseIf sender Is btn1min Then
            dtpDateTime.Value = dtpDateTime.Value.AddMinutes(1)
        End If
        rdbRaceStartGun.Checked = True
        Ok = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Records a mark rounding at the current time. Checking the mark option can run the handler,
    ''' which picks NextRaceOrMarkNum. The explicit selection after it overrides that pick, and
    ''' dog-leg is always cleared.
    ''' </summary>
    Private Sub btnMark_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnMark1.Click, btnMark2.Click, btnMark3.Click
        dtpDateTime.Value = Now
        rdbRaceMark.Checked = True
        chkDogLeg.Checked = False
        If sender Is btnMark1 Then
            Try : cboMarkNum.SelectedIndex = cboMarkNum.Items.IndexOf((1).ToString) : Catch ex As Exception : End Try
        ElseIf sender Is btnMark2 Then
            Try : cboMarkNum.SelectedIndex = cboMarkNum.Items.IndexOf((2).ToString) : Catch ex As Exception : End Try
        Else
            Try : cboMarkNum.SelectedIndex = cboMarkNum.Items.IndexOf((3).ToString) : Catch ex As Exception : End Try
        End If
        Ok = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Records a finish at the current time with the preset race number.
    ''' </summary>
    Private Sub btnEndRace_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEndRace.Click
        dtpDateTime.Value = Now
        rdbRaceFinish.Checked = True
        Ok = True
        Me.Close()
    End Sub
    ''' <summary>
    ''' Toggles a "Practice Start" tag at the front of the comments, added only once. On uncheck the
    ''' longer "Practice Start - Override" text is removed first, because removing the plain tag
    ''' first would leave " - Override" behind. Only the tag text is removed, not the tab placed
    ''' after it.
    ''' </summary>
    Private Sub chkPracticeStart_CheckedChanged(sender As Object, e As EventArgs) Handles chkPracticeStart.CheckedChanged
        If chkPracticeStart.Checked Then
            If Not txtComments.Text.Contains("Practice Start") Then txtComments.Text = "Practice Start" & IIf(txtComments.Text = "", "", vbTab & txtComments.Text)
        Else
            If txtComments.Text.Contains("Practice Start - Override") Then
                txtComments.Text = txtComments.Text.Replace("Practice Start - Override", "")
            ElseIf txtComments.Text.Contains("Practice Start") Then
                txtComments.Text = txtComments.Text.Replace("Practice Start", "")

            End If
        End If
    End Sub

End Class
