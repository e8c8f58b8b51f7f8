' Records a timed sailing test phase live, or edits a saved one, and hands the result to the
' owning code through events instead of storing it. ResetForm prepares a new recording.
' btnStartPhase_Click stamps the start, sends aggregator start messages on each enabled UDP link
' and starts Timer1; each tick updates the duration and may auto-stop. btnStopPhase_Click sends
' the matching stops and leaves the phase waiting for Save or Discard. InitializeFormForUpdate
' loads a clPhase for editing, and bModify then makes Save raise ModifyPhase instead of NewPhase.
' bRecordingPhase, bPhaseNeedsSaving and mblnResettingForm are the shared state that gates Save,
' Discard, closing and the check-box handler.
Imports CommonFilesUtil
Imports CommonFilesPerf.PerformanceObjects
Imports AppCore

Public Class frmPhase

#Region "Declarations"

#Region "Events"
    Public Event NewPhase(sender As Form, ph As clPhase)

    Public Event ModifyPhase(sender As Form, OldPh As clPhase, ph As clPhase)

    Public Event RequestSailsUpEvent(sender As Object, e As EventArgs)

    Public Event PhasesSubjectsChanged(newTestSubjects() As String)

    Public Event BringMainToFront()

#End Region

#Region "Form Level Variables"

    ''' <summary>
    ''' When True, closing is cancelled and the form is reset and hidden instead, so the same
    ''' instance can be shown again later.
    ''' </summary>
    Public Locked As Boolean

    ''' <summary>
    ''' Set when recording starts; Timer1_Tick measures elapsed seconds from this stamp.
    ''' </summary>
    Private mdtStartPhaseTime As Date
    ''' <summary>
    ''' Phase duration in seconds. Timer1_Tick counts it up while recording, InitializeFormForUpdate
    ''' loads it from the edited phase, and AdjustDuration shifts it when the start is moved.
    ''' </summary>
    Private mintSecondsElapsed As Integer


    ''' <summary>
    ''' True between Start and Stop. Save and Discard call btnStopPhase_Click first while it is set,
    ''' and closing asks before dropping the running recording.
    ''' </summary>
    Public bRecordingPhase As Boolean

    ''' <summary>
    ''' Set when a recording stops and cleared by Save, Discard and closing; while set, a plain
    ''' close asks before losing the data.
    ''' </summary>
    Public bPhaseNeedsSaving As Boolean = False

    Private colPhaseTestSubjects As Collection = New Collection

    ''' <summary>
    ''' True while an existing phase is edited. Closing then skips all prompts, Discard only hides
    ''' itself, and Save raises ModifyPhase and closes the form.
    ''' </summary>
    Public bModify As Boolean = False

    ''' <summary>
    ''' Phase being edited; it is passed as the old value in ModifyPhase.
    ''' </summary>
    Private oldPh As clPhase


    ''' <summary>
    ''' Raised by both setup methods so that setting chkAntiPhase from code does not run the
    ''' user-facing CheckedChanged handler.
    ''' </summary>
    Private mblnResettingForm As Boolean = False

    Private mblnInitialized As Boolean

    ''' <summary>
    ''' Tag sent with the aggregator start on frmUDP_SV. A non-empty value means a stop is still
    ''' owed on that link, and it is cleared once the stop is sent.
    ''' </summary>
    Private mstrSailVisionAggregatorMessage As String = ""

    ''' <summary>
    ''' Non-empty while an aggregator run is open on frmUDP_ADRN; it is cleared after the stop is
    ''' sent.
    ''' </summary>
    Private mstrAdrenaAggregatorMessage As String = ""

    ''' <summary>
    ''' Tag sent with the aggregator start and stop on frmUDP_EXP; it is cleared after the stop.
    ''' </summary>
    Private mstrExpeditionAggregatorMessage As String = ""

    Private mstrSailsUp As String = ""

    ''' <summary>
    ''' Start-picker value already accounted for in mintSecondsElapsed; AdjustDuration works from
    ''' the difference between it and the current picker value.
    ''' </summary>
    Private mdtLastValueForStartDateTimePicker As Date

#Region "Sensor Enabling Flags"

    ''' <summary>
    ''' Copied from the setup arguments. A link is used only when its flag is set and AppState also
    ''' reports that link as ready and on.
    ''' </summary>
    Private mblnBSGSailVision_Enabled As Boolean = False
    Private mblnAdrena_Enabled As Boolean = False
    Private mblnExpedition_Enabled As Boolean = False

#End Region

#End Region

#End Region

#Region "Methods"

    ''' <summary>
    ''' Puts the form in the ready-to-record state. It sets buttons, clears text, rebuilds the
    ''' subject list, applies the anti-phase styling and selects the auto-terminate minutes; it does
    ''' not send anything on the UDP links.
    ''' </summary>
    Public Sub ResetForm(bBSGSailVision_Enabled_ As Boolean, bAdrena_Enabled_ As Boolean,
                         bExpedition_Enabled_ As Boolean, bAntiPhase As Boolean, dblAutoTerminateMinutes As Double)

        mblnResettingForm = True

        bModify = False

        ' Stops any running tick so that an earlier recording cannot keep updating or auto-stop
        ' the reset form.
        Timer1.Stop()

        mblnBSGSailVision_Enabled = bBSGSailVision_Enabled_
        mblnAdrena_Enabled = bAdrena_Enabled_
        mblnExpedition_Enabled = bExpedition_Enabled_

        btnStartPhase.Enabled = True
        btnStopPhase.Enabled = False
        btnStartPhase.Visible = True
        btnStopPhase.Visible = True
        btnSave.Text = "Save Changes"
        ' Lays out Save and Discard in a row after Stop, 6 pixels apart. InitializeFormForUpdate
        ' moves Save onto Start's position, so this puts it back.
        btnSave.Left = btnStopPhase.Left + btnStopPhase.Width + 6
        btnSave.Enabled = False
        btnSave.BackColor = Me.BackColor
        btnDiscard.Text = "Discard"
        btnDiscard.Left = btnSave.Left + btnSave.Width + 6
        btnDiscard.Enabled = False
        btnDiscard.BackColor = Me.BackColor
        bPhaseNeedsSaving = False

        txtComments.Text = ""
        ' A date-only string plus spaces parses to midnight today, so the duration picker's time
        ' of day reads 0:00:00.
        dtpDuration.Value = CDate(Now.ToString("d") & "       ")
        dtpStartDateTime.Value = Now
        cboTestSubject.Items.Clear()

        Dim TestSubjects_ As List(Of String)
        ' The blank first entry lets the subject stay empty. bIndex is only reused as the loop
        ' counter below.
        Dim bIndex As Integer = cboTestSubject.Items.Add("")
        ' Seeds three default subjects when none exist. Otherwise the list is sorted and written
        ' back, so AppState and the combo share one order.
        If IsNothing(AppState.TestPhaseSubjects) Then
            AppState.TestPhaseSubjects = {"Trim", "Tune", "Stability Test"}

        Else
            TestSubjects_ = New List(Of String)
            TestSubjects_.AddRange(AppState.TestPhaseSubjects)
            TestSubjects_.Sort()
            AppState.TestPhaseSubjects = TestSubjects_.ToArray
        End If
        For bIndex = 0 To UBound(AppState.TestPhaseSubjects)
            cboTestSubject.Items.Add(AppState.TestPhaseSubjects(bIndex))
        Next

        cboTestSubject.Text = ""
        Me.chkAntiPhase.Checked = bAntiPhase

        Me.chkAntiPhase.Checked = bAntiPhase
        ' The handler is blocked while mblnResettingForm is set, so this direct call applies the
        ' colour, rating and subject defaults.
        chkAntiPhase_CheckedChanged(bAntiPhase)
        Me.Text = IIf(bAntiPhase, "AntiPhase", "Animate Phase")

        lblSails.Text = ""

        chkAutoTerminate.Visible = True
        cboAutoTerminate.Visible = True
        lblAutoTerminate.Visible = True
        Try
            ' CStr of 15.0 gives "15", which matches a list entry. A value with no entry makes
            ' IndexOf return -1, and the selection is cleared; the Catch uses the 15 entry only if
            ' setting the index throws.
            cboAutoTerminate.SelectedIndex = cboAutoTerminate.Items.IndexOf(CStr(dblAutoTerminateMinutes))

        Catch ex As Exception
            cboAutoTerminate.SelectedIndex = cboAutoTerminate.Items.IndexOf("15")
        End Try

        cboAutoTerminate.Enabled = chkAutoTerminate.Checked

        ' Shows the same-sized labels over the hidden pickers; while recording these labels
        ' display the live start and duration.
        FormatForDurationDateTimePickers()

        epErrorProvider.Clear()


        mblnResettingForm = False

    End Sub

    ''' <summary>
    ''' Swaps the pickers for read-only labels of the same bounds, hides btnNow and clears the
    ''' status. ResetForm and Discard call it to return to the not-yet-started look.
    ''' </summary>
    Private Sub FormatForDurationDateTimePickers()

        lblDuration.Visible = True
        lblDuration.Location = dtpDuration.Location
        lblDuration.Size = dtpDuration.Size
        lblDuration.Text = ""
        dtpDuration.Visible = False
        lblStart.Visible = True
        lblStart.Location = dtpStartDateTime.Location
        lblStart.Size = dtpStartDateTime.Size
        lblStart.Text = ""
        dtpStartDateTime.Visible = False
        btnNow.Visible = False


        lblStatus.ForeColor = SystemColors.ControlText
        lblStatus.Text = ""

    End Sub

    ''' <summary>
    ''' Reads and writes the start picker directly. Setting it does not run AdjustDuration, which
    ''' reacts only to key and mouse events on the picker.
    ''' </summary>
    Public Property StartDateTime() As Date
        Get
            Return dtpStartDateTime.Value
        End Get
        Set(value As Date)
            dtpStartDateTime.Value = value
        End Set
    End Property

    ''' <summary>
    ''' If the combo text is not numeric, it selects the 15 entry and then converts the text to
    ''' minutes.
    ''' </summary>
    Public ReadOnly Property AutoTerminateAfterMinutes() As Double
        Get
            Try
                If Not modUtilities.IsNumeric(cboAutoTerminate.Text) Then
                    cboAutoTerminate.SelectedIndex = cboAutoTerminate.Items.IndexOf("15")
                End If
            Catch
            End Try
            Return CDbl(cboAutoTerminate.Text)
        End Get
    End Property

    ''' <summary>
    ''' Loads an existing phase for editing. The pickers are shown and editable, recording and
    ''' auto-terminate controls are hidden, and Save becomes "Save as New Phase", which raises
    ''' ModifyPhase with oldPh.
    ''' </summary>
    Public Sub InitializeFormForUpdate(bBSGSailVision_Enabled_ As Boolean, bAdrena_Enabled_ As Boolean,
                                       bExpedition_Enabled_ As Boolean, oldPh_in As clPhase)

        mblnResettingForm = True

        oldPh = oldPh_in

        bModify = True

        mblnBSGSailVision_Enabled = bBSGSailVision_Enabled_
        mblnAdrena_Enabled = bAdrena_Enabled_
        mblnExpedition_Enabled = bExpedition_Enabled_

        dtpStartDateTime.Value = oldPh.StartTime

        ' The stored seconds become today's date with that time of day, so the picker's time
        ' portion shows the phase length.
        dtpDuration.Value = CDate(Now.ToString("d") &
                                       "       " & SecondsToHourMinuteSecondsString(oldPh.Duration))
        ' The edited phase's start and duration are the base that AdjustDuration shifts.
        mintSecondsElapsed = oldPh.Duration
        mdtLastValueForStartDateTimePicker = oldPh.StartTime

        txtComments.Text = oldPh.Comments

        lblSails.Text = oldPh.SailsUp.Label(False, True, True)

        cboTestSubject.Text = oldPh.TestSubject
        numTestRating.Value = oldPh.TestRating


        ' Anti-phase styling is applied explicitly because mblnResettingForm blocks the
        ' CheckedChanged handler here.
        If oldPh.HasPhaseType(PhaseTypeEnum.AntiPhase) Then
            chkAntiPhase.Checked = True
            chkAntiPhase_CheckedChanged(True)
            Me.Text = "AntiPhase"
        Else
            Me.Text = "Animate Phase"
        End If

        lblDuration.Visible = False
        lblStart.Visible = False
        dtpDuration.Visible = True
        dtpStartDateTime.Visible = True
        btnNow.Visible = True

        chkAutoTerminate.Visible = False
        cboAutoTerminate.Visible = False
        lblAutoTerminate.Visible = False

        btnStartPhase.Visible = False
        btnStopPhase.Visible = False
        btnSave.Enabled = True
        ' Save takes Start's position because Start and Stop are hidden in edit mode.
        btnSave.Text = "Save as New Phase"
        btnSave.Left = btnStartPhase.Left
        btnDiscard.Visible = False

        lblStatus.ForeColor = SystemColors.ControlText
        lblStatus.Text = "Status"

        epErrorProvider.Clear()

        mblnResettingForm = False


    End Sub


    ''' <summary>
    ''' Builds a fresh clPhase from the controls. The start comes from the start picker, and the end
    ''' is that start plus the duration picker's seconds; for example, 930 seconds from 10:00:00
    ''' gives an end of 10:15:30. Both ByRef strings are cleared here and read by btnSave_Click.
    ''' </summary>
    Private Function SnapShotPhase(ByRef strErrorMessage As String, ByRef strFatalError As String) As clPhase

        Dim lngDuration As Integer = HourMinuteSecondsStringToSeconds(dtpDuration.Text)

        Dim ph As clPhase = New clPhase(dtpStartDateTime.Value, dtpStartDateTime.Value.AddSeconds(lngDuration), Nothing)

        strErrorMessage = ""
        strFatalError = ""

        ph.BoatName = AppState.Data.BoatDay.BoatName

        ph.Comments = txtComments.Text

        ' Clears the phase type before flags are added, then marks SeparatePhaseWithinMulti when
        ' the current day has the Multi type.
        ph.ResetPhaseType()
        If AppState.Data.BoatDay.HasDayType(DayTypeEnum.Multi) Then
            ph.HasPhaseType(PhaseTypeEnum.SeparatePhaseWithinMulti) = True
        End If

        ph.PhaseMadeOnboard = True

        If chkAntiPhase.Checked Then
            ph.IsAntiphase = True
        End If


        ' Merges AppState.Data.Events into the phase after its start and end have been set above.
        ph.MergeEventsIntoPhases(AppState.Data.Events)

        ph.TestSubject = cboTestSubject.Text
        ph.TestRating = CInt(numTestRating.Value)
        ph.PhaseMadeOnboard = True


        Return ph

    End Function

    ''' <summary>
    ''' Applies or removes anti-phase styling. Anti-phase gives a tan background and "AntiPhase" as
    ''' the subject; otherwise the default colour and a blank subject are used, and the rating is
    ''' zeroed in both cases. Save takes the form colour, which replaces any salmon unsaved
    ''' highlight.
    ''' </summary>
    Private Sub chkAntiPhase_CheckedChanged(bAntiPhase As Boolean)

        If bAntiPhase Then
            BackColor = Color.Tan
            numTestRating.Value = 0
            cboTestSubject.Text = "AntiPhase"
            txtComments.Enabled = True

        Else
            BackColor = SystemColors.Control
            numTestRating.Value = 0
            cboTestSubject.Text = ""
        End If

        btnSave.BackColor = Me.BackColor

    End Sub

    ''' <summary>
    ''' Only updates the label text from value.Label; Nothing clears it, and the form keeps no
    ''' reference.
    ''' </summary>
    Public WriteOnly Property SailsUp As clSailsUp
        Set(value As clSailsUp)
            If IsNothing(value) Then
                lblSails.Text = ""
            Else
                lblSails.Text = value.Label(False, True, True)
            End If
        End Set
    End Property

    ''' <summary>
    ''' When false, the box is hidden and unticked, so no later Start raises the VSpars trigger.
    ''' </summary>
    Public WriteOnly Property HasVSpars As Boolean
        Set(value As Boolean)
            chkVSpars.Visible = value
            If Not value Then
                chkVSpars.Checked = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' Disabling also clears IsVSparsPhase, which drops Trigger1 and the comments on frmUDP_VSP
    ''' when that link is ready.
    ''' </summary>
    Public WriteOnly Property VSparsEnabled As Boolean
        Set(value As Boolean)
            chkVSpars.Enabled = value
            If Not value Then
                IsVSparsPhase = False
            End If

        End Set
    End Property

    ''' <summary>
    ''' Reads False whenever AppState reports VSpars not ready, whatever the box shows. Setting it
    ''' while not ready hides and unticks the box and sends nothing.
    ''' </summary>
    Public Property IsVSparsPhase As Boolean
        Get
            If Not AppState.IsVSparsReady Then
                Return False
            End If

            Return chkVSpars.Checked
        End Get
        Set(value As Boolean)
            If Not AppState.IsVSparsReady Then
                chkVSpars.Visible = False
                chkVSpars.Checked = False
                Return
            End If

            chkVSpars.Checked = value

            ' Clearing the flag also clears the trigger and comments on frmUDP_VSP.
            If Not value Then
                AppState.frmUDP_VSP.Trigger1 = False
                AppState.frmUDP_VSP.Comments = ""
            End If

        End Set
    End Property

    ''' <summary>
    ''' Joins the subject and comments as "subject - comments" and removes commas, line breaks, tabs
    ''' and double quotes, then cuts the result to 100 characters. Example: subject Trim with
    ''' comments "ease, then" plus a line break and "sheet" gives "Trim - ease; then sheet".
    ''' </summary>
    Private Function CreateVSparsComments() As String

        Dim strComments As String = cboTestSubject.Text

        If strComments <> "" AndAlso txtComments.Text <> "" Then strComments &= " - "
        strComments &= txtComments.Text

        If strComments <> "" Then
            strComments = strComments.Replace(",", ";")
            ' vbCrLf is replaced before vbCr and vbLf, so a CR-LF pair becomes one space, not two.
            strComments = strComments.Replace(vbCrLf, " ")
            strComments = strComments.Replace(vbCr, " ")
            strComments = strComments.Replace(vbLf, " ")
            strComments = strComments.Replace(vbTab, " ")
            strComments = strComments.Replace("""", "'")
            If strComments.Length > 100 Then strComments = Mid(strComments, 1, 100)
        End If

        Return strComments

    End Function

#End Region

#Region "Form Control Events and Functions"

    Private Sub frmPhase_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub

    ''' <summary>
    ''' Edit mode closes without prompts. In record mode, a running recording or an unsaved stopped
    ''' one needs a Yes first; for a running one, a stop is then sent on each link that still holds
    ''' a tag and the VSpars trigger is dropped. After that the save state is cleared, and Locked
    ''' turns the close into a reset and hide.
    ''' </summary>
    Private Sub frmPhase_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        If Not bModify Then
            AppState.ErrorHandler.Message("Entering frmPhase_Closing", clErrorHandling.MessageTypeEnum.LogFile)

            If bRecordingPhase Then
                If MsgBox("Boat Monitor is recording a phase- either discard the data or save it." &
                          vbNewLine & vbNewLine &
                          "Do you want to discard the data and close the form?",
                          MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.Critical) =
                    MsgBoxResult.No _
                    Then

                    e.Cancel = True
                    Return
                Else

                    If mblnBSGSailVision_Enabled AndAlso AppState.IsSailVisionReady Then
                        If AppState.frmUDP_SV.SailVisionOn Then
                            If mstrSailVisionAggregatorMessage <> "" Then
                                AppState.frmUDP_SV.SendUDP("aggregator,stop(tag=" & mstrSailVisionAggregatorMessage)
                                mstrSailVisionAggregatorMessage = ""
                            End If
                        End If
                    End If

                    If mblnAdrena_Enabled AndAlso AppState.IsAdrenaOn Then
                        If AppState.frmUDP_ADRN.AdrenaOn Then
                            If mstrAdrenaAggregatorMessage <> "" Then
                                ' The stop sent on frmUDP_ADRN carries no tag, unlike the other
                                ' two links.
                                AppState.frmUDP_ADRN.SendUDP("aggregator,stop")
                                mstrAdrenaAggregatorMessage = ""
                            End If
                        End If
                    End If

                    If mblnExpedition_Enabled AndAlso AppState.IsExpeditionOn Then
                        If AppState.frmUDP_EXP.ExpeditionOn Then
                            If mstrExpeditionAggregatorMessage <> "" Then
                                AppState.frmUDP_EXP.SendUDP("aggregator,stop(tag=" & mstrExpeditionAggregatorMessage)
                                mstrExpeditionAggregatorMessage = ""
                            End If
                        End If
                    End If

                    If AppState.IsVSparsReady AndAlso AppState.IsVSparsOn Then
                        If chkVSpars.Checked Then
                            AppState.frmUDP_VSP.Trigger1 = False
                            AppState.frmUDP_VSP.Comments = ""
                        End If
                    End If

                End If

            ElseIf bPhaseNeedsSaving Then
                If MsgBox("Boat Monitor has unsaved data" &
                          vbNewLine & vbNewLine &
                          "Do you want to discard the data and close the form?",
                          MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.Critical) =
                    MsgBoxResult.No _
                    Then

                    e.Cancel = True
                    Return

                End If

            End If
        End If


        bRecordingPhase = False
        bPhaseNeedsSaving = False
        btnSave.BackColor = Me.BackColor
        btnSave.Enabled = False


        ' Cancelling keeps the instance alive. The reset reuses the stored sensor flags and the
        ' current auto-terminate minutes, and turns anti-phase off.
        If Locked Then

            e.Cancel = True


            If bRecordingPhase Then
                If MsgBox("Boat Monitor is recording a phase- either discard the data or save it." & vbNewLine & vbNewLine &
                     "Do you want to discard the data and shut down the computer?",
                     MsgBoxStyle.Question Or MsgBoxStyle.OkCancel Or MsgBoxStyle.Critical, "Boat Monitor") = MsgBoxResult.Cancel Then

                    Return

                End If
            End If
            bRecordingPhase = False


            ' Non-numeric minutes fall back to the 15 entry so that CDbl below gets a number.
            If Not modUtilities.IsNumeric(cboAutoTerminate.Text) Then
                cboAutoTerminate.SelectedIndex = cboAutoTerminate.Items.IndexOf("15")
            End If
            ResetForm(mblnBSGSailVision_Enabled, mblnAdrena_Enabled, mblnExpedition_Enabled,
                      False, CDbl(cboAutoTerminate.Text))

            Me.Hide()
            RaiseEvent BringMainToFront()

        End If

    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' Starts a recording. It locks Start and enables Stop, swaps the pickers for labels, stamps
    ''' the start time, opens an aggregator run on each enabled and active link, raises the VSpars
    ''' trigger when ticked, and starts Timer1.
    ''' </summary>
    Private Sub btnStartPhase_Click(sender As Object, e As EventArgs) Handles btnStartPhase.Click
        AppState.ErrorHandler.Message("Entering btnStartPhase_Click", clErrorHandling.MessageTypeEnum.LogFile)

        bRecordingPhase = True
        btnStartPhase.Enabled = False
        btnStopPhase.Enabled = True
        dtpDuration.Visible = False
        dtpStartDateTime.Visible = False
        btnNow.Enabled = False
        lblDuration.Visible = True
        lblStart.Visible = True

        mdtStartPhaseTime = Now()
        dtpStartDateTime.Value = mdtStartPhaseTime
        ' Keeps AdjustDuration's base in step with the new start, so later picker edits are
        ' measured from it.
        mdtLastValueForStartDateTimePicker = mdtStartPhaseTime
        lblStart.Text = mdtStartPhaseTime.ToString("G")

        lblDuration.Text = "00:00:00"


        If mblnBSGSailVision_Enabled AndAlso AppState.IsSailVisionReady Then


            If AppState.frmUDP_SV.SailVisionOn Then
                ' The tag has the form BoatName_yyyy_MM_dd_HH_mm; the same tag is repeated in the
                ' stop message.
                mstrSailVisionAggregatorMessage = AppState.Data.BoatDay.BoatName & "_" & mdtStartPhaseTime.ToString("yyyy_MM_dd_HH_mm")
                ' The current test subject is sent as the group.
                AppState.frmUDP_SV.SendUDP("aggregator,start(tag=" & mstrSailVisionAggregatorMessage & ", group=" &
                                 cboTestSubject.Text)
            End If
        End If

        If mblnAdrena_Enabled AndAlso AppState.IsAdrenaOn Then

            If AppState.frmUDP_ADRN.AdrenaOn Then
                ' Uses the test subject, or the boat name when the subject is blank, followed by
                ' the timestamp. Spaces and colons become underscores and hyphens are removed; for
                ' example, subject "Stability Test" gives "Stability_Test_" followed by the
                ' timestamp.
                mstrAdrenaAggregatorMessage =
                    IIf(cboTestSubject.Text <> "", cboTestSubject.Text, AppState.Data.BoatDay.BoatName) &
                    "_" &
                    mdtStartPhaseTime.ToString("yyyy_MM_dd_HH_mm")
                mstrAdrenaAggregatorMessage = mstrAdrenaAggregatorMessage.Replace(" ", "_")
                mstrAdrenaAggregatorMessage = mstrAdrenaAggregatorMessage.Replace("-", "")

                mstrAdrenaAggregatorMessage = mstrAdrenaAggregatorMessage.Replace(":", "_")

                AppState.frmUDP_ADRN.SendUDP("aggregator,start(tag=" & mstrAdrenaAggregatorMessage)

            End If

        End If


        If mblnExpedition_Enabled AndAlso AppState.IsExpeditionOn Then

            If AppState.frmUDP_EXP.ExpeditionOn Then
                ' This link's tag is the timestamp alone, with no boat or subject.
                mstrExpeditionAggregatorMessage = mdtStartPhaseTime.ToString("yyyy_MM_dd_HH_mm")
                AppState.frmUDP_EXP.SendUDP("aggregator,start(tag=" & mstrExpeditionAggregatorMessage)
            End If
        End If

        ' The trigger is raised only when the box is ticked at Start. Later changes go through
        ' chkVSpar_CheckedChanged and the key and click handlers.
        If AppState.IsVSparsReady AndAlso AppState.IsVSparsOn Then
            If chkVSpars.Checked Then
                AppState.frmUDP_VSP.Trigger1 = True
                AppState.frmUDP_VSP.Comments = CreateVSparsComments()
            End If

        End If

        lblStatus.ForeColor = SystemColors.ControlText
        lblStatus.Text = "Recording Phase Now"

        Timer1.Start()

    End Sub



    ''' <summary>
    ''' Ends the recording. It shows the pickers again for manual correction and leaves Save
    ''' highlighted in salmon, with Discard enabled, until Save, Discard or closing clears
    ''' bPhaseNeedsSaving.
    ''' </summary>
    Private Sub btnStopPhase_Click(sender As Object, e As EventArgs) Handles btnStopPhase.Click

        AppState.ErrorHandler.Message("Entering btnStopPhase_Click", clErrorHandling.MessageTypeEnum.LogFile)

        ' The timer stops first because each tick past the auto-terminate limit calls this method;
        ' left running, it would call it again on every tick.
        Timer1.Stop()

        If mblnBSGSailVision_Enabled AndAlso AppState.IsSailVisionReady Then

            ' Clearing the tag after sending makes any repeat stop, from Save, Discard or closing,
            ' skip this link.
            If AppState.frmUDP_SV.SailVisionOn AndAlso mstrSailVisionAggregatorMessage <> "" Then
                AppState.frmUDP_SV.SendUDP("aggregator,stop(tag=" & mstrSailVisionAggregatorMessage)
                mstrSailVisionAggregatorMessage = ""
            End If
        End If

        If mblnAdrena_Enabled AndAlso AppState.IsAdrenaOn Then

            If AppState.frmUDP_ADRN.AdrenaOn Then
                If mstrAdrenaAggregatorMessage <> "" Then
                    AppState.frmUDP_ADRN.SendUDP("aggregator,stop")
                    mstrAdrenaAggregatorMessage = ""
                End If
            End If
        End If

        If mblnExpedition_Enabled AndAlso AppState.IsExpeditionOn Then

            If AppState.frmUDP_EXP.ExpeditionOn Then
                If mstrExpeditionAggregatorMessage <> "" Then
                    AppState.frmUDP_EXP.SendUDP("aggregator,stop(tag=" & mstrExpeditionAggregatorMessage)
                    mstrExpeditionAggregatorMessage = ""
                End If
            End If
        End If


        If AppState.IsVSparsReady AndAlso AppState.IsVSparsOn Then
            If chkVSpars.Checked Then
                AppState.frmUDP_VSP.Trigger1 = False
                AppState.frmUDP_VSP.Comments = ""
            End If

        End If

        dtpDuration.Visible = True
        dtpStartDateTime.Visible = True
        btnNow.Enabled = True

        lblDuration.Visible = False
        lblStart.Visible = False

        lblStatus.Text = "Not Recording Phase"


        ' Start stays disabled until Save or Discard, so a finished but unsaved recording cannot
        ' be replaced by a new one.
        btnStartPhase.Enabled = False
        btnStopPhase.Enabled = False
        bRecordingPhase = False
        btnSave.Enabled = True
        btnSave.BackColor = System.Drawing.Color.Salmon
        btnDiscard.Enabled = True

        bPhaseNeedsSaving = True

    End Sub

    ''' <summary>
    ''' In record mode, a running recording is stopped first so the tags are closed and the duration
    ''' is final. The snapshot is raised as NewPhase, or as ModifyPhase with oldPh when editing.
    ''' Edit mode then closes the form; record mode disables Save and Discard and re-enables Start
    ''' for the next phase.
    ''' </summary>
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click

        Dim newPh As clPhase = Nothing

        AppState.ErrorHandler.Message("Entering btnSave_Click", clErrorHandling.MessageTypeEnum.LogFile)

        If Not bModify Then
            If bRecordingPhase Then
                btnStopPhase_Click(btnStopPhase, Nothing)
            End If
        End If
        epErrorProvider.Clear()

        Dim strErrorMessage As String = ""
        Dim strFatalError As String = ""
        newPh = SnapShotPhase(strErrorMessage, strFatalError)

        ' A Nothing snapshot only logs the fatal text. Otherwise, non-empty warnings let the user
        ' cancel before any event is raised.
        If Not IsNothing(newPh) Then

            If strErrorMessage <> "" Then
                AppState.ErrorHandler.Message("Error(s) updating Phase - Error Text=" & strErrorMessage, clErrorHandling.MessageTypeEnum.LogFile)

                If MsgBox("Error(s) updating Phase - Error Text=" & strErrorMessage & ". Do you want to complete the update?",
                          MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.Critical) =
                    MsgBoxResult.No _
                    Then
                    Return

                End If
            End If


            bRecordingPhase = False

            btnSave.BackColor = Me.BackColor
            bPhaseNeedsSaving = False

            If Not bModify Then

                RaiseEvent NewPhase(Me, newPh)

            Else

                RaiseEvent ModifyPhase(Me, oldPh, newPh)

            End If


            RaiseEvent BringMainToFront()

            btnStartPhase.Enabled = True
            btnStopPhase.Enabled = False

            If bModify Then
                Me.Close()

            Else
                btnSave.Enabled = False
                btnDiscard.Enabled = False


            End If

        Else
            If strFatalError <> "" Then
                AppState.ErrorHandler.Message("Fatal Error(s) saving new Ping. Fatal Error Text=" & strFatalError,
                                              clErrorHandling.MessageTypeEnum.LogFile Or clErrorHandling.MessageTypeEnum.Display)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Edit mode only hides the button. Otherwise it asks for confirmation, stops a running
    ''' recording so the sensor tags are closed, and returns to the ready-to-start look without
    ''' raising any event.
    ''' </summary>
    Private Sub btnDiscard_Click(sender As Object, e As EventArgs) Handles btnDiscard.Click
        If bModify Then
            btnDiscard.Visible = False
            Return
        End If

        AppState.ErrorHandler.Message("Entering btnDiscard_Click", clErrorHandling.MessageTypeEnum.LogFile)

        If MsgBox(
            "There is a Phase In Progress that will be discarded" & vbNewLine & vbNewLine &
            "Are you sure?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Information) = MsgBoxResult.Cancel Then
            Return
        End If

        If bRecordingPhase Then
            btnStopPhase_Click(btnStopPhase, Nothing)
        End If
        bRecordingPhase = False

        btnSave.BackColor = Me.BackColor
        bPhaseNeedsSaving = False

        btnStartPhase.Enabled = True
        btnStopPhase.Enabled = False
        btnSave.Enabled = False

        btnDiscard.Enabled = False

        FormatForDurationDateTimePickers()

    End Sub

    Private Sub btnSailsUp_Click(sender As Object, e As EventArgs) Handles btnSailsUp.Click
        RaiseEvent RequestSailsUpEvent(btnSailsUp, Nothing)
    End Sub

    ''' <summary>
    ''' Elapsed time is recomputed from the start stamp on every tick, not counted per tick, so a
    ''' late tick does not skew the duration.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick


        mintSecondsElapsed = CInt(DateDiff(DateInterval.Second, mdtStartPhaseTime, Now))
        Dim bSecs As Integer = Now().Second
        ' The status text appears on even seconds and is blank on odd ones, so it blinks while
        ' recording.
        If bSecs Mod 2 = 0 Then
            If chkAntiPhase.Checked Then
                lblStatus.Text = "Recording AntiPhase Now"

            ElseIf chkVSpars.Enabled And chkVSpars.Visible Then
                If chkVSpars.Checked Then
                    lblStatus.Text = "Recording Phase Now- VSpars Enabled"
                Else
                    lblStatus.Text = "Recording Phase Now- VSpars Disabled"
                End If
            Else
                lblStatus.Text = "Recording Phase Now"
            End If

        Else
            lblStatus.Text = ""

        End If

        ' Resends the trigger and the current comments on each tick while recording, so frmUDP_VSP
        ' always has the latest subject text.
        If AppState.IsVSparsReady AndAlso AppState.IsVSparsOn AndAlso chkVSpars.Checked Then

            If bRecordingPhase Then
                AppState.frmUDP_VSP.Trigger1 = chkVSpars.Checked
                AppState.frmUDP_VSP.Comments = CreateVSparsComments()

            End If
        End If


        dtpDuration.Value = CDate(Now.ToString("d") & "       " & SecondsToHourMinuteSeconds(mintSecondsElapsed))
        lblDuration.Text = SecondsToHourMinuteSeconds(mintSecondsElapsed)

        ' Auto-stops once the elapsed seconds reach minutes × 60; for example, 15 gives 900
        ' seconds. Non-numeric text makes CDbl throw, the Catch swallows it, and recording
        ' continues.
        If chkAutoTerminate.Checked Then
            Try
                If mintSecondsElapsed >= CDbl(cboAutoTerminate.Text) * 60 Then btnStopPhase_Click(btnStopPhase, Nothing)
            Catch
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Only user changes reach the styling overload; changes made from code during setup are
    ''' skipped.
    ''' </summary>
    Private Sub chkAntiPhase_CheckedChanged(sender As Object, e As EventArgs) Handles chkAntiPhase.CheckedChanged

        If mblnResettingForm Then Return

        chkAntiPhase_CheckedChanged(chkAntiPhase.Checked)

    End Sub

    ''' <summary>
    ''' Only the start picker changes here, and mintSecondsElapsed stays as it was.
    ''' </summary>
    Private Sub btnNow_Click(sender As Object, e As EventArgs) Handles btnNow.Click

        dtpStartDateTime.Value = Now

    End Sub

    Private Sub dtpStartDateTime_KeyUp(sender As Object, e As KeyEventArgs) Handles dtpStartDateTime.KeyUp
        AdjustDuration()
    End Sub

    Private Sub dtpStartDateTime_MouseUp(sender As Object, e As MouseEventArgs) Handles dtpStartDateTime.MouseUp
        AdjustDuration()
    End Sub

    ''' <summary>
    ''' Keeps the end time fixed when the user moves the start. Moving it earlier lengthens the
    ''' duration and moving it later shortens it; for example, 600 s with the start moved from
    ''' 10:05:00 to 10:03:00 gives 600 + 120 = 720 s. A result of zero or less shows 0:00:00 and
    ''' leaves the seconds and base unchanged. Without focus, the picker value simply becomes the
    ''' new base.
    ''' </summary>
    Private Sub AdjustDuration()

        If dtpStartDateTime.Focused Then
            Try

                Dim lngSecondsElapsed As Integer =
                        CInt(mintSecondsElapsed + DateDiff(DateInterval.Second, dtpStartDateTime.Value,
                                                      mdtLastValueForStartDateTimePicker))

                If lngSecondsElapsed > 0 Then
                    mintSecondsElapsed = lngSecondsElapsed
                    dtpDuration.Value = CDate(Now.ToString("d") & "       " &
                                              SecondsToHourMinuteSeconds(mintSecondsElapsed))
                    mdtLastValueForStartDateTimePicker = dtpStartDateTime.Value
                Else
                    dtpDuration.Value = CDate(Now.ToString("d") & "       ")
                End If

                ' The label copies the picker's time so that both show the same duration.
                lblDuration.Text = dtpDuration.Value.ToString("H:mm:ss   ")
            Catch
            End Try
        Else
            mdtLastValueForStartDateTimePicker = dtpStartDateTime.Value
        End If
    End Sub


    ''' <summary>
    ''' Any edit of the rating clears an earlier error mark on it.
    ''' </summary>
    Private Sub numTestRating_KeyPress(sender As Object,
                      e As System.Windows.Forms.KeyPressEventArgs) Handles numTestRating.KeyPress
        epErrorProvider.SetError(numTestRating, "")
    End Sub

    Private Sub numTestRating_MouseClick(sender As Object, e As MouseEventArgs) Handles numTestRating.MouseClick
        epErrorProvider.SetError(numTestRating, "")
    End Sub

    ''' <summary>
    ''' While recording with VSpars ticked, each key press resends the rebuilt comments and the
    ''' trigger.
    ''' </summary>
    Private Sub txtComments_KeyUp(sender As Object, e As KeyEventArgs) Handles txtComments.KeyUp

        If AppState.IsVSparsReady AndAlso AppState.IsVSparsOn AndAlso chkVSpars.Checked Then
            If bRecordingPhase Then
                AppState.frmUDP_VSP.Trigger1 = chkVSpars.Checked
                AppState.frmUDP_VSP.Comments = CreateVSparsComments()

            End If
        End If

    End Sub

    ''' <summary>
    ''' Resends the subject text when the combo is clicked during a VSpars recording.
    ''' </summary>
    Private Sub cboTestSubject_MouseClick(sender As Object, e As MouseEventArgs) Handles cboTestSubject.MouseClick

        If AppState.IsVSparsReady AndAlso AppState.IsVSparsOn AndAlso chkVSpars.Checked Then
            If bRecordingPhase Then
                AppState.frmUDP_VSP.Trigger1 = chkVSpars.Checked
                AppState.frmUDP_VSP.Comments = CreateVSparsComments()

            End If
        End If

    End Sub

    ''' <summary>
    ''' Opens the on-screen keyboard and focuses the subject box for the second button, or the
    ''' comments box otherwise, so the typed keys land in that field.
    ''' </summary>
    Private Sub OnscreenKeyboard(sender As Object, e As EventArgs) Handles btnOnscreenKeyboard.Click,
                                                                                               btnOnscreenKeyboard2.Click
        AppState.ShowOnScreenKeyboard()

        If sender Is btnOnscreenKeyboard2 Then
            cboTestSubject.Focus()
        Else
            txtComments.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Resends the subject text after each key in the combo during a VSpars recording.
    ''' </summary>
    Private Sub cboTestSubject_KeyUp(sender As Object, e As KeyEventArgs) Handles cboTestSubject.KeyUp


        If AppState.IsVSparsReady AndAlso AppState.IsVSparsOn AndAlso chkVSpars.Checked Then
            If bRecordingPhase Then
                AppState.frmUDP_VSP.Trigger1 = chkVSpars.Checked
                AppState.frmUDP_VSP.Comments = CreateVSparsComments()

            End If
        End If

    End Sub


    ''' <summary>
    ''' The minutes list is editable only while auto-terminate is ticked; Timer1_Tick also checks
    ''' the box before auto-stopping.
    ''' </summary>
    Private Sub chkAutoTerminate_CheckedChanged(sender As Object, e As EventArgs) Handles chkAutoTerminate.CheckedChanged
        cboAutoTerminate.Enabled = chkAutoTerminate.Checked

    End Sub

    ''' <summary>
    ''' Outside a recording, the box only affects the next Start. During one, the trigger follows
    ''' the box at once.
    ''' </summary>
    Private Sub chkVSpar_CheckedChanged(sender As Object, e As EventArgs) Handles chkVSpars.CheckedChanged

        If Not bRecordingPhase Then Return

        If AppState.IsVSparsReady AndAlso AppState.IsVSparsOn Then

            AppState.frmUDP_VSP.Trigger1 = chkVSpars.Checked
            AppState.frmUDP_VSP.Comments = CreateVSparsComments()


        End If

    End Sub

    ''' <summary>
    ''' Replaces the picker's own drop-down with dlgAddTime. OK writes the chosen date-time back,
    ''' Cancel leaves the picker unchanged, and the dialog is disposed on both paths.
    ''' </summary>
    Private Sub dtpStartDateTime_MouseDown(sender As Object, e As MouseEventArgs) Handles dtpStartDateTime.MouseDown

        Dim dlgTime As dlgAddTime = New dlgAddTime

        dlgTime.DateTime = dtpStartDateTime.Value
        dlgTime.StartPosition = FormStartPosition.CenterParent
        Dim res As DialogResult = dlgTime.ShowDialog()
        If res = DialogResult.Cancel Then dlgTime.Dispose() : Return

        dtpStartDateTime.Value = dlgTime.DateTime
        dlgTime.Dispose()
        dlgTime = Nothing
    End Sub

    ''' <summary>
    ''' Edits the duration with dlgAddTime in "H:mm:ss" format, so only the time of day, which is
    ''' the duration, is shown. Cancel leaves the picker unchanged.
    ''' </summary>
    Private Sub dtpDuration_MouseDown(sender As Object, e As MouseEventArgs) Handles dtpDuration.MouseDown
        Dim dlgTime As dlgAddTime = New dlgAddTime

        dlgTime.DateTime = dtpDuration.Value
        dlgTime.Format = "H:mm:ss     "
        dlgTime.StartPosition = FormStartPosition.CenterParent
        Dim res As DialogResult = dlgTime.ShowDialog()
        If res = DialogResult.Cancel Then dlgTime.Dispose() : Return

        dtpDuration.Value = dlgTime.DateTime
        dlgTime.Dispose()
        dlgTime = Nothing

    End Sub

#Region "Test Subject"

    ''' <summary>
    ''' Adds the entered subject to the combo and selects it. A name not yet in AppState is merged
    ''' into the sorted list and announced through PhasesSubjectsChanged; an empty entry, including
    ''' Cancel, clears the subject.
    ''' </summary>
    Private Sub btnAddSubject_Click(sender As Object, e As EventArgs) Handles btnAddSubject.Click

        Dim newTestSubject As String

        newTestSubject = InputBox("Enter name of new Test Subject (Example: Trim)", "New Test Subject", "")

        If newTestSubject = "" Then
            cboTestSubject.Text = ""
        Else

            Dim bIndex As Integer = cboTestSubject.Items.Add(newTestSubject)
            cboTestSubject.Text = newTestSubject

            If Not AppState.TestPhaseSubjects.Contains(newTestSubject) Then

                Dim testsubjects_ As List(Of String) = New List(Of String)
                testsubjects_.AddRange(AppState.TestPhaseSubjects)
                testsubjects_.Add(newTestSubject)
                testsubjects_.Sort()
                AppState.TestPhaseSubjects = testsubjects_.ToArray

                RaiseEvent PhasesSubjectsChanged(AppState.TestPhaseSubjects)

            End If
        End If

    End Sub

#End Region


#End Region

End Class
