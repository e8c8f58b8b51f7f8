' Validates the startup form's entries when the user confirms, then builds shared state and opens
' the main event form. ConfirmAndStart checks the event folder, boat name, date and selected
' sails, then reads the performance variable settings, test phase subjects, technical problem
' types and boat day configurations from the chosen config file. It names the boat's events XML
' file from the folder, boat name, date and config number and, if that file already exists, lets
' the user carry on with it, start a new numbered file or overwrite it. Results go into Data and
' AppState. A failed check either marks a label through the error provider or shows a message, and
' many of them return early, leaving the form open for correction.
Imports System.IO
Imports CommonFilesPerf
Imports CommonFilesUtil
Imports AppCore

Partial Public Class frmStartup

#Region " WindowsFormsDesigner "

#End Region

    ''' <summary>
    ''' Runs on every click of btnDone, so each step rebuilds its state (sail list, manual entry
    ''' list, error icons) rather than adding to what an earlier, aborted click left behind.
    ''' </summary>
    Private Sub ConfirmAndStart(ByVal sender As Object, ByVal e As EventArgs) Handles btnDone.Click

        ' Clearing first removes icons from a previous attempt; the alignments put each icon
        ' beside its label, and the sails icon on the right.
        epErrorProvider.Clear()
        epErrorProvider.SetIconAlignment(lblConfigFile, ErrorIconAlignment.MiddleLeft)
        epErrorProvider.SetIconAlignment(lblEvFolder, ErrorIconAlignment.MiddleLeft)
        epErrorProvider.SetIconAlignment(lblBoatName, ErrorIconAlignment.MiddleLeft)
        epErrorProvider.SetIconAlignment(lblSelectSails, ErrorIconAlignment.MiddleRight)

        Try
            '---------------------------------------------------
            ' Checking the event file location is OK
            '---------------------------------------------------
            If Not Directory.Exists(txtEventFileDir.Text) Then
                ' Returns before anything in Data has been changed, so a bad folder leaves the
                ' boat day untouched.
                epErrorProvider.SetError(lblEvFolder, My.Resources.S_004)
                Exit Sub
            Else
                epErrorProvider.SetError(lblEvFolder, "")
            End If

            '--------------------------------------------------
            ' Carrying out the checks
            '--------------------------------------------------

            Dim dcComments As New PerformanceObjects.clDailyComments
            ' The comments object is cloned when one exists, otherwise a fresh one is used; either
            ' way BoatDay ends up holding its own instance.
            If Not IsNothing(Data.BoatDay) AndAlso Not IsNothing(Data.BoatDay.DailyComments) Then
                dcComments = Data.BoatDay.DailyComments.Clone
            End If
            Data.BoatDay.DailyComments = dcComments

            ' These copy the boat name and date as they stand before the form values are applied
            ' below; both are refreshed again once the new name and date are known.
            Data.BoatDay.DailyComments.BoatName = Data.BoatDay.BoatName

            Data.BoatDay.DailyComments.dtDate = Data.BoatDay.dtDate

            '-- Check that the boat name is OK
            Data.BoatDay.BoatName = txtBoatName.Text
            ' GetIllegalCharacters returns the offending characters, or an empty string when there
            ' are none, so the same text is appended to the error message to show the user what to
            ' remove.
            If GetIllegalCharacters(Data.BoatDay.BoatName, My.Resources.S_024) <> "" Then
                epErrorProvider.SetError(lblBoatName, My.Resources.S_005 & GetIllegalCharacters(Data.BoatDay.BoatName, My.Resources.S_024))
                Exit Sub
            End If

            ' Runs after the character check, so a blank name reaches this test and gets its own
            ' message.
            If Data.BoatDay.BoatName = "" Then
                epErrorProvider.SetError(lblBoatName, My.Resources.S_006)
                Exit Sub
            End If

            '-- Check that the date is today
            Data.BoatDay.dtDate = Format(dtpBtD_Date.Value, "dd MMM yyyy")

            ' Both sides are formatted as "dd MMM yyyy" strings, so the time of day is ignored and
            ' any time on the current day counts as today; a different day asks for confirmation,
            ' and No aborts.
            If Data.BoatDay.dtDate <> Format(Now, "dd MMM yyyy") Then
                If MsgBox(My.Resources.S_022, MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.Question, My.Resources.M_034) = MsgBoxResult.No Then
                    Exit Sub
                End If
            End If

            Dim strErrorMessage As String = ""

            ' The sail list and its text box are rebuilt from scratch on each attempt so repeated
            ' clicks do not duplicate sails.
            Data.SailList = New PerformanceObjects.clSailList
            txtSelectedSails.Text = ""


            Dim strSelSails() As String = GetSelectedSails()

            If Not IsNothing(strSelSails) Then
                For i As Integer = 0 To UBound(strSelSails)

                    ' Names are joined with line breaks, with no break before the first one; for
                    ' selections A and B the box shows "A", a new line, then "B".
                    txtSelectedSails.Text &= IIf(txtSelectedSails.Text = "", "", vbCrLf).ToString & strSelSails(i)

                    ' Each selected name is looked up in the sail inventory and the resulting sail
                    ' object is added to the list.
                    Data.SailList.AddSail(Data.SailInventory.GetSail(strSelSails(i)))
                Next i
            Else

                Dim d As DialogResult
                ' Nothing from GetSelectedSails means no sail was ticked; Yes lets the start go
                ' ahead with an empty sail list, and No returns to the form.
                d = MsgBox("No sails selected, do you want to close this dialog, switch off the unused sails later and then start the event?",
                           MsgBoxStyle.Critical Or MsgBoxStyle.YesNo Or MsgBoxStyle.Question)

                If d = DialogResult.No Then
                    Exit Sub
                End If
            End If

            '-----------------------------------
            ' Reading the configuration file

            _perfSettings = New PerformanceObjects.clPerfVarSettings

            Dim strCalibrationVersion As String = ""
            Dim strWarningMessage As String = ""

            ' On failure the message comes back in strCalibrationVersion. A result equal to
            ' resource S_007 is tolerated and the start continues; any other text is shown, marks
            ' the config file label and aborts.
            Dim OK As Boolean = _perfSettings.ReadPerfVarSettingsFromConfigFile(txtConfigFilePath.Text, False, False, False, True, True, strWarningMessage, strCalibrationVersion)

            If Not OK Then
                If strCalibrationVersion <> My.Resources.S_007 Then
                    ErrorHandler.Message(strCalibrationVersion, CommonFilesUtil.clErrorHandling.MessageTypeEnum.StandardAlert)
                    epErrorProvider.SetError(lblConfigFile, strCalibrationVersion)
                    Exit Sub
                End If
            End If

            ' Warnings do not block the start: OK continues and Cancel aborts.
            If strWarningMessage <> "" Then
                Dim d As DialogResult
                d = MsgBox(My.Resources.S_008 & strWarningMessage & My.Resources.S_021, _
                            MsgBoxStyle.Information Or MsgBoxStyle.OkCancel)

                If d = DialogResult.Cancel Then
                    Exit Sub
                End If
            End If


            Data.dcPerfVars = _perfSettings.GetPerfVars(PerformanceObjects.CalculatedPerfVarType.AllPerfVars)

            ' Reset on each attempt so only the variables of the current config end up queued for
            ' manual entry.
            AppState.ManualEntryPerfVars = New List(Of String)

            '---------------------------------
            ' Ensuring that there are no variables that are not processed automatically or that are not manually entered
            If IsNothing(Data.dcPerfVars) OrElse Data.dcPerfVars.Count = 0 Then
                ' An empty or missing variable set is reported but does not stop the start.
                ErrorHandler.Message(My.Resources.S_009, CommonFilesUtil.clErrorHandling.MessageTypeEnum.ErrorMessage)
            Else
                ' A variable may start only if it is manual entry and of one of the four listed
                ' types; those are queued in ManualEntryPerfVars, and any other variable blocks the
                ' start.
                Dim arUnprocessedVars As New ArrayList
                For Each cpv As PerformanceObjects.clPerfVariable In Data.dcPerfVars.Values
                    If Not cpv.IsManualEntry Then
                        arUnprocessedVars.Add(cpv.Name)
                    ElseIf cpv.VariableType = PerformanceObjects.PerfVarTypeEnum.DailyComment Or
                            cpv.VariableType = PerformanceObjects.PerfVarTypeEnum.Selection Or
                            cpv.VariableType = PerformanceObjects.PerfVarTypeEnum.Sequence Or
                            cpv.VariableType = PerformanceObjects.PerfVarTypeEnum.TechnicalProblem Then

                        AppState.ManualEntryPerfVars.Add(cpv.Name)

                    Else
                        arUnprocessedVars.Add(cpv.Name)
                    End If

                Next
                ' Lists every rejected variable in one message, separated by ", "; for rejected
                ' variables A, B and C the text is "A, B, C". Any rejection aborts the start.
                If arUnprocessedVars.Count > 0 Then
                    Dim strUnprocessedVars As String = arUnprocessedVars.Item(0)
                    If arUnprocessedVars.Count > 1 Then
                        For i = 1 To arUnprocessedVars.Count - 1
                            strUnprocessedVars = strUnprocessedVars & ", " & arUnprocessedVars.Item(i)
                        Next
                    End If
                    ErrorHandler.Message(My.Resources.S_020 & strUnprocessedVars & My.Resources.S_010, CommonFilesUtil.clErrorHandling.MessageTypeEnum.StandardAlert)
                    Exit Sub
                End If
            End If

            '------------------------------------------------
            ' Reading tp subjects and technical problem types

            Dim CFile As New PerformanceObjects.clConfigFile

            ' Both lists are read from the same config file and kept in AppState for the rest of
            ' the session.
            AppState.TestPhaseSubjects = CFile.ReadTestPhaseSubjectsFromConfigFileX(txtConfigFilePath.Text, "")

            AppState.TechnicalProblemTypes = CFile.ReadTechnicalProblemTypesFromConfigFile(txtConfigFilePath.Text, "")

            '-----------------
            'Setting which file to read from.

            Data.EventsFilePath = txtEventFileDir.Text & "\" & txtBoatName.Text & "_" & Format(dtpBtD_Date.Value, "yyyy-MM-dd") & "_" & Data.BoatDay.ConfigNum & ".xml"

            '-------------------------------------------------------
            ' Reading or setting the BoatDayConfig parameters

            Data.BoatDayConfig.dcBoatDayConfigInventory = Data.ReadBoatDayConfigsFromConfigFile(txtConfigFilePath.Text, strErrorMessage)

            ' A read error is reported, but the start goes on with whatever inventory was
            ' returned.
            If strErrorMessage <> "" Then
                ErrorHandler.Message(My.Resources.S_013 & strErrorMessage, CommonFilesUtil.clErrorHandling.MessageTypeEnum.ErrorMessage)
            End If

            ' With no inventory, a single entry keyed S_016 holding the one value S_017 is used,
            ' so the later location lookup always has an entry to fall back on.
            If IsNothing(Data.BoatDayConfig.dcBoatDayConfigInventory) OrElse Data.BoatDayConfig.dcBoatDayConfigInventory.Count = 0 Then
                Try
                    Data.BoatDayConfig.dcBoatDayConfigInventory = New Dictionary(Of String, String())
                    Dim strValues() As String = {My.Resources.S_017}
                    Data.BoatDayConfig.dcBoatDayConfigInventory.Add(My.Resources.S_016, strValues)
                Catch ex As Exception

                End Try
            End If

            Dim blnDeleteEventsFile As Boolean = False

            ' The selection text is only applied when no config exists yet or it has at most two
            ' entries; a fuller config is kept as it is.
            If IsNothing(Data.BoatDayConfig.dcBoatDayConfig) OrElse Data.BoatDayConfig.dcBoatDayConfig.Count <= 2 Then

                If IsNothing(Data.BoatDayConfig.dcBoatDayConfig) Then
                    Data.BoatDayConfig.dcBoatDayConfig = New Dictionary(Of String, String)
                End If

                If Not txtSelBoatDayConfig.Text = "" Then

                    Dim rBoatDayConfig() As String
                    Try
                        ' The text holds key and value items alternately, with cDelim between
                        ' them. Because i is also stepped inside the body, each pass handles one
                        ' pair: for items K1, V1, K2, V2 the passes add K1→V1 and K2→V2. A
                        ' repeated key keeps its first value. A trailing key with no value goes
                        ' out of range, and the empty Catch keeps the pairs already added.
                        rBoatDayConfig = Split(txtSelBoatDayConfig.Text, frmSelectSails.cDelim)
                        For i As Integer = 0 To UBound(rBoatDayConfig)
                            i += 1
                            If Not Data.BoatDayConfig.dcBoatDayConfig.ContainsKey(rBoatDayConfig(i - 1)) Then
                                Data.BoatDayConfig.dcBoatDayConfig.Add(rBoatDayConfig(i - 1), rBoatDayConfig(i))
                            End If
                        Next
                    Catch ex As Exception

                    End Try
                End If
            End If


            ' The comments are tied to the validated boat name and the date chosen in the picker.
            If IsNothing(Data.BoatDay.DailyComments) Then
                Data.BoatDay.DailyComments = New PerformanceObjects.clDailyComments
            End If

            Data.BoatDay.DailyComments.BoatName = Data.BoatDay.BoatName

            Data.BoatDay.DailyComments.dtDate = Data.BoatDay.dtDate

            ' The path has the form folder\Boat_yyyy-MM-dd_ConfigNum.xml, so boat "Alpha" with
            ' config number 0 gives "Alpha_<date>_0.xml" in the chosen folder.
            Data.EventsFilePath = txtEventFileDir.Text & "\" & txtBoatName.Text & "_" & Format(dtpBtD_Date.Value, "yyyy-MM-dd") & "_" & Data.BoatDay.ConfigNum & ".xml"


            Dim blnCarryOn As Boolean = False


            If File.Exists(Data.EventsFilePath) Then


                ' GetCurrentEventsFiles returns the config numbers already used for this boat and
                ' date; Nothing is replaced by {-1}, so the number offered is the last entry plus
                ' one: {0, 1} offers 2, and no files offers 0.
                Dim rConfigNum() As Integer = GetCurrentEventsFiles(txtEventFileDir.Text, txtBoatName.Text, dtpBtD_Date.Value)

                If IsNothing(rConfigNum) Then
                    ReDim rConfigNum(0)
                    rConfigNum(0) = -1
                End If

                Dim dlgR As New dlgExistingEventFile(IO.Path.GetFileName(Data.EventsFilePath), rConfigNum(UBound(rConfigNum)) + 1)

                dlgR.StartPosition = FormStartPosition.CenterParent

                ' Cancel leaves everything as it is and returns to the form.
                If dlgR.ShowDialog = DialogResult.Cancel Then
                    dlgR.Dispose()
                    Exit Sub
                End If

                Select Case dlgR.Action
                    Case ActionEnum.CarryOn
                        Dim strMessage As String = ""
                        ' Carrying on replaces the boat day, its config, events, phases and daily
                        ' comments with what the existing file holds, and reads the events against
                        ' the manual entry variables gathered above.
                        Data.BoatDay = Data.ReadBoatDayParametersFromXMLFile(Data.EventsFilePath, strErrorMessage)

                        Data.BoatDayConfig.dcBoatDayConfig = Data.ReadBoatDayConfigsFromEventFile(Data.EventsFilePath, Data.BoatDayConfig.dcBoatDayConfigInventory, strErrorMessage)

                        Data.Events.Ev = Data.ReadEventsFromXMLFile(Data.EventsFilePath, False, Nothing, Nothing, AppState.ManualEntryPerfVars, strMessage)
                        If strMessage <> "" Then
                            ErrorHandler.Message(My.Resources.S_011 & strMessage, CommonFilesUtil.clErrorHandling.MessageTypeEnum.WarningMessage)
                        End If

                        ' Only the first ErrorNoteAdded event is removed; the loop stops at once,
                        ' also because the event array has just changed.
                        If Data.HasEvents Then
                            For i = 0 To UBound(Data.Events.Ev)
                                If Data.Events.Ev(i).EventType = PerformanceObjects.EventTypeENUM.ErrorNoteAdded Then
                                    Data.Events.RemoveEvent(Data.Events.Ev(i).DateTime, Data.Events.Ev(i).EventType)
                                    Exit For
                                End If
                            Next
                        End If

                        strMessage = ""
                        Data.Phases.Ph = Data.ReadPhasesFromXMLFile(Data.EventsFilePath, strMessage)
                        If strMessage <> "" Then
                            ErrorHandler.Message(My.Resources.S_012 & strMessage, CommonFilesUtil.clErrorHandling.MessageTypeEnum.WarningMessage)
                        End If

                        Data.BoatDay.DailyComments = Data.ReadDailyCommentsFromXMLFile(Data.EventsFilePath, Nothing)
                        ' Setting this skips the config editing step below, since the config came
                        ' from the file.
                        blnCarryOn = True

                    Case ActionEnum.StartNew

                        ' A new file takes the next config number and copies the existing file's
                        ' config, then the path is rebuilt with the new number, leaving the old
                        ' file in place.
                        Data.BoatDay.ConfigNum = rConfigNum(UBound(rConfigNum)) + 1

                        Data.BoatDayConfig.dcBoatDayConfig = Data.ReadBoatDayConfigsFromEventFile(Data.EventsFilePath, Data.BoatDayConfig.dcBoatDayConfigInventory, strErrorMessage)

                        Data.EventsFilePath = txtEventFileDir.Text & "\" & txtBoatName.Text & "_" & Format(dtpBtD_Date.Value, "yyyy-MM-dd") & "_" & Data.BoatDay.ConfigNum & ".xml"

                    Case ActionEnum.Overwrite

                        If MsgBox(My.Resources.S_014, MsgBoxStyle.OkCancel Or MsgBoxStyle.Information, My.Resources.M_036) = MsgBoxResult.Cancel Then
                            dlgR.Dispose()
                            Exit Sub
                        End If

                        ' The config is read before the file is deleted; in the other order there
                        ' would be no file to read it from.
                        Data.BoatDayConfig.dcBoatDayConfig = Data.ReadBoatDayConfigsFromEventFile(Data.EventsFilePath, Data.BoatDayConfig.dcBoatDayConfigInventory, strErrorMessage)

                        File.Delete(Data.EventsFilePath)

                End Select
                dlgR.Dispose()
            End If


            ' The location is read from the S_016 entry below, and Item would throw if the key
            ' were missing, so it is added with the value S_017.
            If Not Data.BoatDayConfig.dcBoatDayConfig.ContainsKey(My.Resources.S_016) Then
                Data.BoatDayConfig.dcBoatDayConfig.Add(My.Resources.S_016, My.Resources.S_017)
            End If


            If IsNothing(Data.BoatDayConfig.dcBoatDayConfig) OrElse Data.BoatDayConfig.dcBoatDayConfig.Count = 0 Then

                Data.BoatDayConfig.dcBoatDayConfig = New Dictionary(Of String, String)

                For Each strConfigName As String In Data.BoatDayConfig.dcBoatDayConfigInventory.Keys
                    Data.BoatDayConfig.dcBoatDayConfig.Add(strConfigName, My.Resources.S_017)
                Next
            End If


            ' The boat day's location is taken from the config entry keyed S_016.
            Data.BoatDay.Location = Data.BoatDayConfig.dcBoatDayConfig.Item(My.Resources.S_016)

            If blnDeleteEventsFile Then
                If MsgBox(My.Resources.S_015, MsgBoxStyle.OkCancel Or MsgBoxStyle.Critical Or MsgBoxStyle.Question) = MsgBoxResult.Cancel Then
                    Exit Sub
                End If
            End If

            If Not blnCarryOn Then
                ' Only a fresh, new-numbered or overwritten file goes through the config editor; a
                ' resumed file keeps the config it was read with.
                OK = EditBoatDayConfig(Data.EventsFilePath, txtConfigFilePath.Text, IO.Path.GetDirectoryName(Data.EventsFilePath))
            End If


            If blnDeleteEventsFile Then
                Try
                    File.Delete(Data.EventsFilePath)
                Catch ex As Exception

                End Try
            End If

            ' The events file is written first, and the config copy below is then saved into that
            ' same path.
            Dim BoatDayTagWritten As Boolean = Data.SaveEventsFileXML(Data.EventsFilePath)

            'Save a copy of the Boat Day Config to the Event file
            OK = Data.SaveBoatDayConfigToEventFile(Data.EventsFilePath, Data.BoatDayConfig.dcBoatDayConfig, strErrorMessage)

            ' A failed config save is reported, but the event still starts.
            If Not OK Then
                ErrorHandler.Message(My.Resources.S_003 & strErrorMessage, CommonFilesUtil.clErrorHandling.MessageTypeEnum.ErrorMessage)
            End If

            ' Data is handed to AppState before the main form is shown.
            AppState.Data = Data

            AppState.ShowEVMainForm(Nothing, False)

            ' Setting the result to OK before closing tells whoever opened this dialog that the
            ' event has started; the main form is then brought in front of the other windows.
            Me.DialogResult = Windows.Forms.DialogResult.OK

            Me.Close()

            AppState.frmMain.evBringMainToFront()

        Catch ex As Exception
            ' Any unexpected error aborts the start with its message added after resource S_025;
            ' changes already made to Data remain.
            ErrorHandler.Message(My.Resources.S_025 & ex.Message, CommonFilesUtil.clErrorHandling.MessageTypeEnum.ErrorMessage)
        End Try
    End Sub


End Class
