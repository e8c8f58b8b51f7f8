' Edits, replaces and deletes logged events and phases for the main form, in response to requests
' from the event and phase table forms and from phase dialogs. An event edit goes through a modal
' dialog chosen by event type, and the result goes to ReplaceEvent. Phase edits go through a
' per-request frmPhase whose ModifyPhase event is wired to ReplacePhase. Each replace removes the
' old entry before adding the edited one, because the sorted collections are keyed on fields an
' edit can change. Afterwards the code refreshes the table form, writes data to XML and shows a
' message. Sails-up changes are pushed to the UDP forms that are switched on, and added phases are
' sent over UDP.
Imports AppCore
Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesUtil
Imports CommonFilesUtil.clErrorHandling
Imports CommonFilesUtil.modUtilities

Partial Public Class frmMain
    Inherits Form

    ''' <summary>
    ''' Removes event e and adds o, so the collection ends up holding o and is re-sorted. Afterwards
    ''' it refreshes the sails status and pushes the new state to any enabled sails-up listener. It
    ''' also keeps the technical-problem type list current, refreshes the events table, saves to XML
    ''' and records future activity times. It is only reached from EditEvent, and only when the
    ''' time, attribute or comments differ.
    ''' </summary>
    Private Sub ReplaceEvent(ByVal d As Form, ByVal e As clEvent, ByVal o As clEvent)

        AppState.ErrorHandler.Message("Event edit start handled", MessageTypeEnum.Debug)

        Dim theResult As String

        'do not pass the data property of clEvent: it is too time consuming to carry around
        'so in calling function, data will be extracted, passed and if necessary restored

        'e = original event
        'o = edited event

        'remove and add event then sort because the key may be changed:
        'date time or name or comment
        'SimpleSortedList has only one KEY
        'another sorted list in clDay: ByTypeAndTimeCollection has composite key: date and time and name and comment
        If Not IsNothing(AppState.Data.Events.Ev) AndAlso AppState.Data.Events.Ev.Length > 0 Then
            ' Scans for an entry matching e on name, attribute and time, and removes it by e's
            ' time and type only. The loop stops at the first match, so at most one removal
            ' happens per call.
            For i As Int32 = 0 To UBound(AppState.Data.Events.Ev)
                If AppState.Data.Events.Ev(i).Name = e.Name And AppState.Data.Events.Ev(i).Attribute = e.Attribute And AppState.Data.Events.Ev(i).DateTime = e.DateTime Then
                    AppState.Data.Events.RemoveEvent(e.DateTime, e.EventType)
                    Exit For
                End If
            Next i
        End If
        ' Both trace lines are written whether or not the scan above found a match.
        AppState.ErrorHandler.Message("Removed " & Format(e.DateTime, gDateTimeFormat) & ", " & e.Name & ", " & e.Attribute, MessageTypeEnum.Trace)
        AppState.ErrorHandler.Message("Remove leaves " & Format(e.DateTime, gDateTimeFormat) & ", " & e.Name & ", " & e.Attribute, MessageTypeEnum.Trace)

        ' Built from o before its quotes are replaced below, so the logged text still shows the
        ' user's quotes with character codes converted to HTML.
        theResult = "Original: " & o.DateTime.ToString(gDateTimeFormat) & _
                    " " & o.Name & _
                    " " & o.Attribute & ": " & _
                    CharCodesToHTML(o.Comments) & "."

        AppState.ErrorHandler.Message("Content of result: " & theResult, MessageTypeEnum.Trace)

        AppState.ErrorHandler.Message("Adding " & Format(o.DateTime, gDateTimeFormat) & ", " & o.Name & ", " & o.Attribute, MessageTypeEnum.Info)
        ' Double quotes become "+" in both attribute and comments before the event is stored. This
        ' happens after the info log line, so the log shows the raw text while the saved data
        ' never holds a quote.
        o.Attribute = o.Attribute.Replace("""", "+")
        o.Comments = o.Comments.Replace("""", "+")

        ' Sort runs after Add because Add itself does not guarantee order. RefreshSailsStatus then
        ' reads the re-sorted data.
        AppState.Data.Events.Add(o)
        AppState.Data.Events.Sort()
        RefreshSailsStatus()

        ' Checked on both the original and the edited type, so a change into or out of SailsUp
        ' still refreshes the listeners. The current sails are looked up at Now, not at the
        ' event's time.
        If e.EventType = EventTypeEnum.SailsUp Or o.EventType = EventTypeEnum.SailsUp Then
            ' Each listener has its own Try. A failure in the BRAVO update therefore still lets
            ' the SailsUp form be updated.
            If AppState.IsBravoOn Then
                Try   'on error do nada: the major issue is raised elsewhere
                    Dim sailsUp As clSailsUp
                    sailsUp = AppState.Data.Events.GetSailsUpAtTime(Now)
                    AppState.frmUDP_BRAVO.UpdateCurrentSailsUp(sailsUp)
                Catch ex As Exception
                End Try
            End If
            If AppState.IsSailsUpOn Then
                Try   'on error do nada: the major issue is raised elsewhere
                    Dim sailsUp As clSailsUp
                    sailsUp = AppState.Data.Events.GetSailsUpAtTime(Now)
                    AppState.frmUDP_SailsUp.UpdateCurrentSailsUp(sailsUp)
                Catch ex As Exception
                End Try
            End If
        End If

        ' A technical-problem attribute not yet known is appended. For example, a 3-item list
        ' (indices 0 to 2) is grown by ReDim Preserve to indices 0 to 3, and the new attribute
        ' goes at index 3.
        If o.EventType = EventTypeEnum.TechnicalProblem Then
            If Not AppState.TechnicalProblemTypes.Contains(o.Attribute) Then
                If IsNothing(AppState.TechnicalProblemTypes) Then
                    ReDim AppState.TechnicalProblemTypes(0)
                Else
                    ReDim Preserve AppState.TechnicalProblemTypes(AppState.TechnicalProblemTypes.Length)
                End If
                AppState.TechnicalProblemTypes(UBound(AppState.TechnicalProblemTypes)) = o.Attribute
            End If
        End If

        ' The table refresh and the XML write happen after the add and sort, so both see the
        ' edited event in its sorted place.
        frmEvTable.UpdateEventsTable_ThreadSafe()
        AppState.bWriteDataToXML(Me, False)

        AppState.ShowFormMessage(d, "Edited: " & Format(o.DateTime, gDateTimeFormat) & _
                    ", " & o.Name & _
                    ", " & o.Attribute & vbCrLf & o.Comments)

        AppState.ErrorHandler.Message("Edit end handled", MessageTypeEnum.Debug)

        ' Called a second time after the message box, so the status reflects the data once the
        ' user has acknowledged the edit.
        RefreshSailsStatus()

        'added on 29 Nov 2017
        'if sails are set up or a launch happens, update activity timing variables
        If o.EventType = EventTypeEnum.SailsUp Or o.EventType = EventTypeEnum.ManualEntry Then
            ' Only times later than Now are queued. For example, an edited sails-up at 14:30 when
            ' Now is 14:00 gives Date.Compare > 0 and is added; a past time is ignored.
            If Date.Compare(o.DateTime, Now) > 0 Then _futureEventTimes.Add(o.DateTime)
        End If

    End Sub

    ''' <summary>
    ''' Adds a new phase e. If the collection rejects it as a duplicate, the method reports that and
    ''' stops. Otherwise it refreshes the phase table, sends the phase over UDP to each enabled
    ''' listener, saves to XML and reports the addition.
    ''' </summary>
    Private Sub AddPhase(ByVal d As Form, ByVal e As clPhase)

        Dim shortComment As String

        AppState.ErrorHandler.Message("Edit phase start handler", MessageTypeEnum.Debug)

        ' Copies the dialog's auto-terminate minutes into the text box. EditPhase later reads this
        ' box to pre-set the next phase dialog.
        txtAutoTerminatePhaseMinutes.Text = CStr(PhaseForm.AutoTerminateAfterMinutes)
        e.BoatName = AppState.Data.BoatDay.BoatName

        ' Builds the log preview from the raw comments. For example, "Wind shift at mark 3" (20
        ' characters) becomes "Wind shift at m..."; comments of 15 characters or fewer are used
        ' whole.
        If e.Comments.Length > 15 Then
            shortComment = Mid(e.Comments, 1, 15) & "..."
        Else
            shortComment = e.Comments
        End If

        e.Comments = e.Comments.Replace("""", "+")

        Dim resultText As String = ""
        ' Add returns False for a duplicate. That path exits before the table refresh, the UDP
        ' sends and the XML write, so nothing is changed or saved.
        Dim ok As Boolean = AppState.Data.Phases.Add(e, True)
        If ok = False Then
            AppState.ErrorHandler.Message("Duplicate, not added: " & CStr(IIf(e.HasPhaseType(PhaseTypeEnum.JSON), "JSON phase", "Phase")) & " " & resultText, MessageTypeEnum.Notification)
            AppState.ShowFormMessage(d, "Duplicate, not added: " & CStr(IIf(e.HasPhaseType(PhaseTypeEnum.JSON), "JSON phase", "Phase")) & " " & resultText)
            AppState.ErrorHandler.Message("Edit phase end handler, not added", MessageTypeEnum.Debug)
            'OK, done
            Exit Sub
        End If

        frmPhTable.UpdatePhasesTable()

        'If sailing then send UDP to ADRN
        'later in the code: updates to Expedition server
        If AppState.IsAdrenaOn AndAlso AppState.frmUDP_ADRN.AdrenaOn Then
            Dim phaseComments As String = ""
            If e.TestSubject <> "" Then phaseComments = e.TestSubject & ", "
            phaseComments = phaseComments & e.Comments
            phaseComments = phaseComments.Replace("<BR>", vbTab)
            phaseComments = phaseComments.Replace(vbCr, "")
            phaseComments = phaseComments.Replace(QUOTE_PLACEHOLDER, ", ")
            AppState.frmUDP_ADRN.SendUDP(SUBMIT_PHASE & e.PhaseName & "<BR>" & phaseComments)
        End If

        'report with sail number replaced with test subject
        If AppState.IsExpeditionOn AndAlso AppState.frmUDP_EXP.ExpeditionOn Then
            Dim phaseComments As String = ""
            If e.TestSubject <> "" Then phaseComments = e.TestSubject & ", "
            phaseComments = phaseComments & e.Comments
            phaseComments = phaseComments.Replace("<BR>", vbTab)
            phaseComments = phaseComments.Replace(vbCr, "")
            phaseComments = phaseComments.Replace(QUOTE_PLACEHOLDER, TRANSIENT_STATES)
            AppState.frmUDP_EXP.SendUDP(SUBMIT_PHASE & e.StartTime.ToString(SAMPLING_DATE_FORMAT) & "<BR>" & phaseComments)
        End If

        ' The save comes after the UDP sends, so a send problem is raised before the data is
        ' written.
        AppState.bWriteDataToXML(Me, False)

        AppState.ErrorHandler.Message("Edited: " & CStr(IIf(e.HasPhaseType(PhaseTypeEnum.JSON), "JSON phase", "Phase")) & " at " & Format(e.StartTime, gDateTimeFormat) & _
                " - " & shortComment, MessageTypeEnum.Notification)

        AppState.ShowFormMessage(d, "Edited: " & CStr(IIf(e.HasPhaseType(PhaseTypeEnum.JSON), "JSON phase", "Phase")) & " from " & Format(e.StartTime, gDateTimeFormat) & _
                ", " & e.PhaseName)

        AppState.ErrorHandler.Message("Edit phase end handler", MessageTypeEnum.Debug)

    End Sub

    ''' <summary>
    ''' Handler for a frmPhase ModifyPhase event, wired up in EditPhase. It deletes the phase
    ''' matching e on start time and duration, then adds o. The table refresh, XML save and messages
    ''' then follow.
    ''' </summary>
    Private Sub ReplacePhase(ByVal d As Form, ByVal e As clPhase, ByVal o As clPhase)

        AppState.ErrorHandler.Message("Modify phase start handler", MessageTypeEnum.Debug)

        Dim shortComment As String

        'remove and add event then sort because the key may be changed:
        'date time or name or comment
        'SimpleSortedList has only one KEY
        'another sorted list in clDay: ByTypeAndTimeCollection has composite key: date and time and name and comment
        If Not IsNothing(AppState.Data.Phases.Ph) AndAlso AppState.Data.Phases.Ph.Length > 0 Then
            ' Only start time and duration are compared, so two phases sharing both would make the
            ' first one found stand for e.
            For i As Int32 = 0 To UBound(AppState.Data.Phases.Ph)
                If AppState.Data.Phases.Ph(i).StartTime = e.StartTime And AppState.Data.Phases.Ph(i).Duration = e.Duration Then
                    'must use the deleteSinglePhase method, not removedAbstractPhase mehtod
                    'otherwise, any nested phases (qal, rahav, wcq) will be deleted.
                    AppState.Data.Phases.DeleteSinglePhase(e)
                    Exit For
                End If
            Next i
        End If

        ' Same 15-character preview rule as in AddPhase, taken from the edited phase before its
        ' quotes are replaced.
        If o.Comments.Length > 15 Then
            shortComment = Mid(o.Comments, 1, 15) & "..."
        Else
            shortComment = o.Comments
        End If
        o.Comments = o.Comments.Replace("""", "+")

        Dim resultText As String = ""
        ' When Add reports a duplicate, the duplicate messages are shown, but the method does not
        ' exit. The table refresh, save and "modified" messages below still run.
        Dim ok As Boolean = AppState.Data.Phases.Add(o, True)
        If ok = False Then
            AppState.ErrorHandler.Message("Response: " & CStr(IIf(o.HasPhaseType(PhaseTypeEnum.JSON), "JSON phase", "Phase")) & " duplicates another" & resultText, MessageTypeEnum.Notification)
            AppState.ShowFormMessage(d, "Response: " & CStr(IIf(o.HasPhaseType(PhaseTypeEnum.JSON), "JSON phase", "Phase")) & " duplicates another" & resultText)
            AppState.ErrorHandler.Message("Modify phase end handler, not added", MessageTypeEnum.Debug)
        End If

        'this run resets the phase table, needed otherwise cannot find the newly entered code.
        frmPhTable.UpdatePhasesTable()

        ' Saved after the table refresh, so the XML reflects the collection as the table now shows
        ' it.
        AppState.bWriteDataToXML(Me, False)

        AppState.ErrorHandler.Message(CStr(IIf(o.HasPhaseType(PhaseTypeEnum.JSON), "JSON phase", "Phase")) & " modified: " & Format(o.StartTime, gDateTimeFormat) & _
                " - " & shortComment, MessageTypeEnum.Notification)

        AppState.ShowFormMessage(d, CStr(IIf(o.HasPhaseType(PhaseTypeEnum.JSON), "JSON phase", "Phase")) & " modified at " & Format(o.StartTime, gDateTimeFormat) & _
                ", " & o.PhaseName)

        AppState.ErrorHandler.Message("Modify phase end handler", MessageTypeEnum.Debug)

    End Sub

    ''' <summary>
    ''' Handler for the events table's delete request. After the user confirms, it removes the
    ''' matching event, refreshes the table and, for a sails-up event, pushes the new current sails
    ''' to enabled listeners. It then returns focus to the events table.
    ''' </summary>
    Private Sub DeleteEvent(ByVal d As Form, ByVal e As clEvent) Handles frmEvTable.DeleteEvent

        AppState.ErrorHandler.Message("Delete event start handler", MessageTypeEnum.Debug)

        'User wants to delete an event:
        'remove it from the UDT and the XML

        If IsNothing(AppState.Data.Events.HasEventAtTime(e.DateTime)) Then 'this if may be overdue: I cannot remember when it was added, but it is probably a runtime errror fix
            'no event at this point in time
        ElseIf IsNothing(e) Then
            'no deleted event
        Else
            ' Cancel leaves the data and the table untouched. OK carries on to the removal below.
            If MsgBox("Are you sure you want to delete the following event?" & vbCrLf & e.LabelWithAttr & ", " & e.Comments, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkCancel, Nothing) = MsgBoxResult.Cancel Then
                'OK, done
                Exit Sub
            End If

            'remove and add event then sort because the key may be changed:
            'date time or name or comment
            'SimpleSortedList has only one KEY
            'another sorted list in clDay: ByTypeAndTimeCollection has composite key: date and time and name and comment
            If AppState.Data.HasEvents Then
                ' Matches on name, attribute and time like ReplaceEvent, and removes by time and
                ' type. The table refresh and the "Deleted" notification run even if no entry
                ' matched.
                For i As Int32 = 0 To UBound(AppState.Data.Events.Ev)
                    If AppState.Data.Events.Ev(i).Name = e.Name And AppState.Data.Events.Ev(i).Attribute = e.Attribute And AppState.Data.Events.Ev(i).DateTime = e.DateTime Then
                        AppState.Data.Events.RemoveEvent(e.DateTime, e.EventType)
                        Exit For
                    End If
                Next i

                frmEvTable.UpdateEventsTable_ThreadSafe()

                AppState.ErrorHandler.Message("Deleted " & e.LabelWithAttr, MessageTypeEnum.Notification)
            End If

            ' Only the deleted event's own type is checked here, because there is no replacement
            ' event whose type could differ.
            If e.EventType = EventTypeEnum.SailsUp Then
                If AppState.IsBravoOn Then
                    Try   'on error do nada: the major issue is raised elsewhere
                        Dim sailsUp As clSailsUp
                        sailsUp = AppState.Data.Events.GetSailsUpAtTime(Now)
                        AppState.frmUDP_BRAVO.UpdateCurrentSailsUp(sailsUp)
                    Catch ex As Exception
                    End Try
                End If
                If AppState.IsSailsUpOn Then
                    Try   'on error do nada: the major issue is raised elsewhere
                        Dim sailsUp As clSailsUp
                        sailsUp = AppState.Data.Events.GetSailsUpAtTime(Now)
                        AppState.frmUDP_SailsUp.UpdateCurrentSailsUp(sailsUp)
                    Catch ex As Exception
                    End Try
                End If
            End If
            ' Runs for every confirmed delete, whether or not the event was a sails-up.
            RefreshSailsStatus()

            ' Focus returns a success flag that is kept in a local and not otherwise used.
            frmEvTable.BringToFront()
            Dim reply As Boolean = frmEvTable.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Handler for the events table's modify request. It opens the dialog for e's type, pre-filled
    ''' from e, and reads back the edited event when the dialog's Ok flag is set. ReplaceEvent is
    ''' called only when time, attribute or comments changed.
    ''' </summary>
    Private Sub EditEvent(ByVal d As Form, ByVal e As clEvent) Handles frmEvTable.ModifyEvent

        AppState.ErrorHandler.Message("Edit event start handler", MessageTypeEnum.Debug)

        Dim newEvent As clEvent = Nothing
        ' Event types with no Case here leave newEvent as Nothing, and the method exits at the
        ' null check below without changes.
        Select Case e.EventType
            Case EventTypeEnum.DayStart, EventTypeEnum.DayStop
                frmDayStartStopEv.InitializeFormForUpdate(e)
                ' A form that is already visible cannot be shown with ShowDialog, so each dialog
                ' is hidden first. The Ok flag, not the returned DialogResult, decides whether to
                ' continue.
                frmDayStartStopEv.Visible = False
                Dim result As DialogResult = frmDayStartStopEv.ShowDialog(Me)
                If frmDayStartStopEv.Ok = False Then
                    '                                Crash when user clicks OK without entering anything
                    '                                so add this check and when user clicks ok then close and exit the form
                    Exit Sub
                Else
                    newEvent = frmDayStartStopEv.GetEvent
                End If


            Case EventTypeEnum.GoodBalance, EventTypeEnum.BadBalance
                frmBalanceEv.InitializeFormForUpdate(e)
                frmBalanceEv.Visible = False
                Dim result As DialogResult = frmBalanceEv.ShowDialog(Me)
                If frmBalanceEv.Ok = False Then
                    Exit Sub
                Else
                    newEvent = frmBalanceEv.GetEvent
                End If


            Case EventTypeEnum.MiscEvent
                ' A MiscEvent whose attribute is exactly "Calib" opens the calibration dialog
                ' instead of the comments dialog.
                If e.Attribute = "Calib" Then
                    frmCalibEv.InitializeFormForUpdate(e)
                    frmCalibEv.Visible = False
                    Dim result As DialogResult = frmCalibEv.ShowDialog(Me)
                    If frmCalibEv.Ok = False Then
                        'OK, done
                        Exit Sub
                    Else
                        newEvent = frmCalibEv.GetEvent
                    End If
                Else
                    frmMiscEv.InitializeFormForUpdate(e)
                    frmMiscEv.Visible = False
                    frmMiscEv.ShowDialog(Me)
                    If frmMiscEv.Ok = False Then
                        Exit Sub
                    Else
                        newEvent = frmMiscEv.GetEvent
                    End If
                End If


            Case EventTypeEnum.TechnicalProblem
                frmTechProbEv.InitializeFormForUpdate(e, AppState.TechnicalProblemTypes)

                frmTechProbEv.Visible = False
                Dim result As DialogResult = frmTechProbEv.ShowDialog(Me)
                If frmTechProbEv.Ok = False Then
                    Exit Sub
                Else
                    newEvent = frmTechProbEv.GetEvent
                End If

                ' A new attribute entered in the dialog is added to the shared type list here, so
                ' the same list can be offered next time. ReplaceEvent checks Contains before
                ' appending, so the value is not added twice.
                If IsNothing(AppState.TechnicalProblemTypes) OrElse Not AppState.TechnicalProblemTypes.Contains(newEvent.Attribute) Then
                    If IsNothing(AppState.TechnicalProblemTypes) Then
                        ReDim AppState.TechnicalProblemTypes(0)
                    Else
                        ReDim Preserve AppState.TechnicalProblemTypes(AppState.TechnicalProblemTypes.Length)
                    End If
                    AppState.TechnicalProblemTypes(UBound(AppState.TechnicalProblemTypes)) = newEvent.Attribute
                End If

            Case EventTypeEnum.SailsUp
                frmSailsUpEv.InitializeFormForUpdate(e)
                frmSailsUpEv.Visible = False
                ' Gives the dialog the current events before it opens. UpdateFavourites runs after
                ' it closes, whatever the user chose.
                frmSailsUpEv.SetPreviousEvents(AppState.Data.Events)
                Dim result As DialogResult = frmSailsUpEv.ShowDialog(Me)
                'the following should update the SQ list
                frmSailsUpEv.UpdateFavourites(AppState.SailsUpQuickAccessList)
                ' The quick-access list is copied back from the dialog on both cancel and OK. The
                ' favourites text box and the config XML are rewritten only when the favourites
                ' string actually changed.
                If frmSailsUpEv.Ok = False Then
                    'cancelled
                    AppState.SailsUpQuickAccessList = frmSailsUpEv.SailsUpQuickAccess
                    Dim sailsUpFavourites As String = SailsUpFavouritesToString(AppState.SailsUpQuickAccessList)
                    If txtSailsUpFavourites.Text <> sailsUpFavourites Then
                        txtSailsUpFavourites.Text = sailsUpFavourites      'linked to frmFormTiming via updateAssociatedTextBoxes in txt_TextChanged
                        Dim rc As Boolean = modUtilities.WriteFormControlsToXML(AppState.LastSentMessage & sCONFIG_CONTENT_FILE_NAME, _formControlValues, FAVOURITES_MODULE, "")
                    End If
                    ' On cancel, the main form is brought back to the front before exiting, since
                    ' no replace follows.
                    Dim result2 As Boolean = Me.Focus()
                    Me.BringToFront()
                    Exit Sub
                Else
                    newEvent = frmSailsUpEv.GetEvent
                    AppState.SailsUpQuickAccessList = frmSailsUpEv.SailsUpQuickAccess
                    Dim sailsUpFavourites As String = SailsUpFavouritesToString(AppState.SailsUpQuickAccessList)
                    If txtSailsUpFavourites.Text <> sailsUpFavourites Then
                        txtSailsUpFavourites.Text = sailsUpFavourites      'linked to frmFormTiming via updateAssociatedTextBoxes in txt_TextChanged
                        Dim rc As Boolean = modUtilities.WriteFormControlsToXML(AppState.LastSentMessage & sCONFIG_CONTENT_FILE_NAME, _formControlValues, FAVOURITES_MODULE, "")
                    End If
                End If

            Case EventTypeEnum.ManualEntry
                frmManEntryEv.InitializeFormForUpdate(e)
                frmManEntryEv.Visible = False
                Dim result As DialogResult = frmManEntryEv.ShowDialog(Me)
                If frmManEntryEv.Ok = False Then
                    'cancelled
                    Exit Sub
                Else
                    newEvent = frmManEntryEv.GetEvent
                End If

            Case EventTypeEnum.PhotoEvent
                frmPhotoEv.InitializeFormForUpdate(e)
                frmPhotoEv.Visible = False
                Dim result As DialogResult = frmPhotoEv.ShowDialog(Me)
                If frmPhotoEv.Ok = False Then
                    'cancelled
                    Exit Sub

                Else
                    newEvent = frmPhotoEv.GetEvent

                End If

            ' The race dialog also gets the full event collection, not just the event being
            ' edited.
            Case EventTypeEnum.RaceStartGun, EventTypeEnum.RaceMark, EventTypeEnum.RaceFinish
                frmRaceEv.InitializeFormForUpdate(e, AppState.Data.Events)
                frmRaceEv.Visible = False
                Dim result As DialogResult = frmRaceEv.ShowDialog(Me)
                If frmRaceEv.Ok = False Then
                    Exit Sub
                Else
                    newEvent = frmRaceEv.GetEvent
                End If

            Case EventTypeEnum.StartTesting, EventTypeEnum.StopTesting
                frmTestingEv.InitializeFormForUpdate(e)
                frmTestingEv.Visible = False
                Dim result As DialogResult = frmTestingEv.ShowDialog(Me)
                If frmTestingEv.Ok = False Then
                    Exit Sub
                Else
                    newEvent = frmTestingEv.GetEvent
                End If
        End Select

        If IsNothing(newEvent) Then
            'OK, done
            Exit Sub
        End If

        ' Changes to name or type alone do not count as an edit. For example, an event with the
        ' same time, attribute and comments is not replaced.
        If e.DateTime <> newEvent.DateTime Or _
            e.Attribute <> newEvent.Attribute Or _
            e.Comments <> newEvent.Comments Then
            ReplaceEvent(d, e, newEvent)
        End If
        ' Runs whether or not a replace happened, so the status is refreshed after every completed
        ' dialog.
        RefreshSailsStatus()
        AppState.ErrorHandler.Message("Cancel event end handler", MessageTypeEnum.Debug)

    End Sub

    ''' <summary>
    ''' Handler for the phase table's delete request. After confirmation it deletes the phase
    ''' matching d on start time and duration, refreshes the table, saves to XML and reports the
    ''' deletion.
    ''' </summary>
    Private Sub DeletePhase(ByVal d As clPhase) Handles frmPhTable.RequestDeletePhases

        AppState.ErrorHandler.Message("Delete phase start handler", MessageTypeEnum.Debug)

        If MsgBox("Are you sure you want to delete the following phase?" & vbCrLf & _
                IIf(d.HasPhaseType(PhaseTypeEnum.JSON), "JSON phase", "Phase") & ":" & _
                vbCrLf & Format(d.StartTime, gDateTimeFormat) & ", " & d.PhaseName & _
                    ".", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkCancel, Nothing) = MsgBoxResult.Cancel Then
            ' On cancel, focus goes back to the phase table so the user can continue there.
            frmPhTable.BringToFront()
            Dim result As Boolean = frmPhTable.Focus()
            'OK, done: the phase is kept
            Exit Sub
        End If
        If Not IsNothing(AppState.Data.Phases) AndAlso AppState.Data.Phases.Ph.Length > 0 Then
            For i As Int32 = 0 To UBound(AppState.Data.Phases.Ph)
                ' Same start-time and duration match as ReplacePhase, and also uses
                ' DeleteSinglePhase so nested phases are kept.
                If AppState.Data.Phases.Ph(i).StartTime = d.StartTime And AppState.Data.Phases.Ph(i).Duration = d.Duration Then
                    'see explanation elsewhere
                    AppState.Data.Phases.DeleteSinglePhase(d)
                    Exit For
                End If
            Next i
            frmPhTable.UpdatePhasesTable()
            'this run resets the phase table, needed otherwise cannot find phase in delete routine above
            AppState.bWriteDataToXML(Me, False)
            AppState.ShowFormMessage(frmPhTable, "Deleted " & IIf(d.HasPhaseType(PhaseTypeEnum.JSON), "JSON phase", "Phase") & ":" & vbCrLf & Format(d.StartTime, gDateTimeFormat) & ", " & d.PhaseName)
            AppState.ErrorHandler.Message("Deleted " & IIf(d.HasPhaseType(PhaseTypeEnum.JSON), "JSON phase", "Phase") & " " & Format(d.StartTime, gDateTimeFormat) & ", " & d.PhaseName, MessageTypeEnum.Status)
            'OK, done
        End If

        AppState.ErrorHandler.Message("Delete phase end handler", MessageTypeEnum.Debug)

    End Sub

    ''' <summary>
    ''' Handler for the phase table's properties request. It creates a fresh frmPhase for each
    ''' request and pre-fills it from d. Saving in that dialog raises ModifyPhase, which lands in
    ''' ReplacePhase.
    ''' </summary>
    Private Sub EditPhase(ByVal d As clPhase) Handles frmPhTable.RequestShowPhaseProperties

        AppState.ErrorHandler.Message("NewPhaseForm start handler", MessageTypeEnum.Debug)

        Dim frmPh As New frmPhase
        frmPh.Locked = False
        ' The handler is attached to this local form only. Disposing the form after the dialog
        ' closes ends the subscription along with it.
        AddHandler frmPh.ModifyPhase, AddressOf ReplacePhase
        ' Falls back to "2.5" when the box is not numeric, so the CDbl call below gets a parseable
        ' value.
        If Not modUtilities.IsNumeric(txtAutoTerminatePhaseMinutes.Text) Then
            'legacy default value
            txtAutoTerminatePhaseMinutes.Text = "2.5"
        End If
        ' ResetForm sets the defaults and flags first. InitializeFormForUpdate then fills the form
        ' from d, so d's values override the defaults.
        frmPh.ResetForm(AppState.SailVisionEnabled, AppState.AdrenaEnabled, AppState.ExpRunning, _
                        d.HasPhaseType(PhaseTypeEnum.JSON), _
                        CDbl(txtAutoTerminatePhaseMinutes.Text))
        frmPh.InitializeFormForUpdate(AppState.SailVisionEnabled, AppState.AdrenaEnabled, AppState.ExpRunning, d)
        frmPh.SailsUp = d.SailsUp  'Update 16 Nov 2011 to add sail number
        Dim result As DialogResult = frmPh.ShowDialog()
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here once
        ' the modal call returns.
        frmPh.Dispose()

        AppState.ErrorHandler.Message("NewPhaseForm end handler", MessageTypeEnum.Debug)

    End Sub

End Class
