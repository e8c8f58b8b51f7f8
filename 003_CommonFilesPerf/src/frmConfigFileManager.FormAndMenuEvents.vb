' Backs the data-filter rows and the form and menu handlers of the configuration form. Ten filter
' rows, indexed 0 to 9 through blw and bly, each hold a variable choice, a minimum, a maximum and
' a mode choice. bmb resets the rows, bma refills their variable lists, ebs validates them, ebf
' turns valid rows into clDataFilter objects, and blo(clDataFilter()) loads filters back into the
' rows. The menu handlers open files through ofdOpenFile and import sails, manual-entry variables
' or boat-day settings, then set bki to False unless bjf is set. On closing, the form stops the
' log thread and closes the histogram windows, and it offers to save only while both bki and bkt
' are False.
Imports System.Data.OleDb
Imports CommonFilesUtil.clErrorHandling
Imports CommonFilesUtil.modUtilities
Imports CommonFilesPerf.PerformanceObjects

Partial Public Class frmConfigFileManager
    Inherits Form

#Region "Fields and Properties"

    ''' <summary>
    ''' When True, the boat-day import keeps one entry under a single key and drops all others.
    ''' </summary>
    Private bjh As Boolean
    ''' <summary>
    ''' Passed as the fourth argument of blo wherever the filter code lists its variable names, so
    ''' it decides which names the filter rows accept.
    ''' </summary>
    Private bjj As Boolean
    ''' <summary>
    ''' Set to False by the import handlers after they finish, unless bjf is set. The closing
    ''' handler shows its save prompt only when both this and bkt are False.
    ''' </summary>
    Private bki As Boolean
    Private bkt As Boolean
    ''' <summary>
    ''' On closing, the thread held here is aborted, then the code waits 100 ms and drops both
    ''' references.
    ''' </summary>
    Private ble As LogFileThreadObjects.cTestLogFile_Thread
    ''' <summary>
    ''' Every window in this list is closed when this form closes.
    ''' </summary>
    Private bll As List(Of CommonFilesUtil.frmDataHistogram)
    ''' <summary>
    ''' Set to True while bma, bmb and blo(clDataFilter()) change the filter controls from code, and
    ''' set back to False when they finish.
    ''' </summary>
    Private bln As Boolean

#End Region

