' Handlers in this part of frmMain turn menu clicks, button clicks and timer ticks into logged
' events and outgoing status messages. Most button handlers follow one pattern: hide and
' initialise a shared event form, show it modally, pass its event to RecordEvent when the form
' reports Ok, then refocus the main window. The race handlers share _isRunning and
' gdtRaceStartTime with the status timer, which draws the countdown and prunes _futureEventTimes.
' Other timers periodically build a sails-up string for the Adrena and Expedition UDP links, send
' sails and manual-entry values to iDataNet, and fetch and send MarineTraffic position reports.
' Changed settings are written back with WriteFormControlsToXML or SaveManeuvreTimingsToXMLFile.
Option Explicit On
Option Infer On

Imports CommonFilesPerf
Imports CommonFilesPerf.PerformanceObjects

Imports CommonFilesUtil

Imports AppCore

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens the maneuvre timing dialog. A Cancel result keeps only edited timings. Any other
    ''' result also records the events the dialog produced and always rewrites the timings file.
    ''' </summary>
    Private Sub OnTimingsClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuManeuvreTiming.Click

        AppState.ErrorHandler.Message(gstrTIMING_BUTTON, clErrorHandling.MessageTypeEnum.ObsScreen)

        Dim frmt As New frmTiming

        ' On first use, two default maneuvres are created, one for each MCM question, each with
        ' its own start-event name.
        If IsNothing(_maneuverTimings) Then
            ReDim _maneuverTimings(1)
            _maneuverTimings(0) = New clManeuvreTiming
            _maneuverTimings(0).Initialize(gstrMCM_Question_1, gstrEV_START_MCM_Q1)
            _maneuverTimings(1) = New clManeuvreTiming
            _maneuverTimings(1).Initialize(gstrMCM_Question_2, gstrEV_START_MCM_Q2)
        End If

        Dim evEvents() As clEvent

        Dim N As Integer

        ' When no title matches, the For loop leaves N one past the upper bound. With two entries
        ' (UBound 1) N ends at 2, and the check below falls back to the first maneuvre's title.
        For N = 0 To UBound(_maneuverTimings, 1)
            If _currentManeuvre = _maneuverTimings(N).Title Then
                Exit For
            End If
        Next
        ' Fall back to the first maneuvre if the current one is not in the list
        If N > UBound(_maneuverTimings, 1) Then
            _currentManeuvre = _maneuverTimings(0).Title
        End If

        frmt.InitializeForm(_maneuverTimings, _currentManeuvre)
        frmt.StartPosition = FormStartPosition.CenterParent
        ' On Cancel, no events are recorded. The timings are saved only when the dialog reports a
        ' change, so an unchanged Cancel does not touch the config file.
        If frmt.ShowDialog(Me) = DialogResult.Cancel Then
            If frmt.TimingsChanged Then
                _maneuverTimings = frmt.ManeuvreTimings
                AppState.Data.SaveManeuvreTimingsToXMLFile(AppState.ConfigFilePath, _maneuverTimings, "")
            End If
            frmt.Dispose()
        Else
            ' Events, timings and the selected maneuvre are read before Dispose, because the
            ' form's properties are used only up to that point.
            evEvents = frmt.GetEvents()
            _maneuverTimings = frmt.ManeuvreTimings
            _currentManeuvre = frmt.CurrentManeuvre
            frmt.Dispose()
            ' A Nothing event array records nothing and shows no message, but the timings below
            ' are still saved.
            If IsNothing(evEvents) Then
            Else
                Dim evEvent As clEvent
                For Each evEvent In evEvents
                    ' Save events
                    RecordEventDetailed(Nothing, evEvent, False)
                Next
                ' The count in the message is the array length. Three events for maneuvre "Q1"
                ' gives "Saved 3 event(s) to event file for maneuvre Q1."
                AppState.ShowFormMessage(Me, "Saved " & evEvents.Length & " event(s) to event file for maneuvre " & _currentManeuvre & ".")
            End If
            AppState.Data.SaveManeuvreTimingsToXMLFile(AppState.ConfigFilePath, _maneuverTimings, "")
            Me.Focus()
            Me.BringToFront()
        End If
    End Sub


    Private Sub OnEventButtonsLabelToggled(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEventButtonsLabelVisible.Click
        ' Reads the menu's current check mark and requests the opposite state, so each click flips
        ' label visibility.
        EventLabelsVisible = Not mnuEventButtonsLabelVisible.Checked
    End Sub

#Region "MarineTraffic Events"

    ''' <summary>
    ''' Show the Marine Traffic form for changing settings and displaying/sending our position report
    ''' </summary>
    Private Sub OnMarineTrafficSettingsClick(sender As Object, e As EventArgs) Handles mnuMarineTrafficToAdrenaPosReport.Click
        ' The menu item hides itself on the first click when the TCP/WTP link is off or the AIS
        ' form was never created, so it cannot be used without them.
        If Not AppState.TcpWtpEnabled OrElse IsNothing(AppState.frmAis) Then
            mnuMarineTrafficToAdrenaPosReport.Visible = False
            Exit Sub
        End If

        ' While the AIS dialog is open, error-handler messages go to that dialog's text box. They
        ' are pointed back at the main form's box as soon as it closes.
        AppState.ErrorHandler.SetTextBox(AppState.frmAis.txtMessage)
        AppState.frmAis.ShowDialog()
        AppState.ErrorHandler.SetTextBox(txtMessage)

        ' Controls, file and timer are updated only when the auto-run flag or the minute count
        ' differs from the main form's copy.
        If AppState.frmAis.chkAutoRun.Checked <> chkAutoRunAis.Checked OrElse AppState.frmAis.numAutoRunMinutes.Value <> numAutoRunAisMinutes.Value Then
            chkAutoRunAis.Checked = AppState.frmAis.chkAutoRun.Checked
            Try
                ' NumericUpDown.Value throws when the value lies outside the control's Minimum and
                ' Maximum. The exception is caught, so the checkbox change above still goes
                ' through.
                numAutoRunAisMinutes.Value = AppState.frmAis.numAutoRunMinutes.Value
            Catch ex As Exception

            End Try

            ' Save the settings to file
            WriteFormControlsToXML(AppState.LastSentMessage & gstrOBA_FormControlsConfig_FileName, _formControlValues, gstrSTARTUP, "")

            ' Set the timer 
            tmrCallMarineTrafficApi.Stop()
            ' The timer is stopped first and restarted only when auto-run is on, so unchecking
            ' auto-run leaves it stopped.
            If AppState.frmAis.chkAutoRun.Checked Then
                ' Minutes become milliseconds: 5 minutes gives 5 * 60 * 1000 = 300000 ms between
                ' ticks.
                tmrCallMarineTrafficApi.Interval = Convert.ToInt32(AppState.frmAis.numAutoRunMinutes.Value * 60 * 1000)
                tmrCallMarineTrafficApi.Start()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each tick marks the AIS form as auto-running, awaits fresh vessel positions, then sends the
    ''' resulting reports. Any exception from the fetch or the send is caught here and not raised
    ''' from this Async Sub.
    ''' </summary>
    Private Async Sub OnMarineTrafficTimerTick(sender As Object, e As EventArgs) Handles tmrCallMarineTrafficApi.Tick
        ' Update our postion for Adrena
        Try
            AppState.frmAis.boolAutoRun = True
            Await AppState.GetVesselPositionsAndDisplayThem(AppState.frmAis, txtMessage)
            ' Send the report 
            AppState.frmAis.SendReport(AppState.gFClsMarineTraffic.GetVesselReports())
        Catch ex As Exception

        End Try

    End Sub

#End Region

#Region "MCM/Button Click Events"

    ''' <summary>
    ''' Records a sail change. It then optionally swaps the current-correction tables and opens the
    ''' manual-entry and calibration forms, depending on menu settings.
    ''' </summary>
    Private Sub OnSailsUpClick(sender As Object, e As EventArgs) Handles btnSailsUp.Click
        AppState.ErrorHandler.Message(gstrSAILS_UP_BUTTON, clErrorHandling.MessageTypeEnum.ObsScreen)

        ' The reef numbering mode and the hidden state are set before InitializeForm, so the form
        ' is initialised with them in place.
        frmSailsUpEv.DoubleDigitReef = chkKetchReefNumbering.Checked
        frmSailsUpEv.Visible = False

        frmSailsUpEv.InitializeForm()

        ' The form starts from the sails up at this moment and can see earlier events.
        frmSailsUpEv.SailsUp = AppState.Data.Events.GetSailsUpAtTime(Now)
        frmSailsUpEv.SetPreviousEvents(AppState.Data.Events)

        frmSailsUpEv.UpdateFavourites(AppState.SailsUpQuickAccessList)

        frmSailsUpEv.ShowDialog(Me)
        ' When Ok is False, no event is recorded, but edits to the favourite buttons are still
        ' kept. The Exit Sub skips the table updates and follow-up forms.
        If frmSailsUpEv.Ok = False Then
            ' Save the favourite buttons
            AppState.SailsUpQuickAccessList = frmSailsUpEv.SailsUpQuickAccess
            ' The favourites string is compared with the text box, so the config file is rewritten
            ' only when the favourites actually changed.
            Dim s As String = SailsUpFavouritesToString(AppState.SailsUpQuickAccessList)
            If txtSailsUpFavourites.Text <> s Then
                ' Copy from form to control
                txtSailsUpFavourites.Text = s
                ' Save the control text to file
                WriteFormControlsToXML(AppState.LastSentMessage & gstrOBA_FormControlsConfig_FileName, _formControlValues, gstrSTARTUP, "")
            End If
            ' Dismiss the form 
            Me.Focus()
            Me.BringToFront()
            Exit Sub
        End If

        ' On Ok, the event is recorded before favourites are stored, and before sails up is
        ' queried again below.
        RecordEvent(frmSailsUpEv, frmSailsUpEv.GetEvent())
        ' Save the favourite buttons
        AppState.SailsUpQuickAccessList = frmSailsUpEv.SailsUpQuickAccess
        ' Copy from form to control
        Dim s2 As String = SailsUpFavouritesToString(AppState.SailsUpQuickAccessList)
        If txtSailsUpFavourites.Text <> s2 Then
            ' Copy from form to control
            txtSailsUpFavourites.Text = s2
            ' Save the control text to file
            WriteFormControlsToXML(AppState.LastSentMessage & gstrOBA_FormControlsConfig_FileName, _formControlValues, gstrSTARTUP, "")
        End If

        ' Table handling depends on the TCP/WTP form's settings. Auto-update loads new tables
        ' directly, Prompt opens the form for the user, and with neither set nothing happens.
        If AppState.AisEnabled Then ' Then Auto-update table(s), according to user selection

            If Not IsNothing(AppState.frmTCP_WTP) Then
                ' Sails up is queried here, after the new event was recorded, rather than reusing
                ' the value given to the sails form.
                AppState.frmTCP_WTP.InitTableChange(AppState.Data.Events.GetSailsUpAtTime(Now))
                With AppState.frmTCP_WTP
                    If .OnSailChange_AutoUpdateTables Then ' Auto-update, so just try to load new table...
                        ' Wind speed, if there is a new file to read...
                        Try
                            ' A False return is turned into an exception, so "no file" and a
                            ' thrown error end in the same Catch branch. That branch shows
                            ' "(none)" on a salmon background.
                            Dim blnSuccess = .AcceptNewWindSpeedFile(False)
                            If Not blnSuccess Then ' No file, or other error...
                                Throw New Exception("")
                            Else ' Successfuly loaded new table
                                txtCurCorWindSpeedTable.BackColor = SystemColors.Control
                            End If
                        Catch ex As Exception
                            txtCurCorWindSpeedTable.Text = "(none)"
                            txtCurCorWindSpeedTable.BackColor = Color.Salmon
                        End Try
                        ' Wind angle, if there is a new file to read...
                        Try
                            Dim blnSuccess = .AcceptNewWindAngleFile(False)
                            If Not blnSuccess Then ' No file, or other error...
                                Throw New Exception("")
                            Else ' Successfuly loaded new table
                                txtCurCorWindAngleTable.BackColor = SystemColors.Control
                            End If
                        Catch ex As Exception
                            txtCurCorWindAngleTable.Text = "(none)"
                            txtCurCorWindAngleTable.BackColor = Color.Salmon
                        End Try
                    ' In Prompt mode, the form is shown modally and the user may change one table,
                    ' both or neither.
                    ElseIf .OnSailChange_Prompt Then ' Just throw up the form, no pre-emption
                        ' User may wish to change one or just one table
                        AppState.frmTCP_WTP.ShowDialog(Me)
                        AppState.frmTCP_WTP.BringToFront()
                    End If
                End With
            End If
        End If


        ' Events from these follow-up forms are recorded with Nothing as the source form, unlike
        ' the Me passed by the standalone button handlers.
        If mnuAlwaysShowManualEntry.Checked Then
            ' Show the manual entry form to enter in a new event
            frmManEntryEv.InitializeForm()
            frmManEntryEv.Visible = False
            Dim dr As DialogResult = frmManEntryEv.ShowDialog(Me)
            If frmManEntryEv.Ok Then
                RecordEvent(Nothing, frmManEntryEv.GetEvent())
            End If
        End If
        If mnuAlwaysShowManualCalib.Checked Then
            ' Show the calibration form to enter in a new event
            frmCalibEv.InitializeForm()
            frmCalibEv.Visible = False
            Dim dr As DialogResult = frmCalibEv.ShowDialog(Me)
            If frmCalibEv.Ok Then
                RecordEvent(Nothing, frmCalibEv.GetEvent())
            End If
        End If
        Me.Focus()
        Me.BringToFront()

    End Sub

    ''' <summary>
    ''' Same show-then-record pattern as the other event buttons. Nothing is recorded unless the
    ''' form reports Ok.
    ''' </summary>
    Private Sub OnManualEntryClick(sender As Object, e As EventArgs) Handles btnManualEntryEvent.Click
        AppState.ErrorHandler.Message(gstrMANUAL_ENTRY_MCM, clErrorHandling.MessageTypeEnum.ObsScreen)

        ' Show the manual entry form to enter in a new event
        frmManEntryEv.InitializeForm()
        frmManEntryEv.Visible = False
        Dim dr As DialogResult = frmManEntryEv.ShowDialog(Me)
        If frmManEntryEv.Ok Then
            RecordEvent(Me, frmManEntryEv.GetEvent())
        End If

        Me.Focus()
        Me.BringToFront()
    End Sub

    Private Sub OnMiscEventClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnComment.Click

        AppState.ErrorHandler.Message("Comment Button", clErrorHandling.MessageTypeEnum.ObsScreen)

        ' The shared misc-event form is captioned as a comment before it is initialised.
        frmMiscEv.Text = gstrComment
        frmMiscEv.InitializeForm()
        frmMiscEv.Visible = False

        Dim dr As DialogResult = frmMiscEv.ShowDialog(Me)
        If frmMiscEv.Ok Then
            RecordEvent(Me, frmMiscEv.GetEvent())
        End If

        Me.Focus()
        Me.BringToFront()
    End Sub
    ''' <summary>
    ''' The start and stop buttons share this handler, and the form is initialised for starting or
    ''' stopping based on which one was clicked.
    ''' </summary>
    Private Sub OnTestingClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnStartTesting.Click, btnStopTesting.Click

        AppState.ErrorHandler.Message("Testing Button", clErrorHandling.MessageTypeEnum.ObsScreen)

        If sender Is btnStartTesting Then
            frmTestingEv.InitializeForm(True)
        Else
            ' Pressing Stop ends the blinking and restores the button colour at once, before the
            ' dialog is shown, so a cancelled stop still leaves it unblinking.
            tmrBlinkTesting.Stop()
            btnStopTesting.BackColor = SystemColors.Control
            frmTestingEv.InitializeForm(False)
        End If

        frmTestingEv.Visible = False

        Dim dr As DialogResult = frmTestingEv.ShowDialog(Me)

        If frmTestingEv.Ok Then
            Dim evTemp As clEvent = frmTestingEv.GetEvent()

            ' Blinking starts only when the returned event is StartTesting. Tag 0 makes the first tick
            ' turn the button cyan.
            If evTemp.EventType = EventTypeEnum.StartTesting Then ' Turn on the flashing
                tmrBlinkTesting.Tag = 0
                tmrBlinkTesting.Start()
            End If

            RecordEvent(Me, evTemp)
        End If

        Me.Focus()
        Me.BringToFront()
    End Sub

    Private Sub OnBlinkTimerTick(sender As Object, e As EventArgs) Handles tmrBlinkTesting.Tick
        ' Tag alternates between 0 and 1 on each tick, so the stop button shows cyan and normal
        ' colour in turn. One full blink takes two timer intervals.
        If tmrBlinkTesting.Tag = 0 Then
            tmrBlinkTesting.Tag = 1 ' So next time changes color
            FlashStopButton(Color.Cyan)
        Else
            tmrBlinkTesting.Tag = 0
            FlashStopButton(SystemColors.Control)
        End If
    End Sub

    Private Sub FlashStopButton(newColor As Color)

        ' When called off the UI thread, the call is marshalled onto the button's thread through
        ' Invoke and re-enters this method there.
        If btnStopTesting.InvokeRequired Then
            Dim del As New RefreshCallback(Sub() FlashStopButton(newColor))
            btnStopTesting.Invoke(del)
        Else
            btnStopTesting.BackColor = newColor
        End If

    End Sub

    Private Sub OnCalibrationClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCalibration.Click

        AppState.ErrorHandler.Message("Calibration Button", clErrorHandling.MessageTypeEnum.ObsScreen)

        frmCalibEv.InitializeForm()
        frmCalibEv.Visible = False

        frmCalibEv.ShowDialog(Me)

        If frmCalibEv.Ok Then
            RecordEvent(Me, frmCalibEv.GetEvent())
        End If

        Me.Focus()
        Me.BringToFront()
    End Sub

    Private Sub OnDayStartStopClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDayStartStop.Click

        AppState.ErrorHandler.Message("DayStartStop Button", clErrorHandling.MessageTypeEnum.ObsScreen)

        ' The form is initialised for a day start when the button text contains the day-start
        ' word, otherwise for a day stop.
        frmDayStartStopEv.InitializeForm(btnDayStartStop.Text.Contains(gstrDAY_START))
        frmDayStartStopEv.Visible = False

        frmDayStartStopEv.ShowDialog(Me)

        If frmDayStartStopEv.Ok Then
            Dim evNew As clEvent = frmDayStartStopEv.GetEvent()
            RecordEvent(Me, evNew)

            ' After a DayStart event, the event panel, the manual-entry button and the sails-up
            ' button are enabled. Any other event type from this form disables all three.
            tlpEvents.Enabled = (evNew.EventType = EventTypeEnum.DayStart)
            btnManualEntryEvent.Enabled = (evNew.EventType = EventTypeEnum.DayStart)
            btnSailsUp.Enabled = (evNew.EventType = EventTypeEnum.DayStart)
        End If

        Me.Focus()
        Me.BringToFront()
    End Sub

    Private Sub OnTechProblemClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTechnicalProblem.Click

        AppState.ErrorHandler.Message("TechnicalProblem Button", clErrorHandling.MessageTypeEnum.ObsScreen)

        ' The technical-problem form is given the configured list of problem types to choose from.
        frmTechProbEv.InitializeForm(AppState.TechnicalProblemTypes)
        frmTechProbEv.Visible = False

        Dim dr As DialogResult = frmTechProbEv.ShowDialog(Me)

        If frmTechProbEv.Ok Then
            RecordEvent(Me, frmTechProbEv.GetEvent())
        End If

        Me.Focus()
        Me.BringToFront()
    End Sub

    Private Sub OnBalanceClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBalance.Click

        AppState.ErrorHandler.Message("Balance Button", clErrorHandling.MessageTypeEnum.ObsScreen)

        frmBalanceEv.InitializeForm()
        frmBalanceEv.Visible = False

        Dim dr As DialogResult = frmBalanceEv.ShowDialog(Me)

        If frmBalanceEv.Ok Then
            RecordEvent(Me, frmBalanceEv.GetEvent())
        End If

        Me.Focus()
        Me.BringToFront()
    End Sub

    Private Sub OnRaceEventClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRaceEvent.Click

        AppState.ErrorHandler.Message("Race Button", clErrorHandling.MessageTypeEnum.ObsScreen)

        ' The race form receives the event list, so it can take earlier race events into account.
        frmRaceEv.InitializeForm(AppState.Data.Events)
        frmRaceEv.Visible = False

        Dim dr As DialogResult = frmRaceEv.ShowDialog(Me)

        If frmRaceEv.Ok Then
            Dim evRace As clEvent = frmRaceEv.GetEvent()

            ' A new start gun may duplicate an existing gun for the same race or mark number. The
            ' nearest such gun is offered for deletion, and Cancel aborts without recording
            ' anything.
            If evRace.EventType = EventTypeEnum.RaceStartGun Then
                ' We need to see if we have an Event of this race that is prior.
                ' If so, we need to delete
                Dim evEnd As clEvent = Nothing
                ' This keeps the RaceStartGun event with the same number that is closest in time to
                ' the new one. On a tie, the one found first is kept.
                For N As Integer = 0 To UBound(AppState.Data.Events.Ev, 1)
                    If AppState.Data.Events.Ev(N).EventType <> EventTypeEnum.RaceStartGun Then Continue For

                    If AppState.Data.Events.Ev(N).RaceOrMarkNum <> evRace.RaceOrMarkNum Then Continue For
                    ' It's the same number
                    If IsNothing(evEnd) Then
                        ' Start with lowest 
                        evEnd = AppState.Data.Events.Ev(N)
                    Else
                        ' Find closest to one being shown
                        If Math.Abs(DateDiff(DateInterval.Second, AppState.Data.Events.Ev(N).DateTime, evRace.DateTime)) < Math.Abs(DateDiff(DateInterval.Second, evEnd.DateTime, evRace.DateTime)) Then
                            evEnd = AppState.Data.Events.Ev(N)
                        End If
                    End If
                Next
                If Not IsNothing(evEnd) Then
                    ' Ask if want to delete.
                    Dim dlg As MsgBoxResult = MsgBox(gstrCREATE_NEW_RACE_EVENT_PREFIX & evEnd.Attribute & gstrCREATE_NEW_RACE_EVENT_POSTFIX & evEnd.DateTime.ToString(gstrTIME_FORMAT) & gstrCREATE_NEW_RACE_EVENT_POSTFIX2, MsgBoxStyle.YesNoCancel, gstrCREATE_NEW_RACE_EVENT_TITLE)
                    ' Yes removes the old gun by its time and type before the new one is recorded.
                    ' No keeps both. Cancel exits before recording.
                    Select Case dlg
                        Case MsgBoxResult.Cancel
                            Exit Sub
                        Case MsgBoxResult.Yes
                            ' Delete previous race event
                            AppState.Data.Events.RemoveEvent(evEnd.DateTime, evEnd.EventType)
                    End Select
                End If
            End If

            RecordEvent(Me, evRace)

            If evRace.EventType = EventTypeEnum.RaceStartGun Then
                ' Need to show the Race Time if within the next 10 minutes
                If Math.Abs(DateDiff(DateInterval.Minute, evRace.DateTime, Now, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)) < 10 Then
                    _isRunning = True
                    lblRaceTime.Visible = True
                    gdtRaceStartTime = evRace.DateTime
                End If
            ElseIf evRace.EventType = EventTypeEnum.RaceFinish Then
                ' A finish stops countdown updates but leaves the label visible. Only the Clear
                ' Countdown menu hides it.
                _isRunning = False
            End If
        End If

        Me.Focus()
        Me.BringToFront()
    End Sub

    Private Sub OnRaceTimerTick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrStatusLabel.Tick
        UpdateStatusTime()

        ' Past entries are removed in a second pass over a separate list, because removing from
        ' _futureEventTimes inside its own For Each would throw. The first pass avoids that work,
        ' and the sails refresh, on ticks where nothing has passed.
        If _futureEventTimes.Count > 0 Then
            ' Check if at least one has already passed
            Dim dtRaceTone As DateTime
            Dim boolHaveOnePassed As Boolean = False
            For Each dtRaceTone In _futureEventTimes
                ' A time equal to now counts as passed.
                If DateTime.Compare(dtRaceTone, Now) <= 0 Then
                    boolHaveOnePassed = True
                    Exit For
                End If
            Next
            If boolHaveOnePassed Then
                Dim colToRemove As New List(Of DateTime)
                For Each dtRaceTone In _futureEventTimes
                    If DateTime.Compare(dtRaceTone, Now) <= 0 Then
                        colToRemove.Add(dtRaceTone)
                    End If
                Next
                For Each dtRaceTone In colToRemove
                    Dim blnRemoved As Boolean = _futureEventTimes.Remove(dtRaceTone)
                Next
                RefreshSailsStatus()
            End If
        End If
        If _isRunning Then
            ' A DateTime set to Nothing holds its default value, so this skips the countdown after
            ' ResetRaceTimer has cleared the start time.
            If gdtRaceStartTime <> Nothing Then
                ' Seconds are measured from the start to now, so they are negative before the gun.
                ' Ninety seconds before the start gives -90.
                Dim intSeconds As Integer = CInt(DateDiff(DateInterval.Second, gdtRaceStartTime, Now, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1))
                UpdateRaceTimerDisplay(intSeconds)
            End If
        End If
    End Sub
    Private Sub UpdateRaceTimerDisplay(ByVal intSeconds As Integer)

        Try
            ' If called off the UI thread, the update is marshalled to the label's thread and
            ' re-enters this method there. Any exception from the update is caught here.
            If lblRaceTime.InvokeRequired Then
                Dim del As New RefreshCallback(Sub() UpdateRaceTimerDisplay(intSeconds))
                Dim obj = lblRaceTime.Invoke(del)
            Else
                ' Time before the start is shown in red and time after it in the normal text
                ' colour. Only the magnitude is formatted, so -90 and +90 display the same text.
                If intSeconds < 0 Then
                    If lblRaceTime.ForeColor <> Color.Red Then
                        lblRaceTime.ForeColor = Color.Red
                    End If
                Else
                    If lblRaceTime.ForeColor <> SystemColors.ControlText Then
                        lblRaceTime.ForeColor = SystemColors.ControlText
                    End If
                End If
                intSeconds = Math.Abs(intSeconds)
                lblRaceTime.Text = SecondsToHourMinuteSecondsString(intSeconds, False)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Stops countdown updates, clears the start time checked by the status timer and hides the
    ''' label.
    ''' </summary>
    Private Sub ResetRaceTimer(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClearCountdown.Click
        _isRunning = False
        gdtRaceStartTime = Nothing
        lblRaceTime.Visible = False
    End Sub

    Private Sub OnPhotoEventClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPhotoEvent.Click

        AppState.ErrorHandler.Message("Photo Button", clErrorHandling.MessageTypeEnum.ObsScreen)

        frmPhotoEv.Visible = False
        frmPhotoEv.InitializeForm()
        ' VSpars availability is set on the photo form after InitializeForm.
        frmPhotoEv.VSparsEnabled = AppState.IsVSparsOn

        Dim dr As DialogResult = frmPhotoEv.ShowDialog(Me)

        If frmPhotoEv.Ok Then
            RecordEvent(Me, frmPhotoEv.GetEvent())
        End If

        Me.Focus()
        Me.BringToFront()
    End Sub

    ''' <summary>
    ''' When the VSpars form is missing or Golden Moments are off, photo columns are turned off and
    ''' no event is recorded.
    ''' </summary>
    Private Sub OnGoldenMomentClick(sender As Object, e As EventArgs) Handles btnVSparsEvent.Click

        ' If Golden Moments are not enabled, return to normal processing...
        If IsNothing(AppState.frmUDP_VSP) OrElse Not AppState.frmUDP_VSP.GoldenMomentsEnabled Then
            SetPhotoColumns(False)
            Exit Sub
        End If

        ' Update the count and log Golden Moment event
        AppState.frmUDP_VSP.IncreaseGoldenMomentCount() ' Update record and button text

        ' Create and log Golden Moment event
        Dim evGM As New clEvent
        evGM.EventType = EventTypeEnum.GoldenMoment
        evGM.Attribute = gstrGOLDEN_MOMENT_WORD & AppState.frmUDP_VSP.GoldenMomentsComments
        evGM.DateTime = Now
        evGM.Comments = ""

        RecordEvent(Me, evGM)

        Me.Focus()
        Me.BringToFront()

    End Sub

#End Region

#Region "Phase Button Click Events"

    ''' <summary>
    ''' Both phase buttons share this handler. The form is reset only when it is not already
    ''' recording, so a click during a recording just brings the running form forward.
    ''' </summary>
    Private Sub OnPhaseClick(sender As Object, e As EventArgs) Handles btnPhase.Click, btnAntiPhase.Click

        AppState.ErrorHandler.Message("Phase Buttons", clErrorHandling.MessageTypeEnum.ObsScreen)

        If Not PhaseForm.bRecordingPhase Then

            PhaseForm.VSparsEnabled = AppState.IsVSparsOn

            ' Non-numeric auto-terminate text is replaced with "0" so the CDbl conversion below
            ' does not throw.
            If Not IsNumeric(txtAutoTerminatePhaseMinutes.Text) Then
                txtAutoTerminatePhaseMinutes.Text = "0"
            End If

            'Add aux button activation
            PhaseForm.ResetForm(AppState.SailVisionEnabled, AppState.AdrenaEnabled, AppState.ExpRunning, sender Is btnAntiPhase, CDbl(txtAutoTerminatePhaseMinutes.Text))

            PhaseForm.SailsUp = AppState.Data.Events.GetSailsUpAtTime(Now)
            PhaseForm.StartDateTime = Now
        End If

        ' The phase form is shown modeless, unlike the event forms above, so the main window stays
        ' usable while a phase is recorded.
        PhaseForm.Show()
        PhaseForm.BringToFront()

    End Sub

#End Region

#Region "Adrena Port/Expedition Port/iDataNet Events"

    ''' <summary>
    ''' Sends message to Adrena port every Adrena update period which is set in the options 
    ''' </summary>
    Private Sub OnAdrenaTimerTick(sender As Object, e As EventArgs) Handles tmrAdrena.Tick
        ' The timer stops itself when Adrena is switched off in the app or on the UDP form, so it
        ' stays off until it is started again elsewhere.
        If Not AppState.IsAdrenaOn OrElse Not AppState.frmUDP_ADRN.AdrenaOn Then
            tmrAdrena.Stop()
            Exit Sub
        End If

        Dim sailsup As clSailsUp = AppState.Data.Events.GetSailsUpAtTime(Now)

        ' The message is five comma-separated fields in the order mainsail, mainsail reef,
        ' headsail, staysail, spinnaker, appended after the Adrena UDP prefix.
        Dim strSails As String = sailsup.Mainsail & gstrComma & sailsup.MainsailReef & gstrComma & sailsup.Headsail & gstrComma & sailsup.Staysail & gstrComma & sailsup.Spinnaker

        AppState.frmUDP_ADRN.SendUDP(gstrAdrenaUDP_Prefix & strSails)
    End Sub

    ''' <summary>
    ''' Sends message to Expedition port every Expedition update period which is set in the options 
    ''' </summary>
    Private Sub OnExpeditionTimerTick(sender As Object, e As EventArgs) Handles tmrExpedition.Tick
        If Not AppState.IsExpeditionOn OrElse Not AppState.frmUDP_EXP.ExpeditionOn Then
            tmrExpedition.Stop()
            Exit Sub
        End If

        Dim sailsup As clSailsUp = AppState.Data.Events.GetSailsUpAtTime(Now)

        ' Builds the same five-field sails string as the Adrena tick and sends it with the same
        ' prefix constant, through the Expedition UDP form.
        Dim strSails As String = sailsup.Mainsail & gstrComma & sailsup.MainsailReef & gstrComma & sailsup.Headsail & gstrComma & sailsup.Staysail & gstrComma & sailsup.Spinnaker

        AppState.frmUDP_EXP.SendUDP(gstrAdrenaUDP_Prefix & strSails)
    End Sub

    ''' <summary>
    ''' Sends message to iDataNet every update period which is set in the options 
    ''' </summary>
    Private Sub OnIDataNetTimerTick(sender As Object, e As EventArgs) Handles tmriDataNet.Tick
        ' Unlike the Adrena and Expedition ticks, this one does not stop its timer when the
        ' feature is off. It just returns.
        If Not AppState.IsiDataNetOn Then Exit Sub

        Dim sailsup As clSailsUp = AppState.Data.Events.GetSailsUpAtTime(Now)
        ' When no sails-up record is found, a freshly constructed clSailsUp is sent in its place.
        If IsNothing(sailsup) Then sailsup = New clSailsUp
        Dim m_manualentryvalues As clManualEntryValues = Nothing

        ' Manual-entry values are sent only while calibrating. Otherwise Nothing is passed.
        If _isCalibrating Then
            m_manualentryvalues = AppState.Data.Events.GetManualEntryValuesAtDateTime(Now, AppState.ManualEntryPerfVars)
            ' When no manual-entry values are recorded yet, defaults are built from every
            ' performance variable marked as manual entry.
            If IsNothing(m_manualentryvalues) Then
                m_manualentryvalues = New clManualEntryValues
                For Each clsPerfVar As clPerfVariable In AppState.Data.dcPerfVars.Values
                    If clsPerfVar.IsManualEntry = True Then
                        If clsPerfVar.VariableType = PerfVarTypeEnum.String Then
                            m_manualentryvalues.Value(clsPerfVar.Name) = clsPerfVar.DefaultValue
                        Else
                            ' Non-string defaults are converted to Double, and any default that
                            ' fails to convert becomes 0.
                            Try
                                m_manualentryvalues.Value(clsPerfVar.Name) = CDbl(clsPerfVar.DefaultValue)
                            Catch ex As Exception
                                m_manualentryvalues.Value(clsPerfVar.Name) = 0
                            End Try
                        End If
                    End If
                Next
            End If
        End If
        AppState.frmUDP_iDataNet.SendMessageToiDataNet(sailsup, m_manualentryvalues)
    End Sub


#End Region


#Region "Auto- Additions to the OBA Display "

    'these routines are directed to display data and navigation info on the image of the boat on the main OBA window

    Private Sub OnWindDataReceived(ByVal wspd As Double, ByVal wdirec As Double, ByVal vspd As Double)
        ' A NaN in wind speed, wind direction or boat speed drops the whole sample.
        If Double.IsNaN(wspd) Or Double.IsNaN(wdirec) Or Double.IsNaN(vspd) Then Exit Sub
        If Not AppState.IsVSparsReady Or Not AppState.VSparsEnabled Then Exit Sub

        If Not AppState.frmUDP_VSP.AutoTrigger Then Exit Sub
        ' Data is forwarded only when VSpars is ready and enabled, auto-trigger is on and the
        ' Bravo data option is selected.
        If Not AppState.frmUDP_VSP.rdbData_Bravo.Checked Then Exit Sub       'only BRAVO loads data directly to the tracks

        AppState.frmUDP_VSP.UpdateAutoTriggerData(wspd, wdirec, vspd)

    End Sub

#End Region

End Class
