' Event handlers for the configuration form. They export variable definitions to a text file, let
' the user pick a logged variable for a histogram, test the settings against a chosen log, copy
' the head of a log file for viewing, and detect a log's field and decimal delimiters. Many
' handlers first check bLoadingAnySettingsAndFillingControls and exit while the form is filling
' its own controls, so events raised during filling are ignored, and user edits clear
' bBeingOpened. sLocalConfigFilePath is shared by the file-picking handlers: each chosen file is
' stored there and becomes the starting point of the next dialog or autodetection. The dgOtherVars
' handlers colour cells, build tooltips and rebuild a row's settings after a checkbox click.
Imports System.IO
Imports CommonFilesPerf.PerformanceObjects.clPerfVarSettings
Imports CommonFilesUtil

Partial Public Class frmConfigFileManager
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds one text buffer from up to four sections, each switched on by its own bPrint flag,
    ''' then writes the buffer to a new file and opens it. Each section fills a fresh settings
    ''' object through its own FillClass_ routine, so one section's variables never appear in
    ''' another. Known and logged variables are listed alphabetically, while calculated and
    ''' manual-entry variables follow CalculationOrder. Any exception in filling, formatting or
    ''' writing is caught and reported through EH, so it does not reach the menu.
    ''' </summary>
    Private Sub Handles_Printout(ByVal sender As Object, ByVal e As EventArgs) Handles mnuExportAllVarsToTextFile.Click

        ' --- init
        Dim sLine As String = ""
        Dim newsettings As New CommonFilesPerf.PerformanceObjects.clPerfVarSettings
        ' Suffix counter for the fallback file name; it starts at 0, so the first numbered
        ' candidate tried carries suffix 0.
        Dim iTmp As Integer

        ' --- load a config file for the current expedition
        Try

            ' --- write title
            If bPrintKnownVars Then
                newsettings = New CommonFilesPerf.PerformanceObjects.clPerfVarSettings
                ' Populates the new, empty settings with the known variables only, so the
                ' dictionary read below holds just this section's entries.
                FillClass_KnownVars(newsettings)
                sLine &= jtr.GetJetString(108817)
                sLine &= jtr.GetJetString(108842)
                ' Keys come back sorted by name and UBound gives the last index, so the loop
                ' visits each key once; every section repeats this pattern.
                Dim KnownVarKeys = PerfUtilities.GetPerfVarKeysAlphabetical(newsettings.dcPerfVars)
                For i As Integer = 0 To UBound(KnownVarKeys, 1)
                    Dim aVar As CommonFilesPerf.PerformanceObjects.clPerfVariable = newsettings.dcPerfVars.Item(KnownVarKeys(i))
                    ' One row per variable: lookup 12160 is placed in front of it, and lookup
                    ' 57219 separates the name, log label and calculation type.
                    sLine &= jtr.GetJetString(12160) & aVar.Name & jtr.GetJetString(57219) & aVar.LabelInLog & jtr.GetJetString(57219) & aVar.CalculationType.ToString()
                Next i
            End If

            If bPrintPerfVars Then
                sLine &= jtr.GetJetString(108891)
                sLine &= jtr.GetJetString(108920)
                newsettings = New CommonFilesPerf.PerformanceObjects.clPerfVarSettings
                FillClass_PerfVars(newsettings)
                Dim PerfVarKeys = PerfUtilities.GetPerfVarKeysAlphabetical(newsettings.dcPerfVars)
                For i As Integer = 0 To UBound(PerfVarKeys, 1)
                    Dim aVar As PerformanceObjects.clPerfVariable = newsettings.dcPerfVars.Item(PerfVarKeys(i))
                    ' Logged-variable rows add type, decimals, the tack-dependent sign flag, units
                    ' and comments after the log label, in this order.
                    sLine &= jtr.GetJetString(12160) & aVar.Name & jtr.GetJetString(57219) & aVar.LabelInLog & jtr.GetJetString(57219) & aVar.VariableType.ToString() &
                        jtr.GetJetString(57219) & aVar.Decimals & jtr.GetJetString(57219) & aVar.SignDependsOnTack.ToString() & jtr.GetJetString(57219) & aVar.Units & jtr.GetJetString(57219) & aVar.Comments
                Next i
            End If

            If bPrintCalcVars Then
                sLine &= jtr.GetJetString(109025)
                sLine &= jtr.GetJetString(109064)

                newsettings = New CommonFilesPerf.PerformanceObjects.clPerfVarSettings
                FillClass_CalcVars(newsettings)
                Dim CalcVarsKeys = PerfUtilities.GetPerfVarKeysAlphabetical(newsettings.dcPerfVars)

                ' Reorder according to calculation order
                Dim nCalcOrders(UBound(CalcVarsKeys)) As Integer
                ' nCalcOrders(i) is read from the variable at CalcVarsKeys(i), so both arrays stay
                ' index-aligned for the reorder call; for example, keys {A, B} with orders {5, 2}
                ' pair A with 5 and B with 2.
                For i As Integer = 0 To UBound(CalcVarsKeys)
                    nCalcOrders(i) = newsettings.dcPerfVars.Item(CalcVarsKeys(i)).CalculationOrder
                Next i
                ' The alphabetical key list is replaced by the array returned from
                ' StringArray_ReorderNumerically. The loop below looks each returned key up again
                ' in dcPerfVars, so that array has to contain existing keys.
                CalcVarsKeys = StringArray_ReorderNumerically(CalcVarsKeys, nCalcOrders)

                For i As Integer = 0 To UBound(CalcVarsKeys, 1)
                    Dim aVar As PerformanceObjects.clPerfVariable = newsettings.dcPerfVars.Item(CalcVarsKeys(i))
                    ' Calculated rows put the formula right after the name, then type, decimals
                    ' and units, and end with calculation order and comments.
                    sLine &= jtr.GetJetString(12160) & aVar.Name & jtr.GetJetString(57219) & aVar.CalculationFormula & jtr.GetJetString(57219) & aVar.VariableType.ToString() & jtr.GetJetString(57219) & aVar.Decimals &
                        jtr.GetJetString(57219) & aVar.Units & jtr.GetJetString(57219) & aVar.CalculationOrder & jtr.GetJetString(57219) & aVar.Comments
                Next i
            End If

            If bPrintManualEntryVars Then
                sLine &= jtr.GetJetString(109163)
                sLine &= jtr.GetJetString(109204)
                newsettings = New CommonFilesPerf.PerformanceObjects.clPerfVarSettings
                FillClass_ManualEntryVars(newsettings)
                Dim MEVKeys = PerfUtilities.GetPerfVarKeysAlphabetical(newsettings.dcPerfVars)

                ' Reorder according to calculation order
                Dim nCalcOrders(UBound(MEVKeys)) As Integer
                For i As Integer = 0 To UBound(MEVKeys)
                    nCalcOrders(i) = newsettings.dcPerfVars.Item(MEVKeys(i)).CalculationOrder
                Next i
                ' Uses the same reordering as the calculated variables, so manual-entry rows also
                ' follow CalculationOrder rather than name.
                MEVKeys = StringArray_ReorderNumerically(MEVKeys, nCalcOrders)

                For i As Integer = 0 To UBound(MEVKeys, 1)
                    Dim aVar As PerformanceObjects.clPerfVariable = newsettings.dcPerfVars.Item(MEVKeys(i))
                    ' Manual-entry rows put type, decimals, units and order before the formula, a
                    ' different column order from calculated rows.
                    sLine &= jtr.GetJetString(12160) & aVar.Name & jtr.GetJetString(57219) & aVar.VariableType.ToString() & jtr.GetJetString(57219) & aVar.Decimals & jtr.GetJetString(57219) & aVar.Units &
                        jtr.GetJetString(57219) & aVar.CalculationOrder & jtr.GetJetString(57219) & aVar.CalculationFormula & jtr.GetJetString(57219) & aVar.Comments
                Next i
            End If

            ' --- write to disk, open notepad
            Dim sFile As String
            ' The base name from lookup 109301 is used if it is free; otherwise numbered names are
            ' tried from iTmp = 0 upward. For example, if suffixes 0 and 1 exist, the file gets
            ' suffix 2.
            If File.Exists(jtr.GetJetString(109301)) Then
                Do While File.Exists(jtr.GetJetString(109324) & iTmp & jtr.GetJetString(33044))
                    iTmp += 1
                Loop
                sFile = jtr.GetJetString(109324) & iTmp & jtr.GetJetString(33044)
            Else
                sFile = jtr.GetJetString(109301)
            End If
            ' Append is False, so any file already at sFile would be replaced, though the search
            ' above only yields a name that did not exist.
            My.Computer.FileSystem.WriteAllText(sFile, sLine, False)
            ' Reached only if the write succeeded, since a write exception jumps straight to the
            ' Catch.
            modUtilities.OpenNotepad(sFile)

        Catch ex As Exception
            ' --- exception handling
            EH.Message(jtr.GetJetString(109339) & ex.Message, clErrorHandling.MessageTypeEnum.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Lists every log label the current form settings would read, lets the user pick one, and
    ''' opens a histogram of that column. Settings come from get_NewSettingsAndFillFromForm, so
    ''' unsaved edits on the form are included.
    ''' </summary>
    Private Sub Handles_ViewContinuousLogHist(ByVal sender As Object, ByVal e As EventArgs) Handles mnuViewDataHistogram.Click

        Dim PerfVars = Me.get_NewSettingsAndFillFromForm()
        Dim ListsOfVars = New List(Of String)

        ' Add GPS or GPS Lat and Lon
        If PerfVars.bGPSLatLonInSameField Then
            ' GPS position comes either from one combined field or from separate latitude and
            ' longitude fields, depending on bGPSLatLonInSameField. Empty labels are skipped, so
            ' the list never holds a blank entry.
            If PerfVars.pvGPSPos.LabelInLog <> "" Then ListsOfVars.Add(PerfVars.pvGPSPos.LabelInLog)
        Else
            If PerfVars.pvGPSLat.LabelInLog <> "" Then ListsOfVars.Add(PerfVars.pvGPSLat.LabelInLog)
            If PerfVars.pvGPSLon.LabelInLog <> "" Then ListsOfVars.Add(PerfVars.pvGPSLon.LabelInLog)
        End If

        For Each aVar As PerformanceObjects.clPerfVariable In PerfVars.dcPerfVars.Values

            ' Only variables read directly from the log are offered; every other calculation type
            ' is left out of the list.
            If aVar.CalculationType = PerfVarCalculationTypeEnum.VariableInLog Then

                If aVar.LabelInLog <> "" Then ListsOfVars.Add(aVar.LabelInLog)

            End If
        Next

        ' add vars
        ListsOfVars.Sort()
        ' The sorted labels are shown in a dialog centred on this form; Cancel leaves without
        ' charting.
        Dim dlgFLG = New dlgSelectFromList(ListsOfVars, "", False, False, jtr.GetJetString(109354)) With {
            .StartPosition = FormStartPosition.CenterParent
        }
        If dlgFLG.ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub
        ' Posted as soon as the dialog is accepted, before the variable lookup and the chart.
        EH.Message(jtr.GetJetString(109393), clErrorHandling.MessageTypeEnum.Info)

        ' Defaults used when the chosen label matches no entry in dcPerfVars, such as a GPS field:
        ' one decimal, no unit, numeric.
        Dim iDecimal As Integer = 1
        Dim sUnit As String = ""
        Dim bVariableIsText As Boolean = False

        Dim selectedVarLabelInLog = dlgFLG.SelectedSingleItem

        If selectedVarLabelInLog <> "" Then

            For Each aVar As PerformanceObjects.clPerfVariable In PerfVars.dcPerfVars.Values

                ' The first variable whose LabelInLog matches supplies decimals, units and the
                ' text flag; Exit For ignores any later match.
                If selectedVarLabelInLog = aVar.LabelInLog Then

                    iDecimal = aVar.Decimals
                    sUnit = aVar.Units
                    bVariableIsText = (aVar.VariableType = PerformanceObjects.PerfVarTypeEnum.Text)
                    Exit For

                End If
            Next
            ' Runs only for a non-empty selection, so an accepted dialog with nothing chosen does
            ' nothing further.
            ViewContinuousLogHist(selectedVarLabelInLog, iDecimal, sUnit, bVariableIsText)
        End If
    End Sub

    Private Sub Handles_btnOk(ByVal sender As Object, ByVal e As EventArgs) Handles btnOk.Click
        ' Ok and Cancel differ only in the bCancelled value left on the form when it closes.
        bCancelled = False
        Me.Close()
    End Sub

    Private Sub Handles_btnCancel(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        bCancelled = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Refreshes the controls of the tab just selected by calling FillForm_PerfVarsHelper and then
    ''' that tab's FillFormAndSettings_ routine. The error strings and tpError returned by these
    ''' calls are not used here.
    ''' </summary>
    Private Sub Handles_tabChange(ByVal sender As Object, ByVal e As TabControlEventArgs) Handles tbcTabControl.Selected

        ' Selecting a tab while settings are being loaded programmatically must not trigger a
        ' refill.
        If bLoadingAnySettingsAndFillingControls Then Exit Sub

        ' Re-entrancy guard: while a fill is running, nested calls to this handler return at once
        ' until the flag is cleared at the end.
        If Me.bFillingPerfVarsTabControls Then Exit Sub
        Me.bFillingPerfVarsTabControls = True

        Me.FillForm_PerfVarsHelper()

        If tbcTabControl.SelectedTab Is tabKnownVariables Then
            Dim tpError As TabPage = Nothing
            Dim sError = Me.FillFormAndSettings_KnownVars(tpError)

        ElseIf tbcTabControl.SelectedTab Is tabPerfVars Then
            tabPerfVars.Show()
            Dim sError = Me.FillFormAndSettings_PerfVars()

        ElseIf tbcTabControl.SelectedTab Is tabCalculatedVars Then
            Dim sError = Me.FillFormAndSettings_CalcVars()

        ElseIf tbcTabControl.SelectedTab Is tabManualEntryVars Then
            Dim sError = Me.FillFormAndSettings_ManualEntryVars()

        ElseIf tbcTabControl.SelectedTab Is tabSails Then
            Dim sError = Me.FillFormAndSettings_Sails()

        ElseIf tbcTabControl.SelectedTab Is tabFileFormat Then
            Dim sError = Me.FillFormAndSettings_FileFormat()

        End If

        ' The guard flag is released here after every branch; an exception from a fill routine
        ' would skip this line and leave the flag set.
        Me.bFillingPerfVarsTabControls = False

    End Sub

    ''' <summary>
    ''' Validates the form's settings, lets the user pick a log file, then hands it to
    ''' ExtractDataFromConfigFileAndTestNewVariables. A validation failure selects the offending tab
    ''' and asks whether to continue; answering No stops before any file dialog.
    ''' </summary>
    Private Sub Handles_btnTestOnLog(ByVal sender As Object, ByVal e As EventArgs) Handles btnTestOnLog.Click

        ' --- init
        EH.Clear(clErrorHandling.MessageTypeEnum.Normal)
        EH.Message(jtr.GetJetString(109458), clErrorHandling.MessageTypeEnum.Info)
        ' tpStart and sError are filled by FillSettingsFromForm to report which tab, and which
        ' text, caused a failure.
        Dim tpStart As TabPage = Nothing
        Dim sError As String = ""
        Dim sTmpFile As String = ""

        ' --- save dialogue settings and test
        If Not Me.FillSettingsFromForm(tpStart, sError) Then
            If Not IsNothing(tpStart) Then tbcTabControl.SelectedTab = tpStart
            EH.Message(sError, clErrorHandling.MessageTypeEnum.Failure)
            ' The user may go on testing with settings that failed validation; only No ends the
            ' handler.
            If MsgBox(jtr.GetJetString(106847) & sError & jtr.GetJetString(109507), (MsgBoxStyle.Critical + MsgBoxStyle.YesNo + MsgBoxStyle.Question)) = MsgBoxResult.No Then Exit Sub
        End If

        ' --- define a file
        ofdOpenFile.FileName = ""
        ofdOpenFile.ReadOnlyChecked = True
        ofdOpenFile.Filter = jtr.GetJetString(109554)

        ' Start folder priority: the last chosen file's folder, with that file preselected, then
        ' the configured directory, then the user's documents folder.
        If File.Exists(sLocalConfigFilePath) Then
            ofdOpenFile.InitialDirectory = System.IO.Path.GetDirectoryName(sLocalConfigFilePath)
            ofdOpenFile.FileName = IO.Path.GetFileName(sLocalConfigFilePath)
        ElseIf IO.Directory.Exists(txtConfigFileDir.Text) Then
            ofdOpenFile.InitialDirectory = txtConfigFileDir.Text
        Else
            ofdOpenFile.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        End If

        ' --- select
        If ofdOpenFile.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        Else
            ' Remembered for the next dialog and for delimiter autodetection.
            sLocalConfigFilePath = ofdOpenFile.FileName
        End If

        ' --- extract data, analyze
        Me.ExtractDataFromConfigFileAndTestNewVariables(ofdOpenFile.FileName)
    End Sub

    ''' <summary>
    ''' Copies the first lines of a chosen log into a text file in the user's documents folder and
    ''' opens that file for viewing.
    ''' </summary>
    Private Sub Handles_btnGetLogFileExctract(ByVal sender As Object, ByVal e As EventArgs) Handles btnGetLogFileExctract.Click
        ' The title stays on the shared ofdOpenFile after this handler, because the test handler
        ' does not set its own.
        ofdOpenFile.Title = jtr.GetJetString(109573)
        ofdOpenFile.FileName = ""
        ofdOpenFile.ReadOnlyChecked = True
        ofdOpenFile.Filter = jtr.GetJetString(109554)

        If File.Exists(sLocalConfigFilePath) Then
            ofdOpenFile.InitialDirectory = System.IO.Path.GetDirectoryName(sLocalConfigFilePath)
            ofdOpenFile.FileName = IO.Path.GetFileName(sLocalConfigFilePath)
        ElseIf IO.Directory.Exists(txtConfigFileDir.Text) Then
            ofdOpenFile.InitialDirectory = txtConfigFileDir.Text
        Else
            ofdOpenFile.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        End If

        ' --- select
        If ofdOpenFile.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        Else
            sLocalConfigFilePath = ofdOpenFile.FileName
        End If

        ' --- load a config
        Dim sFile As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal) & jtr.GetJetString(109608)
        ' The fixed output name is deleted first. File.Delete does nothing for a missing file and
        ' throws when the file cannot be removed, for example while another program holds it open.
        Try
            File.Delete(sFile)
        Catch ex As Exception
            ' On failure, numbered names 0 through 10 are tried in turn, and the first one deleted
            ' without error is used; if all eleven fail, sFile keeps the last name tried.
            Dim i As Integer = 0
            Do
                sFile = Environment.GetFolderPath(Environment.SpecialFolder.Personal) & jtr.GetJetString(109625) & i & jtr.GetJetString(33044)
                Try
                    File.Delete(sFile)
                    Exit Do
                Catch ex2 As Exception
                End Try
                i = i + 1
            Loop While i <= 10
        End Try
        ' CreateText creates the file, or overwrites it if it exists.
        Dim file_writer As StreamWriter = File.CreateText(sFile)
        Try
            ' Uses VB file number 1; the Finally block closes it, so the number is free again for
            ' other FileOpen calls.
            FileOpen(1, ofdOpenFile.FileName, OpenMode.Input, OpenAccess.Read)
            Dim iLine As Integer = 0
            ' iLine runs from 0 to 20, so at most 21 lines are copied; a shorter file stops at
            ' EOF.
            Do While Not EOF(1) And iLine <= 20
                Dim sLine As String = LineInput(1)
                file_writer.WriteLine(sLine)
                iLine = iLine + 1
            Loop
        Catch ex As Exception
            EH.Message(ex.Message, clErrorHandling.MessageTypeEnum.Error)
            ' Exit Sub still runs the Finally block, so both files are closed, but the copy is not
            ' opened.
            Exit Sub
        Finally
            Try
                ' FileClose errors are ignored, for example when FileOpen itself failed, so the
                ' writer below is still closed.
                FileClose(1)
            Catch
            End Try
            file_writer.Close()
            file_writer.Dispose()
        End Try

        ' Short pause after the writer is closed, before the file is handed to Notepad.
        System.Threading.Thread.Sleep(100)
        OpenNotepad(sFile)

    End Sub

    ''' <summary>
    ''' Finds the field delimiter, decimal character and header line of the remembered log file. If
    ''' no file is remembered, or the remembered one no longer exists, the user is asked for a file
    ''' first. A recognised field delimiter checks the matching radio button, and the result is
    ''' reported as a success message.
    ''' </summary>
    Private Sub Handles_AutodetectFieldDelimiter(ByVal sender As Object, ByVal e As EventArgs) Handles btnF_AutodetectFieldDelimiter.Click

        ' --- init
        If sLocalConfigFilePath = "" OrElse Not IO.File.Exists(sLocalConfigFilePath) Then
            Dim dlgOpenFile As New OpenFileDialog
            ' The configured directory is used as the start folder only if it is set and exists.
            If txtConfigFileDir.Text <> "" Then If IO.Directory.Exists(txtConfigFileDir.Text) Then dlgOpenFile.InitialDirectory = txtConfigFileDir.Text
            Dim rFLG = dlgOpenFile.ShowDialog
            If rFLG = Windows.Forms.DialogResult.Cancel Then Exit Sub
            ' The chosen file replaces the remembered path, so later tests and extracts start from
            ' it.
            sLocalConfigFilePath = dlgOpenFile.FileName
        End If
        ' The wait cursor covers only the detection call and is reset before any message is shown.
        Me.Cursor = Cursors.WaitCursor
        Dim sFieldDelim As String = ""
        Dim sDecimalChar As String = ""
        ' Passed to the detection routine holding 100; the message below reports whatever value it
        ' holds after the call.
        Dim nNamesLine_1based As Integer = 100
        Dim sError As String = ""

        ' --- find
        Dim bFound As Boolean = modUtilities.AutodetectFieldAndDecimalDelimiterFromFile(sLocalConfigFilePath, sFieldDelim, sDecimalChar, nNamesLine_1based, sError)
        Me.Cursor = Cursors.Default
        If Not bFound Then
            EH.Message(jtr.GetJetString(109634) & sError, clErrorHandling.MessageTypeEnum.Warning)
            Exit Sub
        End If

        ' Both descriptions default to lookup 90232, which is shown when the detected value
        ' matches no case below.
        Dim sFieldDelimTxt As String = jtr.GetJetString(90232)
        Dim sDecimalCharTxt As String = jtr.GetJetString(90232)

        ' --- disp
        Select Case sFieldDelim
            ' Each case compares the detected delimiter with one looked-up string and checks one
            ' of the three separator radio buttons; an unmatched delimiter leaves the radio
            ' buttons unchanged.
            Case jtr.GetJetString(3493) : rdbFieldSeparatorComma.Checked = True : sFieldDelimTxt = jtr.GetJetString(90247)
            Case jtr.GetJetString(7612) : rdbFieldSeparatorSemiColumn.Checked = True : sFieldDelimTxt = jtr.GetJetString(90258)
            Case jtr.GetJetString(57219) : rdbFieldSeparatorTab.Checked = True : sFieldDelimTxt = jtr.GetJetString(90281)
        End Select
        ' Only the displayed text depends on the decimal character; no control is changed for it.
        Select Case sDecimalChar
            Case jtr.GetJetString(3493) : sDecimalCharTxt = jtr.GetJetString(90247)
            Case jtr.GetJetString(32993) : sDecimalCharTxt = jtr.GetJetString(109723)
        End Select
        EH.Message(nNamesLine_1based & jtr.GetJetString(109730) & sFieldDelimTxt &
                   jtr.GetJetString(109805) & sDecimalCharTxt, clErrorHandling.MessageTypeEnum.Success)

        ' Cleared in the same way as in the change handlers below, since a separator radio button
        ' may have been changed above.
        bBeingOpened = False

    End Sub

    Private Sub Handles_HelpDateTime(ByVal sender As Object, ByVal e As EventArgs) Handles btnF_HelpDateTime.Click
        MsgBox(jtr.GetJetString(109883), MsgBoxStyle.Information, jtr.GetJetString(110481))
    End Sub

    Private Sub Handles_KnownVar(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtMessage.MouseDoubleClick
        ' Only a Yes answer clears the message area.
        If MsgBox(jtr.GetJetString(109852), MsgBoxStyle.YesNo + MsgBoxStyle.Information) = MsgBoxResult.No Then Exit Sub
        EH.Clear(clErrorHandling.MessageTypeEnum.Normal)
    End Sub

    ''' <summary>
    ''' A key press on these date, time, GPS and separator controls clears bBeingOpened, unless the
    ''' form is filling the controls itself.
    ''' </summary>
    Private Sub Handles_FormDataRefresh_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboNameInLogFile_TIME.KeyDown, cboNameInLogFile_GPSPOS.KeyDown, cboNameInLogFile_GPSLON.KeyDown, cboNameInLogFile_GPSLAT.KeyDown, cboNameInLogFile_DATETIME.KeyDown, cboNameInLogFile_DATE.KeyDown, cboOptions_GPS.KeyDown, chkAmericanDate.KeyDown, chkDateTimeBravo.KeyDown, chkDateTimeExpedition.KeyDown, rdbDateAndTime.KeyDown, rdbDateTime.KeyDown, rdbFieldSeparatorComma.KeyDown, rdbFieldSeparatorSemiColumn.KeyDown, rdbFieldSeparatorTab.KeyDown, rdbGPS.KeyDown, rdbLatLon.KeyDown
        If Me.bLoadingAnySettingsAndFillingControls Then Exit Sub
        Me.bBeingOpened = False
    End Sub

    ''' <summary>
    ''' Same rule as the key handler, applied to mouse presses and to sail grid clicks.
    ''' </summary>
    Private Sub Handles_FormDataRefresh_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles dgSailInventory.CellMouseUp, rdbGPS.MouseDown, rdbLatLon.MouseDown, rdbFieldSeparatorTab.MouseDown, rdbFieldSeparatorSemiColumn.MouseDown, rdbFieldSeparatorComma.MouseDown, rdbDateTime.MouseDown, rdbDateAndTime.MouseDown, cboOptions_GPS.MouseDown, cboNameInLogFile_TIME.MouseDown, cboNameInLogFile_GPSPOS.MouseDown, cboNameInLogFile_GPSLON.MouseDown, cboNameInLogFile_GPSLAT.MouseDown, cboNameInLogFile_DATETIME.MouseDown, cboNameInLogFile_DATE.MouseDown, chkDateTimeExpedition.MouseDown, chkDateTimeBravo.MouseDown, chkAmericanDate.MouseDown
        If Me.bLoadingAnySettingsAndFillingControls Then Exit Sub
        Me.bBeingOpened = False
    End Sub

    ''' <summary>
    ''' Reacts to a change in a known-variable option combo by enabling or disabling the matching
    ''' log-label and true/mag combos, highlighting the refresh button and refilling the
    ''' known-variables tab. The combo's Tag is its key into the cboKV_ dictionaries, so a
    ''' registered combo needs a Tag present in them.
    ''' </summary>
    Private Sub Handles_KnownVarOptionChanged(ByVal sender As Object, ByVal e As EventArgs)
        If Me.bLoadingAnySettingsAndFillingControls Then Exit Sub
        ' cboNothing is ignored entirely, without even a refill.
        If sender Is cboNothing Then Exit Sub

        ' The GPS option combo skips the enable logic and the highlighting, but still reaches the
        ' refill below.
        If sender IsNot cboOptions_GPS Then
            Try
                Dim cboOption As ComboBox = DirectCast(sender, ComboBox)
                ' Combos not registered in dcKnownVarCombos leave the handler before anything
                ' changes, including the refill.
                If Not dcKnownVarCombos.ContainsValue(cboOption) Then Exit Sub
                Dim sKey As String = CStr(cboOption.Tag)

                ' --- enable the log label and true/mag selection only for the matching option
                If cboKV_Options(sKey).Items(cboKV_Options(sKey).SelectedIndex) <> jtr.GetJetString(91501) Then
                    ' When disabled, the true/mag combo is reset to its first item if it has any
                    ' items.
                    cboKV_NameInLogFile(sKey).Enabled = False
                    If cboKV_TrueMag(sKey).Items.Count > 0 Then cboKV_TrueMag(sKey).SelectedIndex = 0
                    cboKV_TrueMag(sKey).Enabled = False
                Else
                    cboKV_NameInLogFile(sKey).Enabled = True
                    cboKV_TrueMag(sKey).Enabled = True
                End If

                ' For the key from lookup 91954, the invert-sign checkbox is enabled only while
                ' the first option (index 0) is selected; any other choice also unchecks it.
                If sKey = jtr.GetJetString(91954) Then
                    If cboOption.SelectedIndex = 0 Then
                        chkKV_MagVar_InvertSign.Enabled = True
                    Else
                        chkKV_MagVar_InvertSign.Enabled = False
                        chkKV_MagVar_InvertSign.Checked = False
                    End If
                End If
            Catch ex As Exception
            End Try
            ' Reached even when the Try block failed, for example when SelectedIndex is -1 and
            ' Items(-1) throws, so the refresh button is still highlighted.
            btnDF_Refresh.BackColor = Color.Salmon
        End If

        Dim tpError As TabPage = Nothing
        ' Reached for the GPS option combo and for every registered combo.
        Me.FillFormAndSettings_KnownVars(tpError)
        If Not Me.bLoadingAnySettingsAndFillingControls Then Me.bBeingOpened = False
    End Sub

    ''' <summary>
    ''' General change handler for known-variable controls: it refills the tab and clears
    ''' bBeingOpened, and the returned error text is not shown.
    ''' </summary>
    Private Sub Handles_KnownVarChanged(ByVal sender As Object, ByVal e As EventArgs)
        If Me.bLoadingAnySettingsAndFillingControls Then Exit Sub
        Dim tpError As TabPage = Nothing
        Dim sError As String = Me.FillFormAndSettings_KnownVars(tpError)
        If Not Me.bLoadingAnySettingsAndFillingControls Then Me.bBeingOpened = False
    End Sub

    Private Sub Handles_FormDataRefresh_PerfVar(ByVal sender As Object, ByVal e As EventArgs) Handles chkKV_RUDDER_InvertSign.CheckedChanged, chkKV_RUDDER_SignTack.CheckedChanged, chkKV_HEEL_InvertSign.CheckedChanged, chkKV_HEEL_SignTack.CheckedChanged, chkKV_AWA_InvertSign.CheckedChanged, chkKV_AWA_SignTack.CheckedChanged, chkKV_TRIM_InvertSign.CheckedChanged
        If Me.bLoadingAnySettingsAndFillingControls Then Exit Sub
        Me.bBeingOpened = False
    End Sub

    Private Sub Handles_CountdownCheck(ByVal sender As Object, ByVal e As EventArgs) Handles chkKV_Countdown.CheckedChanged
        If Me.bLoadingAnySettingsAndFillingControls Then Exit Sub
        ' Both countdown label combos and the format checkbox are enabled exactly while the
        ' countdown checkbox is checked.
        Me.cboKV_CountdownLabel1.Enabled = chkKV_Countdown.Checked
        Me.cboKV_CountdownLabel2.Enabled = chkKV_Countdown.Checked
        chkKV_CountdownExpeditionFormat.Enabled = chkKV_Countdown.Checked
        Me.bBeingOpened = False
    End Sub

    Private Sub Handles_CountdownLabelChange(ByVal sender As Object, ByVal e As EventArgs) Handles cboKV_CountdownLabel1.SelectedIndexChanged, cboKV_CountdownLabel2.SelectedIndexChanged
        If Me.bLoadingAnySettingsAndFillingControls Then Exit Sub
        Me.bBeingOpened = False
    End Sub

    ''' <summary>
    ''' Also wired to the VMC checkbox, but the UTC offset field follows only the day/night
    ''' checkbox; a VMC change just clears bBeingOpened.
    ''' </summary>
    Private Sub Handles_DayNight(ByVal sender As Object, ByVal e As EventArgs) Handles chkKV_DayNight.CheckedChanged, chkKV_VMC.CheckedChanged
        If Me.bLoadingAnySettingsAndFillingControls Then Exit Sub
        Me.numKV_DayNightUtcOffset.Enabled = Me.chkKV_DayNight.Checked
        Me.bBeingOpened = False
    End Sub

    Private Sub Handles_OtherVars(ByVal sender As Object, ByVal e As EventArgs) Handles dgOtherVars.Resize
        Try
            ' Row heights are recomputed on each grid resize, and any exception here is swallowed.
            Me.dgOtherVars.AutoResizeRows()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Colours each dgOtherVars cell by the state of its row. Disabled rows are grey and italic,
    ''' and enabled rows with text in the lookup-40123 column are salmon. Other enabled rows are
    ''' white, except that dependent rows grey out four columns, and the name column is bold in
    ''' enabled rows.
    ''' </summary>
    Private Sub Handles_FormatOtherVars(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles dgOtherVars.CellFormatting
        If Me.bLoadingAnySettingsAndFillingControls Then Exit Sub
        ' These three reads sit outside the Try, so an exception here, such as a value that CType
        ' cannot convert to Boolean, is not caught by this handler.
        Dim r = Me.dgOtherVars.Rows.Item(e.RowIndex)
        Dim bEnabled = CType(r.Cells(jtr.GetJetString(58922)).Value, Boolean)
        ' A row counts as dependent when this cell equals lookup 3261.
        Dim bDependsOn = (r.Cells(jtr.GetJetString(27329)).Value = jtr.GetJetString(3261))

        Try
            If bEnabled Then

                ' --- fill background of enabled variables
                If r.Cells(jtr.GetJetString(40123)).Value = "" Then

                    ' Dependent rows grey out the columns named by lookups 2983, 2939, 92023 and
                    ' 92040, and keep normal colours in all other columns.
                    If bDependsOn Then
                        If Me.dgOtherVars.Columns(e.ColumnIndex).Name = jtr.GetJetString(2983) OrElse Me.dgOtherVars.Columns(e.ColumnIndex).Name = jtr.GetJetString(2939) OrElse Me.dgOtherVars.Columns(e.ColumnIndex).Name = jtr.GetJetString(92023) OrElse Me.dgOtherVars.Columns(e.ColumnIndex).Name = jtr.GetJetString(92040) Then
                            e.CellStyle.BackColor = SystemColors.ControlLight
                            e.CellStyle.ForeColor = SystemColors.ControlDark
                        Else
                            e.CellStyle.BackColor = SystemColors.Window
                            e.CellStyle.ForeColor = SystemColors.ControlText
                        End If
                    Else
                        e.CellStyle.BackColor = SystemColors.Window
                    End If
                Else
                    ' Any text in that column colours every cell of the enabled row salmon.
                    e.CellStyle.BackColor = Color.Salmon
                End If

                ' --- bold colum names, variables names
                If Me.dgOtherVars.Columns(e.ColumnIndex).Name = jtr.GetJetString(92004) Then
                    e.CellStyle.Font = Me.fntGrid_bold
                Else
                    e.CellStyle.Font = Me.fntGrid
                End If
            Else
                ' Disabled rows change only background and font; the fore colour is left as it is.
                e.CellStyle.BackColor = SystemColors.ControlLight
                e.CellStyle.Font = Me.fntGrid_ital
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Shows help for dgOtherVars cells. Rows with an empty lookup-40123 cell get a column-specific
    ''' tooltip. Other rows show that cell's text as the tooltip and, in lblProgressBar, the same
    ''' text split into parts.
    ''' </summary>
    Private Sub Handles_OtherVars_CellToolTipTextNeeded(ByVal sender As Object, ByVal e As DataGridViewCellToolTipTextNeededEventArgs) Handles dgOtherVars.CellToolTipTextNeeded

        ' The label is cleared on every call, so it only ever shows the rules of the cell the
        ' tooltip was last requested for.
        Me.lblProgressBar.Text = ""
        ' Skips loading, the new-row placeholder and row headers (ColumnIndex below 0); column
        ' headers arrive with RowIndex -1 and are handled below.
        If Me.bLoadingAnySettingsAndFillingControls Or e.RowIndex = Me.dgOtherVars.NewRowIndex Or e.ColumnIndex < 0 Then Exit Sub
        Dim row As Integer = e.RowIndex
        Dim col As Integer = e.ColumnIndex

        If row = -1 Then
            Me.lblProgressBar.Text = ""
        ElseIf Me.dgOtherVars.Rows.Item(row).Cells(jtr.GetJetString(40123)).Value = "" Then

            ' --- add a name: show extra column header info in tooltips
            e.ToolTipText = ""
            Me.lblProgressBar.Text = ""
            Select Case Me.dgOtherVars.Columns(col).Name
                Case jtr.GetJetString(4006) : e.ToolTipText = String.Format(jtr.GetJetString(110518), jtr.GetJetString(12160))
                Case jtr.GetJetString(27329) : e.ToolTipText = String.Format(jtr.GetJetString(92352), jtr.GetJetString(12160))
                ' These two columns get an empty tooltip.
                Case jtr.GetJetString(2939), jtr.GetJetString(2983)
                Case jtr.GetJetString(92023)
                    e.ToolTipText = String.Format(jtr.GetJetString(110738), jtr.GetJetString(12160)) & jtr.GetJetString(92846)
                Case jtr.GetJetString(92040)
                    e.ToolTipText = jtr.GetJetString(110898) & String.Format(jtr.GetJetString(93155), jtr.GetJetString(12160))
            End Select

        Else

            ' --- add a value: show format rules
            e.ToolTipText = Me.dgOtherVars.Rows.Item(row).Cells(jtr.GetJetString(40123)).Value
            ' Split on lookup 12160: a value with two separators yields three parts, each written
            ' to the label followed by lookup 14372.
            Dim aRules() = Split(Me.dgOtherVars.Rows.Item(row).Cells(jtr.GetJetString(40123)).Value, jtr.GetJetString(12160))
            Me.lblProgressBar.Text = ""
            Me.lblProgressBar.Visible = True

            For i As Integer = 0 To UBound(aRules)
                Me.lblProgressBar.Text &= aRules(i) & jtr.GetJetString(14372)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Handles clicks on cell contents in dgOtherVars. Editable cells are committed first, so a
    ''' clicked checkbox value is current when it is read. A click in the enable column can then
    ''' fill an empty lookup-4006 cell from the name and rebuild the row from fresh settings.
    ''' </summary>
    Private Sub Handles_OtherVars_CellClickEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgOtherVars.CellContentClick
        ' Header clicks (RowIndex -1) are ignored; any other click counts as a user edit.
        If e.RowIndex < 0 Then Exit Sub
        Me.bBeingOpened = False
        Dim iRow As Integer = e.RowIndex
        Dim iCol As Integer = e.ColumnIndex

        If Not Me.dgOtherVars.Columns(iCol).ReadOnly Then
            ' A checkbox click is not committed until the cell leaves edit mode, so committing
            ' here makes the Value read below reflect the click.
            Me.dgOtherVars.CommitEdit(DataGridViewDataErrorContexts.CurrentCellChange)
        End If

        Select Case Me.dgOtherVars.Columns(iCol).Name

            Case jtr.GetJetString(58922)

                ' --- sync enable and formula
                If Me.dgOtherVars.Rows.Item(iRow).Cells(jtr.GetJetString(58922)).Value = True Then

                    ' When a row is enabled and its lookup-4006 cell is empty, the trimmed name
                    ' from the lookup-92004 column is copied in. Characters from lookup 26532 are
                    ' replaced by lookup 30410 if any occur.
                    If Me.dgOtherVars.Rows.Item(iRow).Cells(jtr.GetJetString(4006)).Value = "" Then
                        Dim sTmp As String = Trim(Me.dgOtherVars.Rows.Item(iRow).Cells(jtr.GetJetString(92004)).Value)
                        If HasIllegalCharacter(sTmp, jtr.GetJetString(26532)) Then sTmp = ReplaceIllegalCharacters(sTmp, jtr.GetJetString(26532), jtr.GetJetString(30410))
                        Me.dgOtherVars.Rows.Item(iRow).Cells(jtr.GetJetString(4006)).Value = sTmp
                    End If
                End If

                ' Binding is suspended while settings are rebuilt from the grid and the row is
                ' refilled, then resumed.
                Me.dgOtherVars.SuspendLayout()
                Dim cmBindSettingsDG = DirectCast(BindingContext.Item(Me.dgOtherVars.DataSource), CurrencyManager)
                cmBindSettingsDG.SuspendBinding()
                Dim dcOtherVars = Me.get_NewSettingsAndFillFromForm_OtherVars()
                Me.FillForm_OtherVars(iRow, dcOtherVars)
                cmBindSettingsDG.ResumeBinding()
                Me.dgOtherVars.ResumeLayout()
                ' Makes CellFormatting recolour the row according to its new state.
                Me.dgOtherVars.InvalidateRow(iRow)

        End Select
    End Sub

End Class