#Region "Data filters"

    ''' <summary>
    ''' Refills each of the ten variable combo boxes with a blank first item and then the sorted
    ''' names. A row keeps its old choice only if that text is still in the new list. Otherwise both
    ''' of its combo boxes go back to index 0. For example, a row that showed a name no longer
    ''' returned by blo becomes blank. The method does nothing when data filtering is off or the
    ''' list is Nothing.
    ''' </summary>
    Private Sub bma()
        If HasDataFiltering Then
            Dim variableNames As String() = blo(False, True, False, bjj, False, False, False, False).ToArray()
            If Not IsNothing(variableNames) Then
                variableNames = StringArray_ReorderAlphabetically(variableNames)
                bln = True
                For filterIndex As Integer = 0 To 9
                    Dim cboVariable As ComboBox = blw(filterIndex)
                    ' The text is read before Items.Clear, because clearing the items also clears
                    ' the selection.
                    Dim currentText As String = cboVariable.Text
                    cboVariable.Items.Clear()
                    ' Index 0 is the blank item, and ebs and ebf skip any row whose SelectedIndex
                    ' is 0.
                    cboVariable.Items.Add("")
                    For nameIndex As Integer = 0 To UBound(variableNames, 1)
                        cboVariable.Items.Add(variableNames(nameIndex))
                    Next
                    If currentText <> "" AndAlso cboVariable.Items.Contains(currentText) Then
                        cboVariable.SelectedIndex = cboVariable.Items.IndexOf(currentText)
                    Else
                        cboVariable.SelectedIndex = 0
                        bly(filterIndex).SelectedIndex = 0
                    End If
                    AutosizeComboBoxDropDown(cboVariable)
                Next
                bln = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Puts all ten rows back to no variable, a range of 0 to 100 and mode index 0, and disables
    ''' their controls. Nothing happens when data filtering is off.
    ''' </summary>
    Private Sub bmb()
        If HasDataFiltering Then
            bln = True
            For filterIndex As Integer = 0 To 9
                blw(filterIndex).SelectedIndex = 0
                blw(filterIndex).Value = 0D
                bly(filterIndex).Value = 100D
                bly(filterIndex).SelectedIndex = 0
                bly(filterIndex).Enabled = False
                blw(filterIndex).Enabled = False
                bly(filterIndex).Enabled = False
            Next
            bln = False
        End If
    End Sub

    ''' <summary>
    ''' Checks rows where both the variable and the mode selections are non-zero, and marks problems
    ''' with epDataFilter on the variable control. A repeated variable, or a minimum above the
    ''' maximum, returns its message at once. An unknown name or a calculated variable only sets an
    ''' error icon and the loop goes on, so "" can come back while icons are still shown.
    ''' </summary>
    Private Function ebs() As String
        ' Clears the error icons left by any earlier check before new ones are set.
        epDataFilter.Clear()
        Dim usedVariables As New List(Of String)
        Dim errorMessage As String = ""
        Dim variableNames As String() = blo(False, True, False, bjj, False, False, False, False).ToArray()
        variableNames = StringArray_ReorderAlphabetically(variableNames)
        Dim calculatedVariables As New List(Of String)
        ' Settings are filled by blq so the check can find which known variables have a non-zero
        ' CalculationType, which marks them as calculated.
        Dim perfVarSettings As New clPerfVarSettings
        blq(perfVarSettings)
        For varIndex As Integer = 0 To UBound(PerfConstants.KNOWN_PERF_VARS, 1)
            If perfVarSettings.dcPerfVars.ContainsKey(PerfConstants.KNOWN_PERF_VARS(varIndex)) Then
                If perfVarSettings.dcPerfVars(PerfConstants.KNOWN_PERF_VARS(varIndex)).CalculationType <> 0 Then
                    calculatedVariables.Add(PerfConstants.KNOWN_PERF_VARS(varIndex))
                End If
            End If
        Next
        For filterIndex As Integer = 0 To 9
            If blw(filterIndex).SelectedIndex <> 0 Then
                If bly(filterIndex).SelectedIndex <> 0 Then
                    If Not variableNames.Contains(blw(filterIndex).Text) Then
                        epDataFilter.SetIconAlignment(blw(filterIndex), ErrorIconAlignment.MiddleLeft)
                        errorMessage = A.j.gc(106359) & blw(filterIndex).Text & A.j.gc(106442)
                        epDataFilter.SetError(blw(filterIndex), errorMessage)
                    End If
                    If usedVariables.Contains(blw(filterIndex).Text) Then
                        epDataFilter.SetIconAlignment(blw(filterIndex), ErrorIconAlignment.MiddleLeft)
                        errorMessage = A.j.gc(106477) & blw(filterIndex).Text & A.j.gc(106538)
                        epDataFilter.SetError(blw(filterIndex), errorMessage)
                        Return errorMessage
                    End If
                    ' A name is recorded only after the duplicate test. If rows 0 and 3 both pick
                    ' the same name, row 3 is the one flagged and returned.
                    usedVariables.Add(blw(filterIndex).Text)
                    ' For example, a minimum of 50 and a maximum of 20 sets the icon and returns
                    ' the error message.
                    If blw(filterIndex).Value > bly(filterIndex).Value Then
                        epDataFilter.SetIconAlignment(blw(filterIndex), ErrorIconAlignment.MiddleLeft)
                        epDataFilter.SetError(blw(filterIndex), A.j.gc(106571))
                        Return A.j.gc(106477) & blw(filterIndex).Text & A.j.gc(106590)
                    End If
                    If calculatedVariables.Contains(blw(filterIndex).Text) Then
                        epDataFilter.SetIconAlignment(blw(filterIndex), ErrorIconAlignment.MiddleLeft)
                        errorMessage = A.j.gc(106477) & blw(filterIndex).Text & A.j.gc(106615)
                        epDataFilter.SetError(blw(filterIndex), errorMessage)
                    End If
                End If
            End If
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Turns the rows that pass into filters stored at the front of a ten-slot array. A row passes
    ''' when both selections are non-zero and its name is in the current list. If only rows 2 and 5
    ''' pass, filterCount ends at 1 and the array is cut to two elements. If no row passes, the
    ''' result is Nothing.
    ''' </summary>
    Private Function ebf() As clDataFilter()
        Dim dataFilters(9) As clDataFilter
        Dim filterCount As Integer = -1
        Dim variableNames As String() = blo(False, True, False, bjj, False, False, False, False).ToArray()
        variableNames = StringArray_ReorderAlphabetically(variableNames)
        For filterIndex As Integer = 0 To 9
            If blw(filterIndex).SelectedIndex <> 0 Then
                If bly(filterIndex).SelectedIndex <> 0 Then
                    If variableNames.Contains(blw(filterIndex).Text) Then
                        filterCount += 1
                        dataFilters(filterCount) = New clDataFilter
                        dataFilters(filterCount).VariableName = blw(filterIndex).Text
                        dataFilters(filterCount).Min = CDbl(blw(filterIndex).Value)
                        dataFilters(filterCount).Max = CDbl(bly(filterIndex).Value)
                        ' SetToNull depends only on whether the mode text contains one fixed
                        ' substring.
                        dataFilters(filterCount).SetToNull = bly(filterIndex).Text.Contains(A.j.gc(106763))
                    End If
                End If
            End If
        Next
        If filterCount = -1 Then
            Return Nothing
        Else
            ' ReDim Preserve keeps the filled entries, from 0 to filterCount, and drops the empty
            ' slots after them.
            ReDim Preserve dataFilters(filterCount)
            Return dataFilters
        End If
    End Function

    ''' <summary>
    ''' Resets and refills every row, then copies dataFilters(i) into row i. An entry whose variable
    ''' is missing from that row's list leaves the row blank.
    ''' </summary>
    Private Sub blo(dataFilters As clDataFilter())
        bmb()
        bma()
        bln = True
        If Not IsNothing(dataFilters) Then
            ' Math.Min caps the loop at index 9, so entries after the tenth are ignored.
            For filterIndex As Integer = 0 To Math.Min(UBound(dataFilters, 1), 9)
                If blw(filterIndex).Items.Contains(dataFilters(filterIndex).VariableName) Then
                    blw(filterIndex).SelectedIndex = blw(filterIndex).Items.IndexOf(dataFilters(filterIndex).VariableName)
                    ' If the conversion or the assignment throws, for example on a value outside
                    ' the Decimal range, the minimum falls back to 0.
                    Try
                        blw(filterIndex).Value = CDec(dataFilters(filterIndex).Min)
                    Catch ex As Exception
                        blw(filterIndex).Value = 0D
                    End Try
                    Try
                        ' The maximum falls back to 100 in the same way.
                        bly(filterIndex).Value = CDec(dataFilters(filterIndex).Max)
                    Catch ex As Exception
                        bly(filterIndex).Value = 100D
                    End Try
                    ' SetToNull selects mode index 1, and any other filter selects index 2.
                    If dataFilters(filterIndex).SetToNull Then
                        bly(filterIndex).SelectedIndex = 1
                    Else
                        bly(filterIndex).SelectedIndex = 2
                    End If
                    blw(filterIndex).Enabled = True
                    bly(filterIndex).Enabled = True
                    bly(filterIndex).Enabled = True
                End If
            Next
        End If
        ' Runs validation again so error icons appear on the loaded rows. The returned message is
        ' not used here.
        ebs()
        bln = False
    End Sub

#End Region

#Region "Form events"

    ''' <summary>
    ''' First stops the log thread and closes the histogram windows, then handles the save prompt.
    ''' Yes validates the data and then saves through ebo(True). No closes without saving. Cancel
    ''' keeps the form open.
    ''' </summary>
    Private Sub blo(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        blx()
        If Not IsNothing(ble) Then
            Try
                ' Exceptions from aborting or clearing the thread are swallowed so that closing
                ' goes on.
                ble.th.Abort()
                Threading.Thread.Sleep(100)
                ble.th = Nothing
                ble = Nothing
            Catch ex As Exception
            End Try
        End If
        If bll.Count > 0 Then
            For Each histogramForm As Form In bll
                histogramForm.Close()
            Next
        End If
        If Not bki And Not bkt Then
            Dim answer As MsgBoxResult = MsgBox(A.j.gc(106772), MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Information)
            If answer = MsgBoxResult.Yes Then
                Dim errorMessage As String = ""
                Dim errorTab As TabPage = Nothing
                ' If validation fails, the form shows the tab that has the error, logs the message
                ' and asks whether to continue. Answering No cancels the close.
                If Not blo(errorTab, errorMessage) Then
                    If Not IsNothing(errorTab) Then
                        tbcTabControl.SelectedTab = errorTab
                    End If
                    bjb.Message(errorMessage, MessageTypeEnum.Display Or MessageTypeEnum.WriteToLog)
                    If MsgBox(A.j.gc(106847) & errorMessage & A.j.gc(106882), MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation) = MsgBoxResult.No Then
                        e.Cancel = True
                        Return
                    End If
                End If
                ' If saving returns False, the form stays open.
                If Not ebo(True) Then
                    e.Cancel = True
                    Return
                End If
            ElseIf answer = MsgBoxResult.Cancel Then
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub blo(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub

    ''' <summary>
    ''' Brings the form to the front each time it becomes visible.
    ''' </summary>
    Private Sub blp(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then
            Me.BringToFront()
        End If
    End Sub

#End Region

#Region "Menu events"

    ''' <summary>
    ''' Commits any cell edit still in progress in both grids when the File menu opens, so its items
    ''' work with the values the user typed.
    ''' </summary>
    Private Sub blq(sender As Object, e As EventArgs) Handles mnuFile.Click
        dgCalcVars.EndEdit()
        dgManualEntryVars.EndEdit()
    End Sub

    ''' <summary>
    ''' Does the same commit when the Tools menu opens.
    ''' </summary>
    Private Sub blr(sender As Object, e As EventArgs) Handles mnuTools.Click
        dgCalcVars.EndEdit()
        dgManualEntryVars.EndEdit()
    End Sub

    ''' <summary>
    ''' Starts the dialog at the current file name and folder, and loads the chosen file with both
    ''' options set to True.
    ''' </summary>
    Private Sub bls(sender As Object, e As EventArgs) Handles mnuOpenConfigFile.Click
        ofdOpenFile.FileName = txtConfigFileName.Text
        ofdOpenFile.ReadOnlyChecked = True
        ofdOpenFile.Filter = A.j.gc(27159)
        ofdOpenFile.InitialDirectory = txtConfigFileDir.Text
        ofdOpenFile.Title = A.j.gc(106921)
        If ofdOpenFile.ShowDialog() <> DialogResult.Cancel Then
            LoadConfigFile(ofdOpenFile.FileName, True, True)
        End If
    End Sub

    ''' <summary>
    ''' Handles both Save and Save As. A validation failure shows its tab and message and asks
    ''' whether to save anyway. ebo gets True only when the sender is Save As.
    ''' </summary>
    Private Sub blt(sender As Object, e As EventArgs) Handles mnuSaveAs.Click, mnuSave.Click
        Dim errorTab As TabPage = Nothing
        Dim errorMessage As String = ""
        If Not blo(errorTab, errorMessage) Then
            If Not IsNothing(errorTab) Then
                tbcTabControl.SelectedTab = errorTab
            End If
            bjb.Message(errorMessage, MessageTypeEnum.Display Or MessageTypeEnum.WriteToLog)
            If MsgBox(A.j.gc(106847) & errorMessage & A.j.gc(106882), MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation) = MsgBoxResult.No Then
                Exit Sub
            End If
        End If
        ebo(sender Is mnuSaveAs)
    End Sub

    ''' <summary>
    ''' After confirmation, clears the displayed messages, calls blv and resets the window title.
    ''' </summary>
    Private Sub blu(sender As Object, e As EventArgs) Handles mnuNew.Click
        If MsgBox(A.j.gc(106958), MsgBoxStyle.OkCancel) <> MsgBoxResult.Cancel Then
            bjb.Clear(MessageTypeEnum.Display)
            blv()
            Me.Text = A.j.gc(96531)
        End If
    End Sub

    ''' <summary>
    ''' Close raises FormClosing, so the save prompt runs when the user quits.
    ''' </summary>
    Private Sub blv(sender As Object, e As EventArgs) Handles mnuQuit.Click
        Close()
    End Sub

    ''' <summary>
    ''' Reads sail names from a database file over OleDb and adds each one as a new row in bkg with
    ''' default values. A name is skipped if it is empty or equal to one excluded value (compared in
    ''' lowercase). A name with illegal characters, or one already in dgSailInventory ignoring case,
    ''' is skipped and added to importErrors.
    ''' </summary>
    Private Sub blx(sender As Object, e As EventArgs) Handles mnuImportExpeditionAllSails.Click
        ofdOpenFile.FileName = ""
        ofdOpenFile.ReadOnlyChecked = True
        ofdOpenFile.Filter = A.j.gc(107102)
        ofdOpenFile.InitialDirectory = txtConfigFileDir.Text
        ofdOpenFile.Title = A.j.gc(107129)
        If ofdOpenFile.ShowDialog() <> DialogResult.Cancel Then
            ' The file must exist and its lowercase extension must match the expected one.
            ' Otherwise the method stops before opening a connection.
            If Not IO.File.Exists(ofdOpenFile.FileName) OrElse IO.Path.GetExtension(ofdOpenFile.FileName).ToLower() <> A.j.gc(107192) Then
                MsgBox(A.j.gc(107201), MsgBoxStyle.Critical)
                Exit Sub
            End If
            Dim connection As OleDbConnection = Nothing
            Dim reader As OleDbDataReader = Nothing
            Dim query As String
            Dim importErrors As String = ""
            Dim importedSails As New List(Of String)
            Try
                ' The connection string is built by putting the chosen file path between two fixed
                ' parts.
                connection = New OleDbConnection(A.j.gc(1635) & ofdOpenFile.FileName & A.j.gc(7612))
                query = A.j.gc(107242)
                connection.Open()
                Dim command As New OleDbCommand(query, connection)
                reader = command.ExecuteReader()
                While reader.Read()
                    If Not IsDBNull(reader(A.j.gc(107361))) Then
                        If reader(A.j.gc(107361)).ToString() <> "" Then
                            If reader(A.j.gc(107361)).ToString().ToLower() <> A.j.gc(107370) Then
                                If HasIllegalCharacter(reader(A.j.gc(107361)).ToString(), A.j.gc(98322)) Then
                                    importErrors = importErrors & reader(A.j.gc(107361)).ToString() & A.j.gc(107379) & GetIllegalCharactersForDisplay(reader(A.j.gc(107361)).ToString(), A.j.gc(98322)) & A.j.gc(12160)
                                Else
                                    If dgSailInventory.RowCount > 0 Then
                                        For Each row As DataGridViewRow In dgSailInventory.Rows
                                            If row.Cells(A.j.gc(4006)).Value.ToString().ToLower() = reader(A.j.gc(107361)).ToString().ToLower() Then
                                                importErrors = importErrors & reader(A.j.gc(107361)).ToString() & A.j.gc(107478)
                                                ' Continue While moves on to the next record, so the
                                                ' duplicate name is not added.
                                                Continue While
                                            End If
                                        Next
                                    End If
                                    Dim newRow As DataRow = bkg.Rows.Add()
                                    newRow(A.j.gc(4006)) = reader(A.j.gc(107361)).ToString()
                                    newRow(A.j.gc(27329)) = A.j.gc(25742)
                                    newRow(A.j.gc(25691)) = ""
                                    newRow(A.j.gc(27186)) = 0
                                    importedSails.Add(reader(A.j.gc(107361)).ToString())
                                End If
                            End If
                        End If
                    End If
                End While
            Catch ex As Exception
                ' An exception stops reading, but rows added before it stay, and its message is
                ' added to the error list.
                importErrors = importErrors & A.j.gc(107537) & ex.Message & A.j.gc(12160)
            End Try
            ' Reader and connection are closed in separate Try blocks, so a failure in one, such
            ' as a reader that is still Nothing, does not stop the other from closing.
            Try
                reader.Close()
            Catch ex As Exception
            End Try
            Try
                connection.Close()
            Catch ex As Exception
            End Try
            tbcTabControl.SelectedTab = tabSails
            ' Marks the imported sails in light blue by matching their names, ignoring case,
            ' against every grid row.
            If importedSails.Count > 0 Then
                If dgSailInventory.RowCount > 0 Then
                    For sailIndex As Integer = 0 To importedSails.Count - 1
                        For Each row As DataGridViewRow In dgSailInventory.Rows
                            If row.Cells(A.j.gc(4006)).Value.ToString().ToLower() = importedSails(sailIndex).ToString().ToLower() Then
                                For Each cell As DataGridViewCell In row.Cells
                                    cell.Style.BackColor = Color.LightBlue
                                Next
                            End If
                        Next
                    Next
                End If
            End If
            ' If there was any error, the method returns before the success message. bki is
            ' changed first only when some sails were added.
            If importErrors <> "" Then
                ' If some sails were added, bki is set to False even when errors were reported,
                ' unless bjf is set.
                If importedSails.Count > 0 AndAlso Not bjf Then
                    bki = False
                End If
                bjb.Message(A.j.gc(107584) & importErrors, MessageTypeEnum.Display Or MessageTypeEnum.WriteToLog Or MessageTypeEnum.Information)
                Exit Sub
            End If
            If Not bjf Then
                bki = False
            End If
            bjb.Message(A.j.gc(107697), MessageTypeEnum.Display Or MessageTypeEnum.WriteToLog Or MessageTypeEnum.Information)
        End If
    End Sub

    ''' <summary>
    ''' Copies the manual-entry variables from another configuration file into this one. Read
    ''' warnings and errors are shown, but the import stops only when the read failed.
    ''' </summary>
    Private Sub blz(sender As Object, e As EventArgs) Handles mnuManualEntryVars_LoadFromAnotherConfigFile.Click
        ofdOpenFile.FileName = txtConfigFileName.Text
        ofdOpenFile.ReadOnlyChecked = True
        ofdOpenFile.Filter = A.j.gc(27159)
        ofdOpenFile.InitialDirectory = txtConfigFileDir.Text
        ofdOpenFile.Title = A.j.gc(107849)
        If ofdOpenFile.ShowDialog() <> DialogResult.Cancel Then
            bjb.Clear(MessageTypeEnum.Display)
            Try
                Dim errorMessage As String = ""
                Dim warningMessage As String = ""
                Dim perfVarSettings As New clPerfVarSettings
                Dim success As Boolean = perfVarSettings.ReadPerfVarSettingsFromConfigFile(ofdOpenFile.FileName, False, False, False, False, False, warningMessage, errorMessage)
                If warningMessage <> "" Or errorMessage <> "" Then
                    bjb.Message(A.j.gc(95264) & warningMessage & A.j.gc(12160) & errorMessage, MessageTypeEnum.Display Or MessageTypeEnum.WriteToLog Or MessageTypeEnum.Error)
                    If Not success Then
                        Exit Sub
                    End If
                End If
                If perfVarSettings.dcPerfVars.Count = 0 Then
                    bjb.Message(A.j.gc(107876), MessageTypeEnum.Display Or MessageTypeEnum.WriteToLog Or MessageTypeEnum.Warning)
                    Exit Sub
                End If
                ' The array is sized for every variable in the file, then cut down with ReDim
                ' Preserve to the ManualEntry ones. Each entry is a copy made by Copy().
                Dim manualEntryVars(perfVarSettings.dcPerfVars.Count - 1) As clPerfVariable
                Dim varCount As Integer = -1
                For Each perfVar As clPerfVariable In perfVarSettings.dcPerfVars.Values
                    If perfVar.CalculationType = CalculatedPerfVarType.ManualEntry Then
                        varCount += 1
                        manualEntryVars(varCount) = perfVar.Copy()
                    End If
                Next
                If varCount = -1 Then
                    bjb.Message(A.j.gc(107876), MessageTypeEnum.Display Or MessageTypeEnum.WriteToLog Or MessageTypeEnum.Warning)
                    Exit Sub
                End If
                ReDim Preserve manualEntryVars(varCount)
                ' Two name lists from blo are used to find conflicts: existing manual-entry
                ' variables, and all other variable kinds.
                Dim existingManualEntryVars As List(Of String) = blo(False, False, False, False, False, False, False, True)
                Dim otherVars As List(Of String) = blo(True, True, True, bjj, bjj, True, True, False)
                varCount = 0
                For varIndex As Integer = 0 To UBound(manualEntryVars, 1)
                    ' A name that already exists as a manual entry is replaced only if the user
                    ' answers Yes, in which case blo(name) removes the old one first. A name used
                    ' by another kind of variable is reported and skipped.
                    If existingManualEntryVars.Contains(manualEntryVars(varIndex).Name) Then
                        If MsgBox(A.j.gc(107997) & manualEntryVars(varIndex).Name & A.j.gc(108094), MsgBoxStyle.YesNo Or MsgBoxStyle.Information) <> MsgBoxResult.Yes Then
                            Continue For
                        End If
                        blo(manualEntryVars(varIndex).Name)
                    ElseIf otherVars.Contains(manualEntryVars(varIndex).Name) Then
                        bjb.Message(A.j.gc(108129) & manualEntryVars(varIndex).Name & A.j.gc(108200), MessageTypeEnum.Display Or MessageTypeEnum.WriteToLog Or MessageTypeEnum.Error)
                        Continue For
                    End If
                    ' varCount now counts variables whose add was tried, including failed ones. If
                    ' it stays 0, an error is reported.
                    varCount += 1
                    errorMessage = ""
                    success = blo(manualEntryVars(varIndex), errorMessage)
                    If Not success Then
                        bjb.Message(A.j.gc(108273) & manualEntryVars(varIndex).Name & A.j.gc(108342) & errorMessage, MessageTypeEnum.Display Or MessageTypeEnum.WriteToLog Or MessageTypeEnum.Error)
                    End If
                Next
                tbcTabControl.SelectedTab = tabManualEntryVars
                If varCount = 0 Then
                    bjb.Message(A.j.gc(108351), MessageTypeEnum.Display Or MessageTypeEnum.WriteToLog Or MessageTypeEnum.Error)
                End If
                ' Runs whenever the loop finishes without an exception, whatever varCount is.
                If Not bjf Then
                    bki = False
                End If
            Catch ex As Exception
                bjb.Message(A.j.gc(108442) & ex.Message, MessageTypeEnum.Display Or MessageTypeEnum.WriteToLog Or MessageTypeEnum.Error)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Imports sails from a configuration file through blp. A non-empty error message stops the
    ''' method before bki is changed.
    ''' </summary>
    Private Sub bma(sender As Object, e As EventArgs) Handles mnuImportSailsFromXMLFile.Click
        ofdOpenFile.FileName = txtConfigFileName.Text
        ofdOpenFile.ReadOnlyChecked = True
        ofdOpenFile.Filter = A.j.gc(27159)
        ofdOpenFile.InitialDirectory = txtConfigFileDir.Text
        ofdOpenFile.Title = A.j.gc(108537)
        If ofdOpenFile.ShowDialog() <> DialogResult.Cancel Then
            bjb.Clear(MessageTypeEnum.Display)
            Dim errorMessage As String = ""
            blp(ofdOpenFile.FileName, errorMessage)
            If errorMessage <> "" Then
                bjb.Message(A.j.gc(108592) & errorMessage, MessageTypeEnum.Display Or MessageTypeEnum.WriteToLog Or MessageTypeEnum.Error)
                Exit Sub
            End If
            If Not bjf Then
                bki = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads the boat-day settings from a configuration file. Read errors are reported, but the
    ''' import still goes on with whatever was returned.
    ''' </summary>
    Private Sub bmb(sender As Object, e As EventArgs) Handles mnuBoatDayConfig_Import.Click
        ofdOpenFile.FileName = txtConfigFileName.Text
        ofdOpenFile.ReadOnlyChecked = True
        ofdOpenFile.Filter = A.j.gc(27159)
        ofdOpenFile.InitialDirectory = txtConfigFileDir.Text
        ofdOpenFile.Title = A.j.gc(108653)
        If ofdOpenFile.ShowDialog() <> DialogResult.Cancel Then
            bjb.Clear(MessageTypeEnum.Display)
            Dim errorMessage As String = ""
            Dim data As New clData(bjb)
            Dim boatDayConfigs As Dictionary(Of String, String()) = data.ReadBoatDayConfigsFromConfigFile(ofdOpenFile.FileName, errorMessage)
            If errorMessage <> "" Then
                bjb.Message(A.j.gc(108730) & errorMessage, MessageTypeEnum.Display Or MessageTypeEnum.WriteToLog Or MessageTypeEnum.Error)
            End If
            ' When bjh is set, only the entry under one key is kept. If the file lacks that key, a
            ' default of five values is used instead.
            If bjh Then
                Dim boatDayConfig As String()
                If boatDayConfigs.ContainsKey(A.j.gc(2302)) Then
                    boatDayConfig = boatDayConfigs(A.j.gc(2302))
                Else
                    boatDayConfig = New String() {A.j.gc(7599), A.j.gc(91712), A.j.gc(91729), A.j.gc(91740), A.j.gc(42946)}
                End If
                boatDayConfigs = New Dictionary(Of String, String())
                boatDayConfigs.Add(A.j.gc(2302), boatDayConfig)
            End If
            ' blo then applies the resulting dictionary to the form.
            blo(boatDayConfigs)
            If Not bjf Then
                bki = False
            End If
        End If
    End Sub

#End Region

    End Class
