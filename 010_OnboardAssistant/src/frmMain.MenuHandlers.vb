' Menu and button handlers for the main form: they open or raise child windows, mirror menu check
' marks onto matching settings checkboxes, export events and phases to text, and close the current
' events file to start a new boat-day configuration. Most handlers post status text through
' AppState.ErrorHandler, read or change the shared data in AppState.Data, and persist it with
' AppState.bWriteDataToXML. Modal settings forms are set to Visible = False before ShowDialog,
' because WinForms refuses ShowDialog on a form that is already visible. Follow-up steps such as
' starting poll timers or rebuilding the wind-table layout run only after the dialog returns.
Option Strict Off
Imports System.IO
Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesUtil
Imports CommonFilesUtil.clErrorHandling
Imports AppCore


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


#Region " Windows Form Designer generated code "

#End Region

    ''' <summary>
    ''' Forwards the button click to the menu item, so both entry points run ShowWtpTableChangeForm
    ''' and its AisEnabled gate.
    ''' </summary>
    Private Sub TriggerWtpCorrectionClick(sender As Object, e As EventArgs) Handles btnTCPtoWTP_WindTable.Click
        mnuWTPCorrection.PerformClick()
    End Sub

    ''' <summary>
    ''' Shows only the file-name part of the wind-speed table path, or a fixed string-table text
    ''' when the file is not on disk; an empty or Nothing path also takes the fallback, since
    ''' File.Exists returns False for it.
    ''' </summary>
    Private Sub ShowWindSpeedTableFile(strFile As String)

        If File.Exists(strFile) Then
            txtCurCorWindSpeedTable.Text = Path.GetFileName(strFile)
        Else
            txtCurCorWindSpeedTable.Text = StringTable.fv(19289)
        End If

    End Sub

    ''' <summary>
    ''' Same rule as ShowWindSpeedTableFile, applied to the wind-angle table textbox.
    ''' </summary>
    Private Sub ShowWindAngleTableFile(strFile As String)

        If File.Exists(strFile) Then
            txtCurCorWindAngleTable.Text = Path.GetFileName(strFile)
        Else
            txtCurCorWindAngleTable.Text = StringTable.fv(19289)
        End If

    End Sub

    Private Sub RefreshWindAngleDisplay(bActive As Boolean)
        ' The rebuild is done entirely by UpdateWindTableLayout; the bActive argument is not
        ' passed on.
        Call UpdateWindTableLayout()
    End Sub

    ''' <summary>
    ''' The check mark is set just before the View menu drops down, so it matches the splitter even
    ''' if the panel was collapsed by other code; checked means Panel2 is showing.
    ''' </summary>
    Private Sub SyncInfoPanelMenuChecked(sender As Object, e As EventArgs) Handles mnuView.DropDownOpening
        mnuView_InfoPanel.Checked = Not spltInfoPanel.Panel2Collapsed
    End Sub
    Private Sub ToggleInfoPanel(sender As Object, e As EventArgs) Handles mnuView_InfoPanel.Click
        ' Only the splitter is flipped here; the menu check mark catches up the next time the View
        ' menu opens.
        spltInfoPanel.Panel2Collapsed = Not spltInfoPanel.Panel2Collapsed
    End Sub
    Private Sub ShowEventsTable(sender As Object, e As EventArgs) Handles mnuModifyEvents.Click

        AppState.ErrorHandler.Message(StringTable.fv(28906), MessageTypeEnum.StatusUpdate)
        ' The table is refreshed through its thread-safe updater before it is shown, so the window
        ' opens with current events.
        frmEvTable.UpdateEventsTable_ThreadSafe()

        ' Show alone leaves a minimized window minimized, so it is restored first; BringToFront
        ' then raises a window that was already open.
        If frmEvTable.WindowState = FormWindowState.Minimized Then
            frmEvTable.WindowState = FormWindowState.Normal
        End If

        frmEvTable.Show()

        frmEvTable.BringToFront()

    End Sub

    Private Sub ShowPhasesTable(sender As Object, e As EventArgs) Handles mnuModifyPhases.Click

        AppState.ErrorHandler.Message(StringTable.fv(39902), MessageTypeEnum.StatusUpdate)
        ' Phases are sorted by time before UpdateSails gets the events and a window from New
        ' Date() (1 January of year 1) to 23:59:59 on 1 January 2050, which takes in every phase
        ' before that end date.
        AppState.Data.Phases.SortByTime()
        AppState.Data.Phases.UpdateSails(AppState.Data.Events, New Date(), New Date(2050, 1, 1, 23, 59, 59))

        ' The phases table is rebuilt from the updated phases before the window is shown or
        ' restored.
        frmPhTable.UpdatePhasesTable()

        If frmPhTable.WindowState = FormWindowState.Minimized Then
            frmPhTable.WindowState = FormWindowState.Normal
        End If

        frmPhTable.Show()

        frmPhTable.BringToFront()

    End Sub

    Private Sub ShowBoatDayConfig(sender As Object, e As EventArgs) Handles mnuBoatDayConfig.Click

        Dim iAns As Boolean = EditBoatDaySettings()

    End Sub
    Private Sub ExitApplication(sender As Object, e As EventArgs) Handles mnuClose.Click
        AppState.ErrorHandler.Message(StringTable.fv(39945), MessageTypeEnum.StatusUpdate)
        ' Close raises the form's closing events, so close-time handling runs exactly as it does
        ' for the window's close box.
        Me.Close()
    End Sub
    Private Sub OpenNotepadFile(sender As Object, e As EventArgs) Handles mnuViewApplicationLog.Click
        ' Any exception raised while opening the log is caught and dropped without a message.
        Try
            OpenNotepad(AppState.LogFilePath)
        Catch ex As Exception

        End Try
    End Sub
    Private Sub WriteEventsFile(sender As Object, e As EventArgs) Handles mnuWriteXML.Click
        AppState.ErrorHandler.Message(StringTable.fv(39974), MessageTypeEnum.StatusUpdate)
        ' True is passed here; the saves in StartNewEventFile and ManageSails pass False.
        AppState.bWriteDataToXML(Me, True)
    End Sub
    Private Sub ShowAboutBox(sender As Object, e As EventArgs) Handles mnuAbout.Click
        ' The about box is built per click and disposed after it closes.
        Dim f As New CommonFilesUtil.frmAboutBox

        Dim sProgramName As String = StringTable.fv(34139)

        ' One of two string-table suffixes is appended, chosen by AppState.VSparsEnabled.
        If AppState.VSparsEnabled Then
            sProgramName &= StringTable.fv(40009)
        Else
            sProgramName &= StringTable.fv(40022)
        End If

        Dim sVersionString As String = My.Application.Info.Version.Major & StringTable.fv(1308) & My.Application.Info.Version.Minor & StringTable.fv(1308) & My.Application.Info.Version.Build

        Dim sCopyright As String = My.Application.Info.Copyright.Replace(StringTable.fv(40039), "")

        Dim sbmAboutBoxLogo As System.Drawing.Icon = Me.Icon
        ' A started application passes True and the current boat number; otherwise False and 0 are
        ' passed.
        If AppState.IsStarted Then
            f.Initialize( _
            sProgramName, _
            sCopyright, _
            sVersionString, _
            AppState.StatusText, _
            True, _
            AppState.nBoatNum, _
            AppState.StartTime, _
            StringTable.fv(40060), _
            sbmAboutBoxLogo)
        Else
            Dim sImageFilename As String = ReadXmlConfigValue(AppState.LastSentMessage & StringTable.fv(34211))

            f.Initialize( _
            sProgramName, _
            sCopyright, _
            sVersionString, _
            AppState.StatusText, _
            False, _
            0, _
            AppState.StartTime, _
            StringTable.fv(40060), _
            sbmAboutBoxLogo)
        End If

        Dim d1 As DialogResult
        ' ShowDialog blocks until the box closes; a modal form is not disposed on close, so
        ' Dispose is called explicitly.
        d1 = f.ShowDialog
        f.Dispose()
    End Sub
    ''' <summary>
    ''' Ends the current events file and starts a new boat-day configuration after the user
    ''' confirms. The old file gets a NewBDCfg marker and is saved. The date and config number are
    ''' then advanced and a free file path is found. Events and phases are cleared, the new file is
    ''' seeded with events captured before the clear, and it is saved with the boat-day
    ''' configuration.
    ''' </summary>
    Private Sub StartNewEventFile(sender As Object, e As EventArgs) Handles mnuNewBtDCfg.Click

        AppState.ErrorHandler.Message(StringTable.fv(40121), MessageTypeEnum.StatusUpdate)
        Dim sName As String = Path.GetFileName(AppState.Data.EventsFilePath)
        Dim sDir As String = Path.GetDirectoryName(AppState.Data.EventsFilePath)

        Dim sNewBDConfigText As String
        Dim nNewBDCfg As Integer = AppState.Data.BoatDay.ConfigNum
        Dim bNewBtDay As Boolean = False
        ' A stored date other than today starts a new boat day, so the prompt shows today's date.
        ' If the stored date is today and ConfigNum is 2, the prompt shows that date and 3.
        If Not (Now.Date = AppState.Data.BoatDay.dtDate.Date) Then
            bNewBtDay = True
            sNewBDConfigText = AppState.Data.BoatDay.BoatName & StringTable.fv(11269) & Now.ToString(StringTable.fv(5202)) & StringTable.fv(37389)

        Else
            sNewBDConfigText = AppState.Data.BoatDay.BoatName & StringTable.fv(11269) & AppState.Data.BoatDay.dtDate.ToString(StringTable.fv(5202)) & StringTable.fv(11269) & CStr(AppState.Data.BoatDay.ConfigNum + 1) & StringTable.fv(37571)
        End If

        ' Cancel leaves every piece of state untouched; any other answer runs the switch.
        If _
         MsgBox( _
          StringTable.fv(40158) & sName & StringTable.fv(40193) & sNewBDConfigText & StringTable.fv(40256), _
          MsgBoxStyle.OkCancel + MsgBoxStyle.Information, StringTable.fv(40263)) = MsgBoxResult.Cancel Then
            'do nothing
        Else
            AppState.ErrorHandler.Message(StringTable.fv(40292), MessageTypeEnum.StatusUpdate)
            AppState.ErrorHandler.Message(StringTable.fv(37408) & AppState.Data.BoatDay.dtDate.ToString(StringTable.fv(19169)) & StringTable.fv(37479) & CStr(AppState.Data.BoatDay.ConfigNum), MessageTypeEnum.Detail)
            ' dtNow is taken once so all marker times below come from one instant. The sails-up
            ' and manual-entry snapshots are read before Events.Reset, which would discard the
            ' events they come from.
            Dim dtNow As Date = Now

            ' Save the current sails up event...
            Dim T As clSailsUp = AppState.Data.Events.GetSailsUpAtTime(dtNow)

            'Also save any manual entry values...
            Dim ManualEntryVars As clManualEntryValues = AppState.Data.Events.GetManualEntryValuesAtDateTime(dtNow, AppState.ManualEntryPerfVars)

            'Put a "New Bdcfg" event into the OLD file to mark the start of the new.
            Dim OldEv As New clEvent
            ' The marker goes into the old data one second before dtNow; its Attribute holds the
            ' old config number, since ConfigNum has not changed yet.
            OldEv.EventType = EventTypeEnum.NewBDCfg
            OldEv.Attribute = CStr(AppState.Data.BoatDay.ConfigNum)
            OldEv.DateTime = dtNow.AddSeconds(-1)
            OldEv.Comments = StringTable.fv(37492)
            AppState.Data.Events.Add(OldEv)

            ' The old data is saved while EventsFilePath still holds the old path and ConfigNum
            ' the old number.
            AppState.bWriteDataToXML(Me, False)

            ' Now do the work to start a new Boat Day Config

            If bNewBtDay Then
                ' A new day takes Now, time of day included, as its date and restarts numbering at
                ' 0; the same day just increments the number.
                AppState.Data.BoatDay.dtDate = Now
                AppState.Data.BoatDay.ConfigNum = 0
            Else
                AppState.Data.BoatDay.ConfigNum += 1
            End If

            ' Now we have the new BDCfg date and number...

            AppState.Data.EventsFilePath = Path.GetDirectoryName(AppState.Data.EventsFilePath) & StringTable.fv(11266) & AppState.Data.BoatDay.BoatName & StringTable.fv(11269) & AppState.Data.BoatDay.dtDate.ToString(StringTable.fv(5202)) & StringTable.fv(11269) & CStr(AppState.Data.BoatDay.ConfigNum) & StringTable.fv(37571)

            ' The loop bumps ConfigNum until the name is not taken, so no existing file is
            ' overwritten. If configs 0 and 1 already exist for the date, a new day starting at 0
            ' ends at 2. Each rebuild reuses the current directory, so the folder never changes.
            While File.Exists(AppState.Data.EventsFilePath)
                AppState.Data.BoatDay.ConfigNum += 1
                AppState.Data.EventsFilePath = Path.GetDirectoryName(AppState.Data.EventsFilePath) & StringTable.fv(11266) & AppState.Data.BoatDay.BoatName & StringTable.fv(11269) & AppState.Data.BoatDay.dtDate.ToString(StringTable.fv(5202)) & StringTable.fv(11269) & CStr(AppState.Data.BoatDay.ConfigNum) & StringTable.fv(37571)
            End While

            ' Remove all data from the Events array
            AppState.Data.Events.Reset()

            ' Logged only after the loop, so the message names the final file.
            AppState.ErrorHandler.Message(StringTable.fv(37586) & Path.GetFileName(AppState.Data.EventsFilePath) & StringTable.fv(1308), MessageTypeEnum.Detail)

            ' Remove all data from the Phases array
            If Not IsNothing(AppState.Data.Phases.Ph) Then

                ' Phases are replaced with a new clPhases only when the array has entries, and
                ' each slot is cleared first; a Nothing or empty array keeps the current Phases
                ' object.
                If AppState.Data.Phases.Ph.Length > 0 Then

                    Dim i As Integer
                    For i = 0 To UBound(AppState.Data.Phases.Ph)
                        AppState.Data.Phases.Ph(i) = Nothing
                    Next i

                    AppState.Data.Phases = New clPhases(AppState.Data.dcPerfVars)

                End If

            End If

            ' Add BDCfg, manual entry, and sails-up events to the new array

            ' Save a "Boat Day Config" event in case we want to write a new Events file
            Dim vNewEv As New clEvent
            ' The seeded events are stamped 3, 2 and 1 seconds before dtNow (config, manual entry,
            ' sails up), so their time order is fixed and all come before dtNow. Attribute now
            ' carries the new config number.
            vNewEv.EventType = EventTypeEnum.BoatDayConfig
            vNewEv.Attribute = CStr(AppState.Data.BoatDay.ConfigNum)
            vNewEv.DateTime = dtNow.AddSeconds(-3)
            vNewEv.Comments = StringTable.fv(37492)
            AppState.Data.Events.Add(vNewEv)

            ' The manual-entry event is added only when a snapshot was found at dtNow.
            If Not IsNothing(ManualEntryVars) Then
                'Save the manual entry values
                vNewEv = New clEvent
                vNewEv.EventType = EventTypeEnum.ManualEntry
                vNewEv.ManualEntryVars = ManualEntryVars
                vNewEv.DateTime = dtNow.AddSeconds(-2)
                vNewEv.Comments = StringTable.fv(37492)
                AppState.Data.Events.Add(vNewEv)

            End If

            ' The sails-up event is added only when a snapshot exists and at least one of its four
            ' sail names is non-empty.
            If Not IsNothing(T) Then
                ' Save the "current" sails up event array into the new event file.

                If T.Mainsail <> "" Or T.Headsail <> "" Or T.Staysail <> "" Or T.Spinnaker <> "" Then


                    vNewEv = New clEvent
                    vNewEv.EventType = EventTypeEnum.SailsUp
                    vNewEv.SailsUp = T
                    vNewEv.DateTime = dtNow.AddSeconds(-1)
                    vNewEv.Comments = StringTable.fv(37492)
                    AppState.Data.Events.Add(vNewEv)

                End If

            End If

            ' Save the data
            AppState.bWriteDataToXML(Me, False)

            Dim sBDCfgError As String = ""
            ' The boat-day configuration dictionary is written into the newly named events file
            ' after the XML save above.
            Dim bSavedBDCfg As Boolean = AppState.Data.SaveBoatDayConfigToEventFile(AppState.Data.EventsFilePath, AppState.Data.BoatDayConfig.dcBoatDayConfig, sBDCfgError)

            ' The title bar and the on-form message both show the new date and config number.
            Me.Text = StringTable.fv(37713) & AppState.Data.BoatDay.dtDate.ToString(StringTable.fv(19169)) & StringTable.fv(34202) & CStr(AppState.Data.BoatDay.ConfigNum)

            AppState.ShowFormMessage(Me, StringTable.fv(37754) & AppState.Data.BoatDay.dtDate.ToString(StringTable.fv(19169)) & StringTable.fv(37479) & CStr(AppState.Data.BoatDay.ConfigNum))

            AppState.ErrorHandler.Message(StringTable.fv(40331), MessageTypeEnum.StatusUpdate)
        End If


    End Sub
    Private Sub ToggleAlwaysShowManualEntry(sender As Object, e As EventArgs) Handles mnuAlwaysShowManualEntry.Click
        ' Only the menu-to-checkbox direction is synced here; the checkbox holds the setting the
        ' menu shows.
        mnuAlwaysShowManualEntry.Checked = Not mnuAlwaysShowManualEntry.Checked
        chkAlwaysShowPerf.Checked = mnuAlwaysShowManualEntry.Checked
    End Sub
    Private Sub ToggleAlwaysShowManualCalib(sender As Object, e As EventArgs) Handles mnuAlwaysShowManualCalib.Click
        ' Mirrors the toggled menu state onto chkAlwaysShowCalib, in the same way as the
        ' manual-entry toggle.
        mnuAlwaysShowManualCalib.Checked = Not mnuAlwaysShowManualCalib.Checked
        chkAlwaysShowCalib.Checked = mnuAlwaysShowManualCalib.Checked
    End Sub
    Private Sub ToggleStartNewEventFileOnDateChange(sender As Object, e As EventArgs) Handles mnuStartNewEventFileOnDateChange.Click
        ' Mirrors the toggled menu state onto chkStartNewEventFileOnDateChange.
        mnuStartNewEventFileOnDateChange.Checked = Not mnuStartNewEventFileOnDateChange.Checked
        chkStartNewEventFileOnDateChange.Checked = mnuStartNewEventFileOnDateChange.Checked
    End Sub
    Private Sub ShowUdpSvForm(sender As Object, e As EventArgs) Handles mnuSailVisionSettings.Click
        ' The form is only shown when it already exists; while the field is Nothing the click does
        ' nothing.
        If Not IsNothing(AppState.frmUDP_SV) Then
            AppState.frmUDP_SV.Show()
        End If
    End Sub
    Private Sub ShowUdpVspForm(sender As Object, e As EventArgs) Handles mnuVSparsSettings.Click
        If Not IsNothing(AppState.frmUDP_VSP) Then
            AppState.frmUDP_VSP.Show()
        End If
    End Sub
    Private Sub ShowUdpSailsUpForm(sender As Object, e As EventArgs) Handles mnuSailsFromUDP.Click
        If Not IsNothing(AppState.frmUDP_SailsUp) Then

            ' When any sails-up events exist, the form is first given the sails up as of Now, so
            ' it opens showing the current set.
            If AppState.Data.Events.HasEvents(EventTypeEnum.SailsUp) Then

                Dim CurrentSailsUp As clSailsUp = AppState.Data.Events.GetSailsUpAtTime(Now)
                AppState.frmUDP_SailsUp.UpdateCurrentSailsUp(CurrentSailsUp)
            End If

            AppState.frmUDP_SailsUp.Show()
        End If
    End Sub
    Private Sub ShowUdpIDataNetForm(sender As Object, e As EventArgs) Handles mnuiDataNetSettings.Click
        If Not IsNothing(AppState.frmUDP_iDataNet) Then
            AppState.frmUDP_iDataNet.Show()
        End If
    End Sub
    Private Sub ShowAdrenaForm(sender As Object, e As EventArgs) Handles mnuAdrenaSettings.Click
        ' The handler returns at once unless Adrena is enabled and frmUDP_ADRN exists.
        If Not AppState.AdrenaEnabled Then
            Exit Sub
        End If
        If IsNothing(AppState.frmUDP_ADRN) Then
            ' Do nothing
        Else
            AppState.frmUDP_ADRN.Visible = False
            AppState.frmUDP_ADRN.ShowDialog(Me)

            ' After the modal dialog closes, an enabled AdrenaOn starts tmrAdrena at 10000 ms, one
            ' tick every 10 seconds.
            If AppState.frmUDP_ADRN.AdrenaOn Then
                tmrAdrena.Interval = 10000
                tmrAdrena.Start()
            End If
        End If
    End Sub
    Private Sub ShowBravoForm(sender As Object, e As EventArgs) Handles mnuBravoSettings.Click
        ' The form is built on the first click only; later clicks skip straight to showing the
        ' existing instance.
        If IsNothing(AppState.frmUDP_BRAVO) Then

            Try
                AppState.ErrorHandler.Message(StringTable.fv(40382), MessageTypeEnum.StatusUpdate)
                AppState.frmUDP_BRAVO = New frmUDPtoBravo

                ' Locked is set before InitializeForm, which reads its settings from a path built
                ' from LastSentMessage and a string-table suffix.
                AppState.frmUDP_BRAVO.Locked = True

                ' Initialize the form
                AppState.frmUDP_BRAVO.InitializeForm(AppState.LastSentMessage & StringTable.fv(34211))

                If AppState.Data.Events.HasEvents(EventTypeEnum.SailsUp) Then

                    Dim CurrentSailsUp As clSailsUp = AppState.Data.Events.GetSailsUpAtTime(Now)
                    AppState.frmUDP_BRAVO.UpdateCurrentSailsUp(CurrentSailsUp)
                End If

                ' Each handler is removed before it is added, so it stays attached once even if
                ' this block runs again for the same instance.
                RemoveHandler AppState.frmUDP_BRAVO.BravoPerfDataArrived, AddressOf OnWindDataReceived
                RemoveHandler AppState.frmUDP_BRAVO.NewSailsUpEvent, AddressOf RecordEventDetailed

                RemoveHandler AppState.frmUDP_BRAVO.evBringMainToFront, AddressOf evBringMainToFront

                AddHandler AppState.frmUDP_BRAVO.BravoPerfDataArrived, AddressOf OnWindDataReceived
                AddHandler AppState.frmUDP_BRAVO.NewSailsUpEvent, AddressOf RecordEventDetailed

                AddHandler AppState.frmUDP_BRAVO.evBringMainToFront, AddressOf evBringMainToFront

            Catch ex As Exception
                ' Creation errors are reported and the handler exits without showing anything.
                AppState.ErrorHandler.Message(StringTable.fv(40439) & ex.Message, MessageTypeEnum.ErrorState)
                Exit Sub
            End Try

            AppState.IDataNetEnabled = True

        End If

        AppState.frmUDP_BRAVO.Visible = False
        ' Show(Me) opens it non-modally with the main form as owner, so it stays above the main
        ' form and minimizes with it.
        AppState.frmUDP_BRAVO.Show(Me)

    End Sub
    Private Sub ShowExpeditionForm(sender As Object, e As EventArgs) Handles mnuExpeditionSettings.Click
        ' Runs only while ExpRunning is set and frmUDP_EXP exists; an enabled ExpeditionOn starts
        ' tmrExpedition on a 10-second interval after the dialog closes.
        If Not AppState.ExpRunning Then
            Exit Sub
        End If

        If IsNothing(AppState.frmUDP_EXP) Then
        Else
            AppState.frmUDP_EXP.Visible = False
            Dim ans As DialogResult = AppState.frmUDP_EXP.ShowDialog(Me)

            If AppState.frmUDP_EXP.ExpeditionOn Then
                tmrExpedition.Interval = 10000
                tmrExpedition.Start()
            End If
        End If
    End Sub
    Private Sub ShowFileBackupForm(sender As Object, e As EventArgs) Handles mnuAutoFileBackup.Click
        If Not IsNothing(frmFileBckup) Then
            ' The backup form is centered and shown modally; the main form is raised again only
            ' after it closes.
            frmFileBckup.StartPosition = FormStartPosition.CenterScreen

            frmFileBckup.Visible = False

            Dim d3 As DialogResult = frmFileBckup.ShowDialog(Me)

            evBringMainToFront()
        End If

    End Sub

    Private Sub ShowWtpTableChangeForm(sender As Object, e As EventArgs) Handles mnuWTPCorrection.Click

        ' Gated by AisEnabled, so the forwarding button in TriggerWtpCorrectionClick obeys the
        ' same rule.
        If Not AppState.AisEnabled Then
            Exit Sub
        End If

        If IsNothing(AppState.frmTCP_WTP) Then

        Else
            ' The dialog is primed with the sails up as of Now before it opens.
            AppState.frmTCP_WTP.InitTableChange(AppState.Data.Events.GetSailsUpAtTime(Now))
            AppState.frmTCP_WTP.Visible = False
            AppState.frmTCP_WTP.StartPosition = FormStartPosition.CenterScreen

            Dim wtpTableChangeResult As DialogResult = AppState.frmTCP_WTP.ShowDialog(Me)

            ' The wind-table layout is rebuilt whatever the dialog result, since the tables may
            ' have changed.
            UpdateWindTableLayout()

            evBringMainToFront()

        End If

    End Sub

    Private Sub OpenEventsFolder(sender As Object, e As EventArgs) Handles mnuOpenEventFileFolder.Click
        Try
            ' A failure to open the folder is reported with a flashing error state instead of
            ' being thrown.
            Dim ans As Boolean = OpenExplorer(Path.GetDirectoryName(AppState.Data.EventsFilePath))
        Catch ex As Exception
            AppState.ErrorHandler.Message(StringTable.fv(21059) & ex.Message, MessageTypeEnum.ErrorStateFlash)

        End Try
    End Sub
    Private Sub ManageSails(sender As Object, e As EventArgs) Handles mnuManageSails.Click

        ' A new dialog is made per click and given the current sail lists, types, boat name, day
        ' start and stop times, events folder and error handler.
        Dim frmMngSails As New frmManageSails

        frmMngSails.StartPosition = FormStartPosition.CenterParent

        frmMngSails.Initialize( _
            AppState.Data.SailList, _
            AppState.Data.SailInventory, _
            False, _
            New Dictionary(Of String, Color), _
            AppState.Data.SailTypes, _
            AppState.Data.BoatDay.BoatName, _
            AppState.Data.Events.GetDayStartTime, _
            AppState.Data.Events.GetDayStopTime, _
            Path.GetDirectoryName(AppState.Data.EventsFilePath), _
            AppState.ErrorHandler _
            )

        ' The ErrorHandler handed to the dialog is pointed back at txtMessage whichever way the
        ' dialog closed.
        If frmMngSails.ShowDialog() = DialogResult.Cancel Then
            AppState.ErrorHandler.SetTextBox(txtMessage)
            frmMngSails.Dispose()
        Else
            AppState.ErrorHandler.SetTextBox(txtMessage)

            ' On OK the dialog's lists replace the app's own lists and are stamped with the
            ' current boat name and boat-day date, and marked loaded.
            AppState.Data.SailList = frmMngSails.SailList
            AppState.Data.SailList.BoatName = AppState.Data.BoatDay.BoatName
            AppState.Data.SailList.dtDate = AppState.Data.BoatDay.dtDate
            AppState.Data.SailList.bLoaded = True

            AppState.Data.SailInventory = frmMngSails.SailInventory
            AppState.Data.SailInventory.BoatName = AppState.Data.BoatDay.BoatName
            AppState.Data.SailInventory.dtDate = AppState.Data.BoatDay.dtDate
            AppState.Data.SailInventory.bLoaded = True


            ' The config file is offered an update only when the dialog reports changed sail lists
            ' and the user answers Yes.
            If frmMngSails.SailListsChanged Then
                ' Ask if he wants to sync up the config file

                If _
                    MsgBox( _
                        StringTable.fv(40502), _
                        MsgBoxStyle.YesNo Or MsgBoxStyle.Information) = MsgBoxResult.Yes _
                    Then

                    Dim otherError As String = ""

                    Dim cCFD As New clConfigFile
                    Dim bSavedToConfig As Boolean = _
                        cCFD.SaveSailInventoryToConfigFile(AppState.ConfigFilePath, _
                                AppState.Data.SailInventory.AllSails, otherError)


                    ' Success is judged by otherError being empty. Only then are the sails-up
                    ' form's comboboxes refreshed, so they list the saved inventory.
                    If otherError <> "" Then
                        AppState.ErrorHandler.Message(StringTable.fv(40601) & _
                                        otherError, MessageTypeEnum.ErrorState)
                    Else
                        frmSailsUpEv.UpdateSailsComboboxes()

                    End If

                End If

            End If

            frmMngSails.Dispose()

            ' Saved after the dialog is disposed, so the stored data includes the new sail lists.
            AppState.bWriteDataToXML(Me, False)

        End If


    End Sub

    Private Sub ToggleKetchReefNumbering(sender As Object, e As EventArgs) Handles mnuKetchReefNumbering.Click
        ' The setting goes to the checkbox and, when the form exists, to
        ' frmSailsUpEv.DoubleDigitReef.
        mnuKetchReefNumbering.Checked = Not mnuKetchReefNumbering.Checked
        chkKetchReefNumbering.Checked = mnuKetchReefNumbering.Checked
        If Not IsNothing(frmSailsUpEv) Then
            frmSailsUpEv.DoubleDigitReef = mnuKetchReefNumbering.Checked
        End If
    End Sub
    ''' <summary>
    ''' Builds one text report: an events section, then a phases section, each a header followed by
    ''' one row per item, with fields joined by the fv(40698) separator. The report is written under
    ''' the events folder and opened in Notepad. Any exception along the way is reported as an
    ''' error.
    ''' </summary>
    Private Sub ExportEventsToText(sender As Object, e As EventArgs) Handles mnuExportEventsAndPhasesToText.Click
        Try
            Dim MyOutput As String = ""
            Dim OutputFile As String
            Dim OutputFilespec As String

            If AppState.Data.HasEvents Then

                ' IIf adds the fv(2120) row separator only when text already exists, so the first
                ' line of the report has none in front of it.
                MyOutput = MyOutput & IIf(MyOutput = "", "", StringTable.fv(2120)) & StringTable.fv(40676)
                MyOutput = MyOutput & IIf(MyOutput = "", "", StringTable.fv(2120)) & StringTable.fv(40689) & StringTable.fv(40698) & StringTable.fv(40701) & StringTable.fv(40698) & StringTable.fv(13210) & StringTable.fv(40698) & StringTable.fv(40710)
                For i As Integer = 0 To UBound(AppState.Data.Events.Ev)
                    MyOutput = MyOutput & StringTable.fv(2120) & _
                              AppState.Data.Events.Ev(i).DateTime.ToString(StringTable.fv(19169)) & _
                              StringTable.fv(40698) & AppState.Data.Events.Ev(i).DateTime.ToString(StringTable.fv(18389)) & _
                              StringTable.fv(40698) & AppState.Data.Events.Ev(i).EventType.ToString
                    ' Attribute and Comments are joined with fv(2120) only when both are
                    ' non-empty, then split on it. For Attribute "A" and Comments "x", fv(2120),
                    ' "y", the row gets "A", and "x" and "y" each follow an fv(40727).
                    Dim szOutput As String = AppState.Data.Events.Ev(i).Attribute

                    If szOutput <> "" Then
                        If AppState.Data.Events.Ev(i).Comments <> "" Then
                            szOutput &= StringTable.fv(2120)
                        End If
                    End If
                    szOutput &= AppState.Data.Events.Ev(i).Comments
                    Dim vArray() As String = Split(szOutput, StringTable.fv(2120))
                    MyOutput &= StringTable.fv(40698) & vArray(0)
                    If vArray.Length > 1 Then
                        For mtt As Integer = 1 To vArray.Length - 1
                            MyOutput &= StringTable.fv(40727)
                            MyOutput &= vArray(mtt)
                        Next
                    End If
                Next i
            End If

            If AppState.Data.HasPhases Then
                MyOutput &= StringTable.fv(40738)
                MyOutput = MyOutput & IIf(MyOutput = "", "", StringTable.fv(2120)) & StringTable.fv(40689) & StringTable.fv(40698) & StringTable.fv(40759) & StringTable.fv(40698) & StringTable.fv(40770) & StringTable.fv(40698) & StringTable.fv(40710)
                ' Phases follow the same pattern, with TestSubject in place of Attribute and
                ' Duration formatted by SecondsToMinuteSecondsString.
                For i As Integer = 0 To UBound(AppState.Data.Phases.Ph)

                    MyOutput = MyOutput & StringTable.fv(2120) & _
                               AppState.Data.Phases.Ph(i).StartTime.ToString(StringTable.fv(19169)) & StringTable.fv(40698) & _
                               AppState.Data.Phases.Ph(i).StartTime.ToString(StringTable.fv(18389)) & StringTable.fv(40698) & _
                               SecondsToMinuteSecondsString(AppState.Data.Phases.Ph(i).Duration)

                    Dim szOutput As String = AppState.Data.Phases.Ph(i).TestSubject

                    If szOutput <> "" Then
                        If AppState.Data.Phases.Ph(i).Comments <> "" Then
                            szOutput &= StringTable.fv(2120)
                        End If
                    End If
                    szOutput &= AppState.Data.Phases.Ph(i).Comments
                    Dim vArray() As String = Split(szOutput, StringTable.fv(2120))
                    MyOutput &= StringTable.fv(40698) & vArray(0)
                    If vArray.Length > 1 Then
                        For mtt As Integer = 1 To vArray.Length - 1
                            MyOutput &= StringTable.fv(40727)
                            MyOutput &= vArray(mtt)
                        Next
                    End If

                Next i
            End If

            ' The export subfolder under the events folder is created when it is missing.
            OutputFile = Path.GetDirectoryName(AppState.Data.EventsFilePath) & StringTable.fv(40787)
            If Not Directory.Exists(OutputFile) Then
                Dim di As DirectoryInfo = Directory.CreateDirectory(OutputFile)
            End If

            ' The name comes from the boat-day date, so a second export for the same boat day
            ' replaces the first.
            OutputFilespec = OutputFile & StringTable.fv(11266) & AppState.Data.BoatDay.dtDate.ToString(StringTable.fv(40802)) & StringTable.fv(40819)
            If File.Exists(OutputFilespec) Then
                File.Delete(OutputFilespec)
            End If
            My.Computer.FileSystem.WriteAllText(OutputFilespec, MyOutput, False)

            OpenNotepad(OutputFilespec)
        Catch ex As Exception
            AppState.ErrorHandler.Message(StringTable.fv(40860) & ex.Message, MessageTypeEnum.ErrorState)
        End Try
    End Sub

End Class
