' Keeps the sail and boat-day parts of the main form in step with the event data in AppState.Data.
' UpdateSailsStatus can be reached from any thread through RefreshSailsStatus. It reads the
' sails-up event in force now, shows it, passes it to PhaseForm and sends it over whichever UDP
' forms are switched on, then recomputes phase sails and redraws the phases table.
' EditBoatDaySettings runs the settings dialog, copies its results into BoatDay and the phases,
' and saves config, comments and events. CreateNewBoatDay closes the current events file with a
' config event and opens a new file seeded with carried-over events.
Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports AppCore
Imports CommonFilesPerf
Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesUtil
Imports MessageType = CommonFilesUtil.clErrorHandling.MessageTypeEnum

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "threads"
    ''' <summary>
    ''' Thread whose CurrentCulture ApplyCulture sets when the form loads.
    ''' </summary>
    Private _uiThread As Thread
#End Region
#Region "Form Level Variables"

    ''' <summary>
    ''' A single condition, AisEnabled and TCPtoWTPActive, drives both sizing and visibility. When
    ''' it holds, txtPefValues ends 5 pixels above the speed correction table: with that table's Top
    ''' 300 and txtPefValues.Top 100 the height is 195. Otherwise txtPefValues stretches to the
    ''' bottom of the angle table and takes the space of the hidden tables.
    ''' </summary>
    Private Sub UpdateWindTableLayout()
        If AppState.AisEnabled AndAlso AppState.frmTCP_WTP.TCPtoWTPActive Then
            txtPefValues.Height = txtCurCorWindSpeedTable.Top - txtPefValues.Top - 5
        Else
            txtPefValues.Height = txtCurCorWindAngleTable.Top + txtCurCorWindAngleTable.Height - txtPefValues.Top
        End If
        ' All five correction controls use the same condition as the resize above, so they appear
        ' and hide together with it.
        txtCurCorWindSpeedTable.Visible = AppState.AisEnabled AndAlso AppState.frmTCP_WTP.TCPtoWTPActive
        txtCurCorWindAngleTable.Visible = AppState.AisEnabled AndAlso AppState.frmTCP_WTP.TCPtoWTPActive
        btnTCPtoWTP_WindTable.Visible = AppState.AisEnabled AndAlso AppState.frmTCP_WTP.TCPtoWTPActive
        lblWindSpeedCorr.Visible = AppState.AisEnabled AndAlso AppState.frmTCP_WTP.TCPtoWTPActive
        lblWindAngleCorr.Visible = AppState.AisEnabled AndAlso AppState.frmTCP_WTP.TCPtoWTPActive
    End Sub

    ''' <summary>
    ''' lblSailsUp is checked first, then txtPefValues, since UpdateSailsStatus writes to both.
    ''' Invoke is synchronous, so a background caller waits until the UI update has finished.
    ''' </summary>
    Private Sub RefreshSailsStatus()
        If lblSailsUp.InvokeRequired Then
            lblSailsUp.Invoke(New RefreshCallback(AddressOf UpdateSailsStatus))
        ElseIf txtPefValues.InvokeRequired Then
            txtPefValues.Invoke(New RefreshCallback(AddressOf UpdateSailsStatus))
        Else
            UpdateSailsStatus()
        End If
    End Sub

    Private Sub UpdateSailsStatus()
        Dim maeCurSailsUp As clEvent
        Dim sSailsUp1 As String
        Dim maiCurSailsUp As clSailsUp
        'update current sails label
        lblSailsUp.Text = ""
        ' Both displays are cleared first. With no events, lblSailsUp ends with the fallback text
        ' set near the end and txtPefValues stays empty.
        txtPefValues.Text = ""
        If AppState.Data.HasEvents Then
            ' Uses the sails-up event in effect at the current clock time, which may be older than
            ' the latest event in the list.
            maeCurSailsUp = AppState.Data.Events.GetSailsUpEventAtTime(Now)

            If Not IsNothing(maeCurSailsUp) Then
                maiCurSailsUp = maeCurSailsUp.SailsUp.Copy
                ' The last flag follows the mnuKetchReefNumbering menu check, so toggling that
                ' menu changes the label on the next refresh.
                lblSailsUp.Text = maiCurSailsUp.Label(True, True, True, mnuKetchReefNumbering.Checked)
                If Not IsNothing(PhaseForm) Then
                    PhaseForm.SailsUp = maiCurSailsUp
                End If
                ' Sends two messages: one for the mainsail and one for the front sail, where
                ' Spinnaker wins over Headsail. When a field is empty the bare prefix is sent, so
                ' the receiver is also told when a sail is cleared.
                If AppState.SailVisionEnabled Then
                    If AppState.IsSailVisionReady AndAlso AppState.frmUDP_SV.SailVisionOn Then
                        If maiCurSailsUp.Mainsail <> "" Then
                            ' The reef part is added only when MainsailReef > 0. With Mainsail
                            ' "M1" and reef 2 the message is prefix, "M1", reef text, "2", suffix;
                            ' with reef 0 it is just prefix and "M1".
                            AppState.frmUDP_SV.SendUDP(StringTable.fv(36457) & maiCurSailsUp.Mainsail &
                                                 IIf(maiCurSailsUp.MainsailReef > 0, StringTable.fv(36468) & maiCurSailsUp.MainsailReef & StringTable.fv(2694), ""))
                        Else
                            AppState.frmUDP_SV.SendUDP(StringTable.fv(36457))
                        End If
                        If Not maiCurSailsUp.Spinnaker = "" Then
                            AppState.frmUDP_SV.SendUDP(StringTable.fv(36471) & maiCurSailsUp.Spinnaker)
                        Else
                            If Not maiCurSailsUp.Headsail = "" Then
                                AppState.frmUDP_SV.SendUDP(StringTable.fv(36471) & maiCurSailsUp.Headsail)
                            Else
                                AppState.frmUDP_SV.SendUDP(StringTable.fv(36471))
                            End If
                        End If
                    End If
                End If
                If AppState.IsAdrenaOn AndAlso AppState.frmUDP_ADRN.AdrenaOn Then
                    ' Mainsail, reef and headsail are joined by one separator, and staysail sits
                    ' between a second separator pair, with spinnaker last. This message is sent
                    ' on every refresh, whatever the sail fields hold.
                    sSailsUp1 = maiCurSailsUp.Mainsail & StringTable.fv(11150) & maiCurSailsUp.MainsailReef & StringTable.fv(11150) & maiCurSailsUp.Headsail _
                                & StringTable.fv(36484) & maiCurSailsUp.Staysail & StringTable.fv(36484)
                    sSailsUp1 = sSailsUp1 & maiCurSailsUp.Spinnaker
                    AppState.frmUDP_ADRN.SendUDP(StringTable.fv(36489) & sSailsUp1)
                End If
                If AppState.IsExpeditionOn AndAlso AppState.frmUDP_EXP.ExpeditionOn Then
                    ' Here all five fields share the same separator.
                    Dim sSailsUp As String = maiCurSailsUp.Mainsail & StringTable.fv(11150) & maiCurSailsUp.MainsailReef _
                                             & StringTable.fv(11150) & maiCurSailsUp.Headsail & StringTable.fv(11150) & maiCurSailsUp.Staysail _
                                             & StringTable.fv(11150) & maiCurSailsUp.Spinnaker
                    ' Nothing is sent when the joined field string equals one fixed table string.
                    If sSailsUp <> StringTable.fv(36506) Then
                        ' The separator inside the event comments is replaced so the comments
                        ' cannot add extra fields to the message.
                        AppState.frmUDP_EXP.SendUDP(StringTable.fv(36489) & sSailsUp & StringTable.fv(11150) & maeCurSailsUp.Comments.Replace(StringTable.fv(11150), StringTable.fv(19329)))
                    End If
                End If
            Else
                'no sails up
                If Not IsNothing(PhaseForm) Then PhaseForm.SailsUp = Nothing
            End If
            ' While calibrating, txtPefValues shows the manual-entry values in force now, with the
            ' separator replaced for display. When _manualEntryLabels is set, those labels are
            ' passed to Label.
            If _isCalibrating Then
                Dim maeData As clManualEntryValues
                maeData = AppState.Data.Events.GetManualEntryValuesAtDateTime(Now, AppState.ManualEntryPerfVars)

                If Not IsNothing(maeData) Then
                    'update the indicator label
                    If IsNothing(_manualEntryLabels) Then
                        txtPefValues.Text = maeData.Label.Replace(StringTable.fv(11150), StringTable.fv(2120))
                    Else
                        txtPefValues.Text = maeData.Label(_manualEntryLabels).Replace(StringTable.fv(11150), StringTable.fv(2120))
                    End If
                Else
                    txtPefValues.Text = ""
                End If
            End If
        End If
        ' Fallback text when no sails-up event produced a label, including the case of no events
        ' at all.
        If lblSailsUp.Text = "" Then lblSailsUp.Text = StringTable.fv(19289)
        ' Phase sails are recomputed over the whole range from Date.MinValue to the end of 2050 on
        ' every call, and the table is then redrawn. Each sails refresh therefore also costs a
        ' full pass over the phases.
        AppState.Data.Phases.UpdateSails(AppState.Data.Events, Date.MinValue, #1/1/2050 11:59:59 PM#)
        frmPhTable.UpdatePhasesTable()
    End Sub

    ''' <summary>
    ''' Hiding keeps each button's caption in its Tag and sets the text to empty; showing
    ''' restores it from the Tag. Controls other than buttons are skipped.
    ''' </summary>
    Private WriteOnly Property EventLabelsVisible As Boolean
        Set(value As Boolean)
            Dim c As Control
            Dim cBtn As Button
            ' The checkbox and the menu item are kept in step with the property value.
            chkEventButtonsLabelVisible.Checked = value
            mnuEventButtonsLabelVisible.Checked = value
            ' The Tag is written only when a button that still has text is hidden. Hiding twice in
            ' a row therefore does not overwrite the stored caption with an empty string.
            If Not value AndAlso btnDayStartStop.Text <> "" Then btnDayStartStop.Tag = btnDayStartStop.Text
            btnDayStartStop.Text = IIf(value, btnDayStartStop.Tag, "")
            For Each c In tlpEvents.Controls
                If Not TypeOf (c) Is Button Then
                Else
                    cBtn = c
                    If Not value AndAlso cBtn.Text <> "" Then cBtn.Tag = cBtn.Text
                    cBtn.Text = IIf(value, cBtn.Tag, "")
                End If
            Next
            ' The photo-event buttons follow the same hide and restore rule as the event buttons.
            For Each c In tlpEvents_Photos.Controls
                If Not TypeOf (c) Is Button Then
                Else
                    Dim photosBtn As Button = c
                    If Not value AndAlso photosBtn.Text <> "" Then photosBtn.Tag = photosBtn.Text
                    photosBtn.Text = IIf(value, photosBtn.Tag, "")
                End If
            Next
        End Set
    End Property

    Private ReadOnly Property MessageTextBox As TextBox
        Get
            Return txtMessage
        End Get
    End Property

    ''' <summary>
    ''' Rebuilds the photo table's column styles from scratch. With VSpars shown the two columns
    ''' split 50/50. Otherwise the first column takes 100% and the second 0%, which collapses the
    ''' second column, and btnVSparsEvent is disabled.
    ''' </summary>
    Private Sub SetPhotoColumns(showVSpars As Boolean)
        tlpEvents_Photos.ColumnStyles.Clear()

        If showVSpars Then
            Dim MYCOLUMN As Integer = tlpEvents_Photos.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50.0F))

            Dim sp0 As Integer = tlpEvents_Photos.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50.0F))
            btnVSparsEvent.Enabled = True
        Else
            Dim sp1 As Integer = tlpEvents_Photos.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
            Dim sp2 As Integer = tlpEvents_Photos.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 0.0F))
            btnVSparsEvent.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' When VSpars is not ready, both forms are marked as having no VSpars and the enabled flag is
    ''' not applied. Otherwise PhaseForm and frmPhotoEv both receive the same enabled value.
    ''' </summary>
    Private Sub ApplyVSparsState(enabled As Boolean, unused As Boolean)
        If Not AppState.IsVSparsReady Then
            PhaseForm.HasVSpars = False
            frmPhotoEv.HasVSpars = False
            Exit Sub
        End If
        PhaseForm.VSparsEnabled = enabled
        frmPhotoEv.VSparsEnabled = enabled
    End Sub

    ''' <summary>
    ''' Turns VSpars off in PhaseForm and frmPhotoEv when it is ready; does nothing when it is not
    ''' ready.
    ''' </summary>
    Private Sub ResetVSpars()
        If Not AppState.IsVSparsReady Then
            Exit Sub
        End If
        If Not AppState.IsVSparsReady Then
            PhaseForm.HasVSpars = False
            frmPhotoEv.HasVSpars = False
            Exit Sub
        End If
        PhaseForm.VSparsEnabled = False
        frmPhotoEv.VSparsEnabled = False
    End Sub

    ''' <summary>
    ''' Returns False on cancel, with BoatDay, phases and files left untouched. Returns True after
    ''' the dialog results are copied back, phases rechecked and config, comments and events saved;
    ''' save failures only raise warnings.
    ''' </summary>
    Private Function EditBoatDaySettings() As Boolean
        Dim dlgSettings As dlgBoatDaySettings
        Dim bSaved As Boolean
        Dim fqn As String
        Dim dbtn As Dictionary(Of String, String())
        Dim editedBoatDay As clBoatDay
        Dim ent As String

        AppState.ErrorHandler.Message(StringTable.fv(36517), MessageType.Log)
        dlgSettings = New dlgBoatDaySettings
        fqn = ""
        ' DailyComments is refreshed with boat name, date and the sails used across all events
        ' before the dialog opens, so the dialog starts from current values.
        AppState.Data.BoatDay.DailyComments.BoatName = AppState.Data.BoatDay.BoatName
        AppState.Data.BoatDay.DailyComments.dtDate = AppState.Data.BoatDay.dtDate
        AppState.Data.BoatDay.DailyComments.SailsUsed = AppState.Data.Events.GetAllSailsString
        ent = ""
        ' Technical-problem events are merged into TechnicalProblems. Each entry's time uses one
        ' format for today and another for other days, then the attribute and, if present, the
        ' comments are added.
        Dim Tech = AppState.Data.Events.GetEventsOfType(EventTypeEnum.TechnicalProblem)
        If Not IsNothing(Tech) Then
            For i = 0 To UBound(Tech)
                If Tech(i).DateTime.ToShortDateString <> Now.ToShortDateString Then
                    ent = Tech(i).DateTime.ToString(StringTable.fv(10731))
                Else
                    ent = Tech(i).DateTime.ToString(StringTable.fv(36568))
                End If
                ent &= StringTable.fv(19296) & Tech(i).Attribute & IIf(Tech(i).Comments <> "", StringTable.fv(19312) & Tech(i).Comments, "")
                ' Contains is a substring check, so an entry already present is not added again
                ' when the dialog is reopened. The separator is inserted only when the text is
                ' already non-empty.
                If Not AppState.Data.BoatDay.DailyComments.TechnicalProblems.Contains(ent) Then
                    AppState.Data.BoatDay.DailyComments.TechnicalProblems &= IIf(AppState.Data.BoatDay.DailyComments.TechnicalProblems = "", "", StringTable.fv(2120)) & ent
                End If
            Next
        End If

        ' The directory of the current events file is passed to the dialog.
        dlgSettings.Initialize(AppState.Data.BoatDay, AppState.ErrorHandler, AppState.Data.Opponents,
                         AppState.Data.BoatDayConfig.dcBoatDayConfigInventory, AppState.Data.BoatDayConfig.dcBoatDayConfig, False, Path.GetDirectoryName(AppState.Data.EventsFilePath), False)
        If dlgSettings.ShowDialog = DialogResult.Cancel Then
            dlgSettings.Dispose()
            Return False
        Else
            dbtn = dlgSettings.BoatDayConfigInventory
            ' The inventory is written to the config file only when it differs from the current
            ' one. The old entry is deleted before the save, and a failure is reported with fqn
            ' appended.
            If Not AppState.Data.BoatDayConfig.EqualTo_BoatDayConfigInventory(dbtn) Then
                AppState.Data.BoatDayConfig.dcBoatDayConfigInventory = dbtn
                AppState.Data.DeleteBoatDayConfigFromXMLFile(AppState.ConfigFilePath, fqn)
                bSaved = AppState.Data.SaveBoatDayConfigToConfigFile(AppState.ConfigFilePath, AppState.Data.BoatDayConfig.dcBoatDayConfigInventory, fqn)
                If Not bSaved Then
                    AppState.ErrorHandler.Message(StringTable.fv(36587) & fqn, MessageType.Log Or MessageType.Status Or MessageType.Popup)
                End If
            End If
            AppState.Data.BoatDayConfig.dcBoatDayConfig = dlgSettings.BoatDayConfig
            editedBoatDay = dlgSettings.BoatDay
            dlgSettings.Dispose()
            ' Only these fields come from the edited boat day; BoatName and dtDate keep their
            ' current values.
            AppState.Data.BoatDay.ConfigNum = editedBoatDay.ConfigNum
            AppState.Data.BoatDay.Location = editedBoatDay.Location
            AppState.Data.BoatDay.CrewWeight = editedBoatDay.CrewWeight
            AppState.Data.BoatDay.ExtraWeight = editedBoatDay.ExtraWeight
            AppState.Data.BoatDay.DayType = editedBoatDay.DayType
            AppState.Data.BoatDay.BoatDayDescription = editedBoatDay.BoatDayDescription
            AppState.Data.BoatDay.DailyComments = dlgSettings.DailyComments
            ' BoatName and dtDate are set again on the DailyComments object taken from the dialog,
            ' and it is marked loaded.
            AppState.Data.BoatDay.DailyComments.BoatName = AppState.Data.BoatDay.BoatName
            AppState.Data.BoatDay.DailyComments.dtDate = AppState.Data.BoatDay.dtDate
            AppState.Data.BoatDay.DailyComments.bLoaded = True
            AppState.ErrorHandler.Message(StringTable.fv(36694), MessageType.Log Or MessageType.Status)
            dlgSettings.Close()
            dlgSettings.Dispose()
            Try
                ' Errors here are ignored, so a sail list that is not loaded does not stop the
                ' save.
                AppState.Data.SailList.ConfigNum = AppState.Data.BoatDay.ConfigNum
            Catch ex As Exception
                'ignore errors if sail list isn't loaded
            End Try
            If AppState.Data.HasPhases Then
                AppState.ErrorHandler.Message(StringTable.fv(36727), MessageType.Log Or MessageType.Status)
                ' Each phase takes the new ConfigNum, has its Experimental type set or cleared to
                ' match the Experiment day type, and is then rechecked by CheckPhase with the
                ' current inventory, data points and events.
                For i As Integer = 0 To UBound(AppState.Data.Phases.Ph)
                    AppState.Data.Phases.Ph(i).ConfigNum = AppState.Data.BoatDay.ConfigNum
                    'keep the experimental phase type in step with the day type
                    If AppState.Data.BoatDay.HasDayType(DayTypeEnum.Experiment) Then
                        AppState.Data.Phases.Ph(i).HasPhaseType(PhaseTypeEnum.Experimental) = True
                    End If
                    If Not AppState.Data.BoatDay.HasDayType(DayTypeEnum.Experiment) Then
                        AppState.Data.Phases.Ph(i).HasPhaseType(PhaseTypeEnum.Experimental) = False
                    End If
                    AppState.Data.Phases.Ph(i).CheckPhase(AppState.Data.SailInventory, AppState.Data.DataPoints, AppState.Data.Events, AppState.Data.BoatDay, True,
                                                        AppState.Data.NormalPhaseLength)
                Next i
            End If
            ' fqn is cleared so a failure message shows the path from this save, not the earlier
            ' one.
            fqn = ""
            bSaved = AppState.Data.SaveBoatDayConfigToEventFile(AppState.Data.EventsFilePath, AppState.Data.BoatDayConfig.dcBoatDayConfig, fqn)
            If Not bSaved Then 'just give a warning, otherwise the application will be unusable if the network share goes down
                AppState.ErrorHandler.Message(StringTable.fv(36854) & fqn, MessageType.Log Or MessageType.Status Or MessageType.Popup)
            End If
            bSaved = AppState.Data.BoatDay.DailyComments.SaveToXMLFile(AppState.Data.EventsFilePath, False, fqn)
            If Not bSaved Then 'just give a warning, otherwise the application will be unusable if the network share goes down
                AppState.ErrorHandler.Message(StringTable.fv(36959) & fqn, MessageType.Log Or MessageType.Status Or MessageType.Popup)
            End If
            ' Events are written last, after the config and comments saves, whether or not those
            ' succeeded.
            AppState.bWriteDataToXML(Me, True)
            AppState.ErrorHandler.Message(StringTable.fv(36387), MessageType.Log Or MessageType.Status)
            Return True
        End If
    End Function

    ''' <summary>
    ''' Does nothing when subjects is Nothing. Save errors are logged and shown on the status bar,
    ''' without a popup.
    ''' </summary>
    Private Sub SaveTestPhaseSubjects(subjects As String())
        Try
            If IsNothing(subjects) Then
                Exit Sub
            End If
            Dim cs As New clConfigFile

            cs.SaveTestPhaseSubjectsX(AppState.ConfigFilePath, subjects)

        Catch ex As Exception

            AppState.ErrorHandler.Message(StringTable.fv(37060), MessageType.Log Or MessageType.Status)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the upper-cased attribute value from the first matching child of the root, so "abc"
    ''' comes back as "ABC". Returns an empty string when the element or attribute is missing or the
    ''' file fails to load, so callers cannot tell these cases apart.
    ''' </summary>
    Private Function ReadXmlConfigValue(filePath As String) As String
        AppState.ErrorHandler.Message(StringTable.fv(37163), MessageType.Log)
        Try
            Dim xml As New XDocument
            Dim s As String = ""
            xml = XDocument.Load(filePath)
            Dim xe As XElement = xml.Root

            If Not xe.Elements(StringTable.fv(37222)).Any OrElse Not xe.Element(StringTable.fv(37222)).Attributes(StringTable.fv(37237)).Any() Then Return ""
            s = xe.Element(StringTable.fv(37222)).Attribute(StringTable.fv(37237)).Value.ToString.ToUpper
            Return s
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Walks root, then two nested elements, then their matching children. The first child whose
    ''' key attribute matches decides the result: True only when a second attribute, lower-cased,
    ''' equals a table string. Later children are ignored, and a missing element along the path
    ''' throws and returns False.
    ''' </summary>
    Private Function FileContainsMatchingEntry(filePath As String) As Boolean
        Dim xml As XDocument = New XDocument()

        Try
            xml = XDocument.Load(filePath)
            Dim xe As XElement = xml.Root

            For Each x As XElement In xe.Element(StringTable.fv(37244)).Element(StringTable.fv(37261)).Elements(StringTable.fv(37278))
                If x.Attribute(StringTable.fv(37293)) = StringTable.fv(20594) Then
                    Return (x.Attribute(StringTable.fv(37302)).Value.ToString.ToLower = StringTable.fv(37313))
                End If
            Next
            Return False

        Catch ex As Exception
            'file not present or can't be read
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Order matters here: the config event is added to the current day and written to the current
    ''' file before the events are reset and the path is switched.
    ''' </summary>
    Private Sub CreateNewBoatDay(configTime As Date, dayStartTime As Date)
        AppState.ErrorHandler.Message(StringTable.fv(37322), MessageType.Log)
        Dim sFile = Path.GetFileName(AppState.Data.EventsFilePath)
        Dim sDir = Path.GetDirectoryName(AppState.Data.EventsFilePath)

        Dim newsFile = AppState.Data.BoatDay.BoatName & StringTable.fv(11269) & dayStartTime.ToString(StringTable.fv(5202)) & StringTable.fv(37389) 'fixed file name
        If File.Exists(newsFile) Then
            Exit Sub
        Else
            'file name doesn't already exist, create new file
            AppState.ErrorHandler.Message(StringTable.fv(37408) & AppState.Data.BoatDay.dtDate.ToString(StringTable.fv(19169)) & StringTable.fv(37479) & AppState.Data.BoatDay.ConfigNum, MessageType.Log Or MessageType.Status)
            ' Sails and manual values at dayStartTime are read before the events are reset, so
            ' they can be carried into the new file.
            Dim d1 As clSailsUp = AppState.Data.Events.GetSailsUpAtTime(dayStartTime)
            Dim d2 = AppState.Data.Events.GetManualEntryValuesAtDateTime(dayStartTime, AppState.ManualEntryPerfVars)

            Dim newEvent As New clEvent 'create config event
            newEvent.EventType = EventTypeEnum.Config
            newEvent.Attribute = AppState.Data.BoatDay.ConfigNum
            newEvent.DateTime = configTime.ToString(StringTable.fv(15506))
            newEvent.Comments = StringTable.fv(37492)
            AppState.Data.Events.Add(newEvent)
            AppState.bWriteDataToXML(Me, False)
            ' After the reset the day starts with ConfigNum 0 and the fixed file name.
            AppState.Data.Events.Reset()
            AppState.Data.Phases.Reset()
            AppState.Data.BoatDay.dtDate = dayStartTime.ToString(StringTable.fv(15440))
            AppState.Data.BoatDay.ConfigNum = 0
            AppState.Data.EventsFilePath = sDir & StringTable.fv(11266) & newsFile
            ' While the path exists, ConfigNum is increased and the name rebuilt with it appended,
            ' trying 1, then 2, until a free name is found. The final ConfigNum is then used as
            ' the DayStart event's attribute.
            While File.Exists(AppState.Data.EventsFilePath)
                AppState.Data.BoatDay.ConfigNum += 1
                AppState.Data.EventsFilePath = sDir & StringTable.fv(11266) & AppState.Data.BoatDay.BoatName & StringTable.fv(11269) & AppState.Data.BoatDay.dtDate.ToString(StringTable.fv(5202)) & StringTable.fv(11269) & AppState.Data.BoatDay.ConfigNum & StringTable.fv(37571)
            End While
            AppState.ErrorHandler.Message(StringTable.fv(37586) & Path.GetFileName(AppState.Data.EventsFilePath) & StringTable.fv(1308), MessageType.Log Or MessageType.Status)

            newEvent = New clEvent 'create Day Start event
            newEvent.EventType = EventTypeEnum.DayStart
            newEvent.Attribute = AppState.Data.BoatDay.ConfigNum
            newEvent.DateTime = dayStartTime.ToString(StringTable.fv(15440))
            newEvent.Comments = StringTable.fv(37492)
            AppState.Data.Events.Add(newEvent)

            ' A manual-entry event is added only when values were found at day start. A sails-up
            ' event is added only when at least one of the four sails is non-empty.
            If Not IsNothing(d2) Then
                newEvent = New clEvent 'create Manual entry event from values entered in Day Start event note
                newEvent.EventType = EventTypeEnum.ManualEntry
                newEvent.ManualEntryVars = d2
                newEvent.DateTime = dayStartTime.ToString(StringTable.fv(37635))
                newEvent.Comments = StringTable.fv(37492)
                AppState.Data.Events.Add(newEvent)
            End If
            If Not IsNothing(d1) Then
                If d1.Mainsail <> "" Or d1.Headsail <> "" Or d1.Staysail <> "" Or d1.Spinnaker <> "" Then
                    newEvent = New clEvent 'create sails up event from values entered in Day Start event note
                    newEvent.EventType = EventTypeEnum.SailsUp
                    newEvent.SailsUp = d1
                    newEvent.DateTime = dayStartTime.ToString(StringTable.fv(37674))
                    newEvent.Comments = StringTable.fv(37492)
                    AppState.Data.Events.Add(newEvent)
                End If
            End If
            ' The new events file is written first and then receives the boat-day config.
            AppState.bWriteDataToXML(Me, False)
            AppState.Data.SaveBoatDayConfigToEventFile(AppState.Data.EventsFilePath, AppState.Data.BoatDayConfig.dcBoatDayConfig, "")
            ' The form caption shows the new day's date and config number, and the same text is
            ' shown to the user.
            Text = StringTable.fv(37713) & AppState.Data.BoatDay.dtDate.ToString(StringTable.fv(19169)) & StringTable.fv(34202) & AppState.Data.BoatDay.ConfigNum
            AppState.ShowFormMessage(Me, StringTable.fv(37754) & AppState.Data.BoatDay.dtDate.ToString(StringTable.fv(19169)) & StringTable.fv(37479) & AppState.Data.BoatDay.ConfigNum)
            AppState.ErrorHandler.Message(StringTable.fv(37815), MessageType.Log)
        End If
    End Sub

    ''' <summary>
    ''' Re-invokes itself on the status strip's thread when called from another thread, then shows
    ''' the current time.
    ''' </summary>
    Private Sub UpdateStatusTime()
        If ssStatusStrip.InvokeRequired Then
            ssStatusStrip.Invoke(New RefreshCallback(AddressOf UpdateStatusTime))
        Else
            statusLabelTime.Text = Now.ToString(StringTable.fv(10731))
        End If
    End Sub

    ''' <summary>
    ''' Runs on form Load and sets only CurrentCulture, not CurrentUICulture, of the thread in
    ''' _uiThread to a fixed culture named in the string table.
    ''' </summary>
    Private Sub ApplyCulture(sender As Object, e As EventArgs) Handles MyBase.Load
        _uiThread.CurrentCulture = New CultureInfo(StringTable.fv(37894))
    End Sub

#End Region
End Class
