Imports System.ComponentModel
Imports AppCore
Imports CommonFilesUtil
Imports CommonFilesUtil.modUtilities
Imports CommonFilesPerf.PerformanceObjects

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'sub forms for background tasks for the user


#Region "Shutdown"

    Private Sub ConfirmAndShutdown(sender As Object, e As CancelEventArgs) Handles Me.FormClosing

        'Confirm shutdown
        If Not AppServices.CurrentDatabase.Name.ToLower.Contains(StringTable.GetString(37905)) Then
            ' Databases whose lower-cased name contains that table string close without asking.
            If MsgBox(StringTable.GetString(37920), MsgBoxStyle.Information + MsgBoxStyle.YesNo, StringTable.GetString(20946)) = MsgBoxResult.No Then
                ' Cancelling keeps the form open and skips all the cleanup below.
                e.Cancel = True
                Exit Sub
            End If
        End If

        'Log the start of the shutdown
        AppState.ErrorHandler.Message(StringTable.GetString(38007), clErrorHandling.MessageTypeEnum.Debug)

        'Cleanup event becasue operator has not recorded
        'when they have brought the unit into the harbor
        If Not IsNothing(AppState.Data.Events.Ev) Then

            ' Taken once so every closing DayStop added below carries the same time.
            Dim dtNow As DateTime = Now

            'Get the count for date/time events
            Dim DayStarts As Integer = 0
            Dim DayZeroDayStarts As Integer = 0
            Dim bDayStart As String
            For Each sbType As clEvent In AppState.Data.Events.Ev
                If sbType.EventType = EventTypeEnum.DayStart Then
                    DayStarts += 1
                    bDayStart = sbType.Attribute
                ElseIf sbType.EventType = EventTypeEnum.DayStop Then
                    DayZeroDayStarts += 1
                End If
            Next

            'Check cleanup
            If DayStarts = 0 And DayZeroDayStarts = 0 Then

                'No dates at all so create a date stamp
                ReDim Preserve AppState.Data.Events.Ev(UBound(AppState.Data.Events.Ev) + 2)
                Dim newBD As New clEvent
                newBD.EventType = EventTypeEnum.DayStart
                newBD.Attribute = 0
                ' The stamp goes five seconds before the entry in slot 0. For example, 09:00:00
                ' gives 08:59:55.
                newBD.DateTime = DateAdd(DateInterval.Second, -5, AppState.Data.Events.Ev(0).DateTime)
                newBD.Comments = StringTable.GetString(37492)
                ' The array grew by two, so the DayStart goes in the second-last slot and the
                ' DayStop in the last. The Sort below then moves the DayStart to the front.
                AppState.Data.Events.Ev(UBound(AppState.Data.Events.Ev) - 1) = newBD
                'add the day zero as last event
                Dim newEV As New clEvent
                newEV.EventType = EventTypeEnum.DayStop
                newEV.Attribute = 0
                newEV.DateTime = dtNow
                newEV.Comments = StringTable.GetString(37492)
                AppState.Data.Events.Ev(UBound(AppState.Data.Events.Ev)) = newEV

                'Sort and close
                AppState.Data.Events.Sort()

            End If

            ' The counts were taken before the block above, so once that block adds a pair this
            ' test stays false (0 = 0 + 1) and no second DayStop is added. Otherwise one more
            ' DayStart than DayStop means the last day is still open, and it is closed at shutdown
            ' time.
            If DayStarts = DayZeroDayStarts + 1 Then

                'need to add the day zero to the last action
                ReDim Preserve AppState.Data.Events.Ev(UBound(AppState.Data.Events.Ev) + 1)
                Dim newEV As New clEvent
                newEV.EventType = EventTypeEnum.DayStop
                newEV.Attribute = 0
                newEV.DateTime = dtNow
                newEV.Comments = StringTable.GetString(37492)
                AppState.Data.Events.Ev(UBound(AppState.Data.Events.Ev)) = newEV

                'Sort and close
                AppState.Data.Events.Sort()

            End If
        End If

        'Cleanup day data
        If IsNothing(AppState.Data.BoatDay.DailyComments) Then
            AppState.Data.BoatDay.DailyComments = New clDailyComments
            AppState.Data.BoatDay.DailyComments.bLoaded = False
        End If
        ' Technical problems are only copied into the daily comments when those comments were not
        ' loaded.
        If Not AppState.Data.BoatDay.DailyComments.bLoaded Then
            Dim s As String = ""
            Dim BDs() As clEvent = AppState.Data.Events.GetEventsOfType(EventTypeEnum.TechnicalProblem)
            If Not IsNothing(BDs) Then
                For i As Integer = 0 To UBound(BDs)

                    'Determine if we need to display date
                    If BDs(i).DateTime.ToShortDateString <> Now.ToShortDateString Then
                        s = BDs(i).DateTime.ToString(StringTable.GetString(10731))
                    Else
                        s = BDs(i).DateTime.ToString(StringTable.GetString(18389))
                    End If

                    'Get the body
                    s &= StringTable.GetString(19296) & BDs(i).Attribute & IIf(BDs(i).Comments <> "", StringTable.GetString(19312) & BDs(i).Comments, "").ToString()
                    ' The Contains check stops an entry from being appended twice when shutdown
                    ' runs again with the same events. The separator only goes between entries,
                    ' never before the first.
                    If Not AppState.Data.BoatDay.DailyComments.TechnicalProblems.Contains(s) Then AppState.Data.BoatDay.DailyComments.TechnicalProblems &= IIf(AppState.Data.BoatDay.DailyComments.TechnicalProblems = "", "", StringTable.GetString(2120)).ToString() & s
                Next
            End If
        End If

        'Save the form state
        AppState.bWriteDataToXML(Me, False)

        'Always show manual entry
        chkAlwaysShowPerf.Checked = mnuAlwaysShowManualEntry.Checked
        ' Menu states are copied into the checkboxes before the write below, so they are saved
        ' with the form controls.
        chkAlwaysShowCalib.Checked = mnuAlwaysShowManualCalib.Checked

        'Stop background protocols
        tmriDataNet.Stop()

        ' Export settings are copied into the controls only when the events table exists, so they
        ' are included in the write below.
        If Not IsNothing(frmEvTable) Then
            txtExportEventsDir.Text = frmEvTable.exportEventDirectory
            Try
                ' NumericUpDown.Value throws when the mask is outside the control's
                ' Minimum/Maximum. The catch then uses 65535 instead.
                numExportEventMask.Value = frmEvTable.exportEventMask
            Catch ex As Exception
                numExportEventMask.Value = 65535
            End Try
        End If

        'Write the config data
        AppState.ErrorHandler.Message(StringTable.GetString(38050), clErrorHandling.MessageTypeEnum.Debug)
        ' This runs after the checkbox, directory and mask values are set above, so their final
        ' values are written.
        WriteFormControlsToXML(AppState.LastSentMessage & StringTable.GetString(34211), _formControlValues, StringTable.GetString(34264), "")

        'Stop the status label timer
        AppState.ErrorHandler.Message(StringTable.GetString(38139), clErrorHandling.MessageTypeEnum.Debug)
        tmrStatusLabel.Stop()

        'Close all forms for shutdown
        Try : frmSailsUpEv.Locked = False : frmSailsUpEv.Close() : Catch ex As Exception : End Try
        ' Each helper form has its own Try, so a form that is Nothing or already disposed only
        ' skips itself. Locked is set False before each Close.
        Try : frmFileBckup.Locked = False : frmFileBckup.Close() : Catch ex As Exception : End Try
        Try : frmManEntryEv.Locked = False : frmManEntryEv.Close() : Catch ex As Exception : End Try
        Try : frmDayStartStopEv.Locked = False : frmDayStartStopEv.Close() : Catch ex As Exception : End Try
        Try : frmBalanceEv.Locked = False : frmBalanceEv.Close() : Catch ex As Exception : End Try
        Try : frmRaceEv.Locked = False : frmRaceEv.Close() : Catch ex As Exception : End Try
        Try : frmTechProbEv.Locked = False : frmTechProbEv.Close() : Catch ex As Exception : End Try
        Try : frmMiscEv.Locked = False : frmMiscEv.Close() : Catch ex As Exception : End Try
        Try : frmTestingEv.Locked = False : frmTestingEv.Close() : Catch ex As Exception : End Try
        Try : frmCalibEv.Locked = False : frmCalibEv.Close() : Catch ex As Exception : End Try
        Try : frmPhTable.Locked = False : frmPhTable.Close() : Catch ex As Exception : End Try
        Try : frmEvTable.Locked = False : frmEvTable.Close() : Catch ex As Exception : End Try
        Try : frmPhotoEv.Locked = False : frmPhotoEv.Close() : Catch ex As Exception : End Try
        Try : PhaseForm.Locked = False : PhaseForm.Close() : Catch ex As Exception : End Try

        'Close coonections
        Try
            If Not IsNothing(AppState.frmUDP_SailsUp) Then AppState.frmUDP_SailsUp.CloseConx()
        Catch ex As Exception
        End Try
        Try
            ' The link is closed before the form is unlocked and closed.
            If Not IsNothing(AppState.frmUDP_SV) Then
                AppState.frmUDP_SV.CloseConx()
                AppState.frmUDP_SV.Locked = False
                AppState.frmUDP_SV.Close()
            End If
        Catch ex As Exception : End Try
        Try
            ' Dispose is in its own Try, so it still runs when the close block above throws.
            If Not IsNothing(AppState.frmUDP_SV) Then AppState.frmUDP_SV.Dispose()
        Catch ex As Exception
        End Try
        Try
            If Not IsNothing(AppState.frmUDP_iDataNet) Then
                AppState.frmUDP_iDataNet.CloseConx()
                AppState.frmUDP_iDataNet.Locked = False
                AppState.frmUDP_iDataNet.Close()
            End If
        Catch ex As Exception : End Try
        Try
            If Not IsNothing(AppState.frmUDP_iDataNet) Then AppState.frmUDP_iDataNet.Dispose()
        Catch ex As Exception
        End Try
        Try
            If Not IsNothing(AppState.frmUDP_ADRN) Then
                AppState.frmUDP_ADRN.CloseConx()
                AppState.frmUDP_ADRN.Locked = False
                AppState.frmUDP_ADRN.Close()
            End If
        Catch ex As Exception : End Try
        Try
            If Not IsNothing(AppState.frmUDP_ADRN) Then AppState.frmUDP_ADRN.Dispose()
        Catch ex As Exception
        End Try
        Try
            If Not IsNothing(AppState.frmUDP_BRAVO) Then
                AppState.frmUDP_BRAVO.CloseConx()
                AppState.frmUDP_BRAVO.Locked = False
                AppState.frmUDP_BRAVO.Close()
            End If
        Catch ex As Exception : End Try
        Try
            If Not IsNothing(AppState.frmUDP_BRAVO) Then AppState.frmUDP_BRAVO.Dispose()
        Catch ex As Exception
        End Try
        Try
            If Not IsNothing(AppState.frmUDP_EXP) Then
                AppState.frmUDP_EXP.Locked = False
                AppState.frmUDP_EXP.Close()
            End If
        Catch ex As Exception : End Try
        Try
            If Not IsNothing(AppState.frmUDP_EXP) Then AppState.frmUDP_EXP.Dispose()
        Catch ex As Exception
        End Try
        Try
            If Not IsNothing(AppState.frmTCP_WTP) Then
                AppState.frmTCP_WTP.Locked = False
                AppState.frmTCP_WTP.CloseConx()
                AppState.frmTCP_WTP.Close()
            End If
        Catch ex As Exception : End Try
        Try
            If Not IsNothing(AppState.frmTCP_WTP) Then AppState.frmTCP_WTP.Dispose()
        Catch ex As Exception
        End Try
        Try
            If Not IsNothing(AppState.frmAis) Then
                AppState.frmAis.Locked = False
                AppState.frmAis.Close()
            End If
        Catch ex As Exception : End Try

        ' When this handler returns without Cancel, the form closes.
        AppState.ErrorHandler.Message(StringTable.GetString(38150), clErrorHandling.MessageTypeEnum.Debug)


        'Let Windows take over for the close


    End Sub

#End Region

#Region "Forms"


    ''' <summary>
    ''' Bring main form to front
    ''' </summary>
    Public Sub evBringMainToFront() Handles _
        frmSailsUpEv.BringMainToFront, _
        frmDayStartStopEv.BringMainToFront, _
        frmMiscEv.BringMainToFront, _
        frmTestingEv.BringMainToFront, _
        frmCalibEv.BringMainToFront, _
        frmTechProbEv.BringMainToFront, _
        frmBalanceEv.BringMainToFront, _
        frmEvTable.BringMainToFront, _
        frmPhTable.BringMainToFront, _
        PhaseForm.BringMainToFront, _
        frmFileBckup.BringMainToFront

        ' Errors are swallowed so a failure here does not surface in the helper form that raised
        ' the event.
        Try
            Dim isfocus = Me.Focus()
            Me.BringToFront()

            ' Whenever a helper form raises BringMainToFront, error-handler messages are pointed
            ' back at this form's txtMessage.
            AppState.ErrorHandler.SetTextBox(txtMessage)

        Catch ex As Exception
        End Try

    End Sub


    ''' <summary>
    ''' Single location to handle updating the data collection UI and internal data objects and related data files
    ''' </summary>
    ''' <param name="e">Performance Event to be added</param>
    Private Sub RecordEvent(ByVal d As Form, ByVal e As clEvent)
        ' Always shows the popup message. Use RecordEventDetailed to suppress it.
        RecordEventDetailed(d, e, True)
    End Sub

    ''' <summary>
    ''' Single location to handle updating the data collection UI and internal data objects and related data files
    ''' </summary>
    ''' <param name="e">Performance Event to be added</param>
    Private Sub RecordEventDetailed(ByVal d As Form, ByVal e As clEvent, ByVal bShowMessage As Boolean)

        'Splitting uop per day
        AppState.ErrorHandler.Message(StringTable.GetString(38213), clErrorHandling.MessageTypeEnum.Debug)
        If chkStartNewEventFileOnDateChange.Checked Then

            'Get the date of the last event
            If AppState.Data.HasEvents Then
                ' Sort runs after each Add in this method, so the last element is the latest event
                ' recorded here.
                Dim lastEvent As DateTime = AppState.Data.Events.Ev(UBound(AppState.Data.Events.Ev)).DateTime
                If lastEvent.Day <> e.DateTime.Day Then
                    'Start new file each new day
                    CreateNewBoatDay(lastEvent, e.DateTime)
                End If
            End If

        End If

        'Escape the delimiter in the user input so the file does not get corrupted
        e.Attribute = e.Attribute.Replace(StringTable.GetString(19326), StringTable.GetString(16616))
        ' Escaped before the Add, so the stored event, the log lines and the popup all hold the
        ' escaped text.
        e.Comments = e.Comments.Replace(StringTable.GetString(19326), StringTable.GetString(16616))

        'Add to the peerformance object
        AppState.Data.Events.Add(e)

        'Update the UI and Log Export class
        AppState.Data.Events.Sort()
        frmEvTable.UpdateEventsTable_ThreadSafe()

        'Client feedback
        AppState.bWriteDataToXML(Me, False)
        AppState.ErrorHandler.Message(StringTable.GetString(38244) & e.LabelWithAttr, clErrorHandling.MessageTypeEnum.Debug)
        AppState.ErrorHandler.Message(Format(e.DateTime, StringTable.GetString(18389)) & StringTable.GetString(19296) & e.Name & StringTable.GetString(19296) & e.Attribute & StringTable.GetString(19296) & e.Comments, clErrorHandling.MessageTypeEnum.Data)
        ' When bShowMessage is False, only the popup is skipped. Adding, sorting, saving and
        ' logging still happen.
        If bShowMessage Then AppState.ShowFormMessage(d, StringTable.GetString(38283) & Format(e.DateTime, StringTable.GetString(18389)) & StringTable.GetString(19296) & e.Name & StringTable.GetString(19296) & e.Attribute & StringTable.GetString(2120) & e.Comments)

        'Update the Buttons
        If e.EventType = EventTypeEnum.DayStart Then

            'Reset all buttons
            For Each c As Control In Me.Controls
                ' Only top-level controls are walked, so buttons inside containers keep their
                ' current Enabled state.
                If TypeOf c Is System.Windows.Forms.Button Then
                    Dim b As Button
                    b = c
                    b.Enabled = True
                End If
            Next
            ' Manual entry is disabled again when there are no performance variables, or none are
            ' loaded.
            btnManualEntryEvent.Enabled = Not IsNothing(AppState.Data.dcPerfVars) AndAlso AppState.Data.dcPerfVars.Count > 0
            btnDayStartStop.Enabled = True 'Let's allow this to be resat
            btnDayStartStop.Text = StringTable.GetString(414)
            ' The image is looked up by a key equal to the button text, so the image list key and
            ' the text string must match.
            btnDayStartStop.Image = iml32.Images(iml32.Images.IndexOfKey(StringTable.GetString(414)))

        ElseIf e.EventType = EventTypeEnum.DayStop Then

            btnDayStartStop.Text = StringTable.GetString(397)
            btnDayStartStop.Image = iml32.Images(iml32.Images.IndexOfKey(StringTable.GetString(397)))

        ElseIf e.EventType = EventTypeEnum.TechnicalProblem Then
            'Add to the autofill array
            If IsNothing(AppState.TechnicalProblemTypes) OrElse Not AppState.TechnicalProblemTypes.Contains(e.Attribute) Then
                If IsNothing(AppState.TechnicalProblemTypes) Then
                    ' With no existing array, a single slot is created.
                    ReDim AppState.TechnicalProblemTypes(0)
                Else
                    ' Grows by one. For example, 3 entries (UBound 2) become 4, and the new
                    ' attribute goes in slot 3.
                    ReDim Preserve AppState.TechnicalProblemTypes(AppState.TechnicalProblemTypes.Length)
                End If
                AppState.TechnicalProblemTypes(UBound(AppState.TechnicalProblemTypes)) = e.Attribute
            End If

        ElseIf e.IsBalanceEvent Then

            ' SailVision takes priority. The VSpars message is only considered when SailVision is
            ' disabled.
            If AppState.SailVisionEnabled Then

                ' The attribute is lower-cased but the table string is not, and Contains is
                ' case-sensitive, so the table string must be lower case to match.
                If AppState.IsSailVisionReady AndAlso AppState.frmUDP_SV.SailVisionOn AndAlso e.Attribute.ToLower.Contains(StringTable.GetString(38320)) Then

                    If e.Attribute.ToLower.Contains(StringTable.GetString(38341)) Then
                        AppState.frmUDP_SV.SendUDP(StringTable.GetString(38350))
                    Else
                        AppState.frmUDP_SV.SendUDP(StringTable.GetString(38375))
                    End If

                End If

            Else

                If AppState.IsVSparsReady AndAlso AppState.IsVSparsOn AndAlso e.Attribute.ToLower.Contains(StringTable.GetString(38406)) Then

                    'Get the current sails up to update the screen
                    Dim sailsup As clSailsUp
                    ' Balance uses the sails up at the event's own time, while the sail-change
                    ' branch below uses Now.
                    sailsup = AppState.Data.Events.GetSailsUpAtTime(e.DateTime)
                    AppState.frmUDP_VSP.SendUDP_VSpars(sailsup, e.Comments, False, True)

                End If

            End If

        ElseIf e.EventType = EventTypeEnum.SailsUp Then

            If AppState.IsBravoOn Then
                ' Each target has its own Try, so a failing Bravo update does not block the
                ' SailsUp update.
                Try
                    ' A sail change dated in the future is therefore not shown to the instruments
                    ' until that time has passed.
                    Dim sailsup = AppState.Data.Events.GetSailsUpAtTime(Now)
                    AppState.frmUDP_BRAVO.UpdateCurrentSailsUp(sailsup)
                Catch ex As Exception
                End Try
            End If

            If AppState.IsSailsUpOn Then
                Try
                    Dim sailsup = AppState.Data.Events.GetSailsUpAtTime(Now)
                    AppState.frmUDP_SailsUp.UpdateCurrentSailsUp(sailsup)
                Catch ex As Exception
                End Try
            End If

        End If

        'Refresh the sails status
        RefreshSailsStatus()

        'Record event to update the session timer
        If e.EventType = EventTypeEnum.SailsUp Or e.IsRaceEvent Then
            ' Only sails-up and race events dated after Now are queued. Past or current events
            ' are not added.
            If e.DateTime > Now Then
                _futureEventTimes.Add(e.DateTime)
            End If
        End If

    End Sub

#End Region

End Class
