' Handles the configuration manager's menus and buttons: opening, clearing and closing a
' configuration, importing sails, boat-day settings and manual-entry variables from other files,
' exporting the variable lists, probing a log file, and adding calculated, table, crossover and
' manual-entry variables. Most handlers show ofdOpenFile, read through clData, clPerfVarSettings
' or OLE DB, fill the form's tables and grids, and then call
' RefreshCalculatedVariablesComboAndCheckList so the dependent lists follow. sLogFileName is
' shared state: the test, extract and delimiter handlers set it, and the histogram views read it.
' bCancelled ties OK and Cancel to FormClosing, which saves only after OK. lstDataHistogramForm
' gathers the histogram windows that closing shuts.
Imports System.Data.OleDb
Imports System.IO
Imports CommonFilesUtil
Imports CommonFilesUtil.modUtilities
Imports CommonFilesPerf.PerformanceObjects

' The handlers of the form's menus and buttons that only pieces out of the build hold. Those of the
' obfuscated .FormAndMenuEvents are written from their names and steps through the form's load and save members;
' those of .Handlers, .OtherVarsGrid and frmConfigFileManager_bak.vb are brought in, their other names pointed at
' the form's declared ones: EH, errHandler, moErrorHandling -> myErrorHandler; jtr.GetJetString ->
' A.j.gc; sLocalConfigFilePath, logFilePath -> sLogFileName; bBeingOpened -> bFormBeingInitialized;
' the grids' c_*/ms* column names -> KV_* (c_OtherVars_Name, the log column, -> KV_LabelInLog);
' LoadNamesToList -> GetKnownAndUnknownPerfVars; mbConfigFileLoaded -> m_bConfigFileHasBeenSaved;
' AddToManEntryGrid -> AddManualDataVariableInGrid; AddToCalcVarGrid ->
' AddCalculatedVariableInDataGridView; CreateCalcVarJSON -> RefreshCalculatedVariablesComboAndCheckList;
' msConfigFileJson, SetAsXOTable -> m_sCrossoverChartFile, LoadChartFile; FillClass_* -> Get*Vars;
' ExtractDataFromConfigFileAndTestNewVariables -> LoadConfigFile_PerfVars. Lines for grid columns
' this form does not have (Required, CalcOptional, LineMarkers) are left out; the row menus act on
' the grid's current row (lastIndexRightClick).
Partial Public Class frmConfigFileManager

    ''' <summary>
    ''' True until OK is pressed: Quit, Cancel and the window's close button leave without saving.
    ''' </summary>
    Private bCancelled As Boolean = True

#Region "File menu and closing (.FormAndMenuEvents)"
    ' The file dialog of the menus that read another configuration file; False on Cancel.
    Private Function AskConfigFile() As Boolean
        ' The box's current name and folder seed the dialog, so it opens on the file being edited;
        ' ReadOnlyChecked only presets the dialog's read-only box.
        ofdOpenFile.FileName = txtConfigFileName.Text
        ofdOpenFile.ReadOnlyChecked = True
        ofdOpenFile.Filter = FILETREETEXT_XML_FILES
        ofdOpenFile.InitialDirectory = txtConfigFileDir.Text
        ' Any result other than Cancel counts as a choice, and the caller reads the path from
        ' ofdOpenFile.FileName.
        Return ofdOpenFile.ShowDialog() <> DialogResult.Cancel
    End Function

    ''' <summary>
    ''' Loads another configuration file into the form; Save then writes to it. An open that stops (a
    ''' file the reader refuses, Cancel at the prompt) leaves the form on the file it had.
    ''' </summary>
    Private Sub mnuOpenConfigFile_Click(sender As Object, e As EventArgs) Handles mnuOpenConfigFile.Click
        If Not AskConfigFile() Then Exit Sub
        ' LoadConfigFile names the chosen file in the two boxes before it may stop; it went through
        ' when it reset the form.
        Dim sDir As String = txtConfigFileDir.Text
        ' Both boxes are kept so a load that stops can put back the file the form still holds.
        Dim sFile As String = txtConfigFileName.Text
        ' LoadConfigFile sets this flag when it resets the form's data; clearing it first lets the
        ' check below tell a finished load from one that stopped.
        m_bConfigFileDataReset = False
        LoadConfigFile(ofdOpenFile.FileName, True, True)
        If Not m_bConfigFileDataReset Then
            txtConfigFileDir.Text = sDir
            txtConfigFileName.Text = sFile
            Exit Sub
        End If
        ' This runs only after a load that went through, so the sail list is never filled from a
        ' file the form refused.
        PopulateSailInventory(ofdOpenFile.FileName)
        ' The form now has a file on disk behind it, so Save writes there instead of asking. The
        ' add handlers also pass this flag to GetKnownAndUnknownPerfVars.
        m_bConfigFileHasBeenSaved = True
    End Sub

    ''' <summary>
    ''' Clears the form after a confirmation; the next Save asks for the file.
    ''' </summary>
    Private Sub mnuNew_Click(sender As Object, e As EventArgs) Handles mnuNew.Click
        ' The confirmation comes before anything is cleared, so Cancel leaves the form as it was.
        If MsgBox(A.j.gc(106958), MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then Exit Sub
        myErrorHandler.Clear(clErrorHandling.MessageTypeEnum.Display)
        ResetConfigFileDataStructure_Default_Values()
        FiltersTabPage_Populate(Nothing)
        PopulateBoatConfigInForm(Nothing)
        ' Each reset clears a different store: defaults, filters tab, boat configs, sail table,
        ' TWA bin box and the loaded variable cache. The order is not needed by the code shown.
        mSailNames.Rows.Clear()
        txtTWABin.Text = ""
        m_dcLoadedPerfVars = Nothing
        ' False makes the next Save ask for a file name; the add handlers also read this flag.
        m_bConfigFileHasBeenSaved = False
        Me.Text = A.j.gc(96531)
    End Sub

    Private Sub mnuQuit_Click(sender As Object, e As EventArgs) Handles mnuQuit.Click
        ' Close raises FormClosing with bCancelled still True unless OK was pressed, so Quit
        ' leaves without saving.
        Close()
    End Sub

    ''' <summary>
    ''' Stops a test on a log and closes the histograms; after OK the form is saved first (a save
    ''' that is cancelled keeps the form open).
    ''' </summary>
    Private Sub frmConfigFileManager_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' The log thread is stopped and the histograms are closed before bCancelled is checked, so
        ' both happen on every close, cancelled or not.
        If _logFileThread IsNot Nothing Then _logFileThread.StopThread()
        ' ToArray gives a copy of the list, so the loop does not step over the list itself while
        ' each window closes.
        For Each histogramForm As Form In lstDataHistogramForm.ToArray
            histogramForm.Close()
        Next
        ' Only OK sets bCancelled to False; every other way out leaves here without validating or
        ' saving.
        If bCancelled Then Exit Sub
        Dim errorTab As TabPage = Nothing
        Dim errorMessage As String = ""
        ' GoToFirstTabWithError returns False with the tab and text of the first problem; that tab
        ' is shown so the user can see what the message refers to.
        If Not GoToFirstTabWithError(errorTab, errorMessage) Then
            tbcTabControl.SelectedTab = errorTab
            If MsgBox(errorMessage & vbNewLine & "Save anyway?", MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation) = MsgBoxResult.No Then
                e.Cancel = True
                ' bCancelled goes back to True, so a later close through the window's button or
                ' Quit leaves without saving unless OK is pressed again.
                bCancelled = True
                Exit Sub
            End If
        End If
        ' A save that fails or is cancelled keeps the form open with bCancelled True again, as in
        ' the No branch above.
        If Not SaveConfigFile(False) Then
            e.Cancel = True
            bCancelled = True
        End If
    End Sub
#End Region

#Region "Imports (.FormAndMenuEvents)"
    ''' <summary>
    ''' Adds the sails of a spreadsheet read through OLE DB (the file filter, extension, connection
    ''' string, query and name column are hidden strings); names already listed are skipped.
    ''' </summary>
    Private Sub mnuImportExpeditionAllSails_Click(sender As Object, e As EventArgs) Handles mnuImportExpeditionAllSails.Click
        ' The file name is blanked so the dialog does not offer the configuration file left there
        ' by AskConfigFile.
        ofdOpenFile.FileName = ""
        ofdOpenFile.ReadOnlyChecked = True
        ofdOpenFile.Filter = A.j.gc(107102)
        ofdOpenFile.InitialDirectory = txtConfigFileDir.Text
        If ofdOpenFile.ShowDialog() = DialogResult.Cancel Then Exit Sub
        ' Only the extension is checked, and in lower case, so the same extension in any case
        ' passes; any other file is refused before a connection is opened.
        If IO.Path.GetExtension(ofdOpenFile.FileName).ToLower() <> A.j.gc(107192) Then
            MsgBox(A.j.gc(107201), MsgBoxStyle.Critical)
            Exit Sub
        End If
        Dim importErrors As String = ""
        Try
            ' The chosen path is put between the two parts of the connection string. Using closes
            ' the connection and the reader even when a read throws.
            Using connection As New OleDbConnection(A.j.gc(1635) & ofdOpenFile.FileName & A.j.gc(7612))
                connection.Open()
                Using reader As OleDbDataReader = New OleDbCommand(A.j.gc(107242), connection).ExecuteReader()
                    While reader.Read()
                        Dim sName As String = reader(A.j.gc(107361)).ToString()
                        ' The name test ignores case and looks at the table as it grows, so a name
                        ' repeated in the spreadsheet is added once. Blank names are skipped.
                        If sName = "" OrElse mSailNames.Rows.Cast(Of DataRow).Any(Function(r) CellText(r, ColName_SailID).ToLower = sName.ToLower) Then Continue While
                        ' A sail from the spreadsheet comes in with an empty type and a weight of
                        ' 0, to be filled on the Sails tab.
                        mSailNames.Rows.Add(sName, "", 0)
                    End While
                End Using
            End Using
        Catch ex As Exception
            ' Only the message is kept; sails added before the failure stay in the table.
            importErrors = ex.Message
        End Try
        ' The Sails tab is shown whether or not the import failed, with the error, if any, shown
        ' and logged after it.
        tbcTabControl.SelectedTab = tabSails
        If importErrors <> "" Then myErrorHandler.Message(A.j.gc(107584) & importErrors, clErrorHandling.MessageTypeEnum.Display Or clErrorHandling.MessageTypeEnum.WriteToLog)
    End Sub

    ''' <summary>
    ''' Adds the sails of another configuration file's inventory; names already listed are skipped.
    ''' </summary>
    Private Sub mnuImportSailsFromXMLFile_Click(sender As Object, e As EventArgs) Handles mnuImportSailsFromXMLFile.Click
        If Not AskConfigFile() Then Exit Sub
        myErrorHandler.Clear(clErrorHandling.MessageTypeEnum.Display)
        Dim errorMessage As String = ""
        ' Reading goes through a new clData sharing the form's error handler; m_AllSailTypes is
        ' passed so the file's sail types can be matched against the form's.
        Dim sails As clSailList = New clData(myErrorHandler).ReadSailInventoryFromXMLFile(ofdOpenFile.FileName, False, m_AllSailTypes, errorMessage)
        ' Any read error leaves before a single sail is added, unlike the spreadsheet import,
        ' which keeps partial results.
        If errorMessage <> "" Then
            myErrorHandler.Message(errorMessage, clErrorHandling.MessageTypeEnum.Display Or clErrorHandling.MessageTypeEnum.WriteToLog Or clErrorHandling.MessageTypeEnum.Error)
            Exit Sub
        End If
        ' If() turns a Nothing AllSails into an empty array, so a file with no inventory adds
        ' nothing instead of throwing.
        For Each s As clSail In If(sails.AllSails, {})
            ' Names are compared without case, as in the spreadsheet import; a sail already listed
            ' keeps its own type and weight.
            If mSailNames.Rows.Cast(Of DataRow).Any(Function(r) CellText(r, ColName_SailID).ToLower = s.SailName.ToLower) Then Continue For
            mSailNames.Rows.Add(s.SailName, s.SailType.Name, s.Weight)
        Next
        tbcTabControl.SelectedTab = tabSails
    End Sub

    ''' <summary>
    ''' Shows the boat-day properties of another configuration file (a read error is shown, and what
    ''' was read is still shown).
    ''' </summary>
    Private Sub mnuBoatDayConfig_Import_Click(sender As Object, e As EventArgs) Handles mnuBoatDayConfig_Import.Click
        If Not AskConfigFile() Then Exit Sub
        myErrorHandler.Clear(clErrorHandling.MessageTypeEnum.Display)
        Dim errorMessage As String = ""
        Dim boatDayConfigs As Dictionary(Of String, String()) = New clData(myErrorHandler).ReadBoatDayConfigsFromConfigFile(ofdOpenFile.FileName, errorMessage)
        ' The error is shown but the handler goes on, so whatever configs were read still reach
        ' the form.
        If errorMessage <> "" Then myErrorHandler.Message(errorMessage, clErrorHandling.MessageTypeEnum.Display Or clErrorHandling.MessageTypeEnum.WriteToLog Or clErrorHandling.MessageTypeEnum.Error)
        ' With one config per file, only the THISHARDWARE entry is kept. When the file has none,
        ' the entry is made from the names of the five current-config and other keys, so the form
        ' always gets exactly one entry.
        If p_bOneConfigPerFile Then
            Dim boatDayConfig As String() = {KNOWN_BOATCONFIGS_KV_CURRENT_CONFIG_MVTL, KNOWN_BOATCONFIGS_KV_CURRENT_CONFIG_SVTL, KNOWN_BOATCONFIGS_KV_CURRENT_CONFIG_SPIN, KNOWN_BOATCONFIGS_KV_CURRENT_CONFIG_HYDRO, KNOWN_BOATCONFIGS_KV_OTHER}
            If boatDayConfigs.ContainsKey(KNOWN_BOATCONFIGS_CONFIG_VALUE_THISHARDWARE) Then boatDayConfig = boatDayConfigs(KNOWN_BOATCONFIGS_CONFIG_VALUE_THISHARDWARE)
            boatDayConfigs = New Dictionary(Of String, String()) From {{KNOWN_BOATCONFIGS_CONFIG_VALUE_THISHARDWARE, boatDayConfig}}
        End If
        ' The dictionary replaces the boat-day configs shown in the form; nothing is merged with
        ' the ones already there.
        PopulateBoatConfigInForm(boatDayConfigs)
    End Sub

    ''' <summary>
    ''' Copies the manual-entry variables of another configuration file: one of the same name is
    ''' replaced when the user says so, a name used by another kind of variable is refused.
    ''' </summary>
    Private Sub mnuManualEntryVars_LoadFromAnotherConfigFile_Click(sender As Object, e As EventArgs) Handles mnuManualEntryVars_LoadFromAnotherConfigFile.Click
        If Not AskConfigFile() Then Exit Sub
        myErrorHandler.Clear(clErrorHandling.MessageTypeEnum.Display)
        Dim errorMessage As String = ""
        Dim warningMessage As String = ""
        Dim perfVarSettings As New clPerfVarSettings
        ' The five False flags are passed to ReadPerfVarSettingsFromConfigFile as given; only the
        ' manual-entry variables of the result are used below.
        Dim success As Boolean = perfVarSettings.ReadPerfVarSettingsFromConfigFile(ofdOpenFile.FileName, False, False, False, False, False, errorMessage, warningMessage)
        If warningMessage <> "" OrElse errorMessage <> "" Then
            myErrorHandler.Message(warningMessage & vbNewLine & errorMessage, clErrorHandling.MessageTypeEnum.Display Or clErrorHandling.MessageTypeEnum.WriteToLog Or clErrorHandling.MessageTypeEnum.Error)
            ' Warnings alone do not stop the copy. Only a read that reports failure leaves, after
            ' its messages are shown.
            If Not success Then Exit Sub
        End If
        ' Only the last flag is True here and only it is False on the next call, so the two lists
        ' split the form's names into manual-entry names and all the rest.
        Dim existingManualEntryVars As List(Of String) = GetKnownAndUnknownPerfVars(False, False, False, False, False, False, False, True)
        Dim otherVars As List(Of String) = GetKnownAndUnknownPerfVars(True, True, True, True, True, True, True, False)
        For Each perfVar As clPerfVariable In perfVarSettings.dcPerfVars.Values.Where(Function(pv) pv.CalculationType = CalculatedPerfVarType.ManualEntry)
            If existingManualEntryVars.Contains(perfVar.Name) Then
                ' A No keeps the form's own variable; a Yes removes its row so the one from the
                ' file can be added in its place.
                If MsgBox(A.j.gc(107997) & perfVar.Name & A.j.gc(108094), MsgBoxStyle.YesNo Or MsgBoxStyle.Information) <> MsgBoxResult.Yes Then Continue For
                ' First throws when no row has that exact name; the name came from the form's own
                ' list, so one is expected.
                m_ManualEntryVars_configData.Rows.Remove(m_ManualEntryVars_configData.Rows.Cast(Of DataRow).First(Function(r) CellText(r, KV_Name) = perfVar.Name))
            ElseIf otherVars.Contains(perfVar.Name) Then
                ' A name already used by a non-manual variable is reported and skipped, and the
                ' copy goes on with the next one.
                myErrorHandler.Message(A.j.gc(108129) & perfVar.Name & A.j.gc(108200), clErrorHandling.MessageTypeEnum.Display Or clErrorHandling.MessageTypeEnum.WriteToLog Or clErrorHandling.MessageTypeEnum.Error)
                Continue For
            End If
            ' The message is reset for each variable, so one failure's text is not shown again for
            ' the next.
            errorMessage = ""
            If Not AddManualDataVariableInGrid(perfVar.Copy(), errorMessage) Then myErrorHandler.Message(errorMessage, clErrorHandling.MessageTypeEnum.Display Or clErrorHandling.MessageTypeEnum.Error)
        Next
        tbcTabControl.SelectedTab = tabManualEntryVars
        ' The calculated-variable combo and check list are rebuilt once, after all the additions.
        RefreshCalculatedVariablesComboAndCheckList()
    End Sub
#End Region

#Region "Buttons and views (.Handlers)"
    ' The export's lists: all four (no control chooses them).
    Private bPrintKnownVars As Boolean = True
    ''' <summary>
    ''' These flags are only read by Handles_Printout; the form sets none of them, so every export
    ''' writes all four sections.
    ''' </summary>
    Private bPrintPerfVars As Boolean = True
    Private bPrintCalcVars As Boolean = True
    Private bPrintManualEntryVars As Boolean = True

    ''' <summary>
    ''' Builds one text with up to four sections (known, log, calculated, manual-entry), writes it
    ''' to a new file and opens it in Notepad. Each section fills a fresh clPerfVarSettings, so a
    ''' section lists only its own kind of variable.
    ''' </summary>
    Private Sub Handles_Printout(ByVal sender As Object, ByVal e As EventArgs) Handles mnuExportAllVarsToTextFile.Click

        ' --- init
        Dim sLine As String = ""
        Dim newsettings As New CommonFilesPerf.PerformanceObjects.clPerfVarSettings
        ' iTmp starts at 0 and is only used to number the output file when the plain name is
        ' taken.
        Dim iTmp As Integer

        ' --- load a config file for the current expedition
        Try

            ' --- write title
            If bPrintKnownVars Then
                newsettings = New CommonFilesPerf.PerformanceObjects.clPerfVarSettings
                GetKnownVars(newsettings)
                sLine &= A.j.gc(108817)
                sLine &= A.j.gc(108842)
                ' Keys are sorted by name; known and log variables are printed in that order.
                Dim KnownVarKeys = PerfUtilities.GetPerfVarKeysAlphabetical(newsettings.dcPerfVars)
                For i As Integer = 0 To UBound(KnownVarKeys, 1)
                    Dim aVar As CommonFilesPerf.PerformanceObjects.clPerfVariable = newsettings.dcPerfVars.Item(KnownVarKeys(i))
                    ' Each variable gets one row made of a start string and fields joined by a
                    ' separator string. Known rows carry name, log label and calculation type.
                    sLine &= A.j.gc(12160) & aVar.Name & A.j.gc(57219) & aVar.LabelInLog & A.j.gc(57219) & aVar.CalculationType.ToString()
                Next i
            End If

            If bPrintPerfVars Then
                sLine &= A.j.gc(108891)
                sLine &= A.j.gc(108920)
                newsettings = New CommonFilesPerf.PerformanceObjects.clPerfVarSettings
                GetLogVars(newsettings)
                Dim PerfVarKeys = PerfUtilities.GetPerfVarKeysAlphabetical(newsettings.dcPerfVars)
                For i As Integer = 0 To UBound(PerfVarKeys, 1)
                    Dim aVar As PerformanceObjects.clPerfVariable = newsettings.dcPerfVars.Item(PerfVarKeys(i))
                    ' Log rows carry name, log label, type, decimals, tack-sign flag, units and
                    ' comments.
                    sLine &= A.j.gc(12160) & aVar.Name & A.j.gc(57219) & aVar.LabelInLog & A.j.gc(57219) & aVar.VariableType.ToString() &
                        A.j.gc(57219) & aVar.Decimals & A.j.gc(57219) & aVar.SignDependsOnTack.ToString() & A.j.gc(57219) & aVar.Units & A.j.gc(57219) & aVar.Comments
                Next i
            End If

            If bPrintCalcVars Then
                sLine &= A.j.gc(109025)
                sLine &= A.j.gc(109064)

                newsettings = New CommonFilesPerf.PerformanceObjects.clPerfVarSettings
                GetOtherDerivedVars(newsettings)
                Dim CalcVarsKeys = PerfUtilities.GetPerfVarKeysAlphabetical(newsettings.dcPerfVars)

                ' Reorder according to calculation order
                Dim nCalcOrders(UBound(CalcVarsKeys)) As Integer
                For i As Integer = 0 To UBound(CalcVarsKeys)
                    ' One order per key, kept in step with the alphabetical keys, so the reorder
                    ' below moves names and orders together.
                    nCalcOrders(i) = newsettings.dcPerfVars.Item(CalcVarsKeys(i)).CalculationOrder
                Next i
                ' StringArray_ReorderNumerically sorts the names by their orders, e.g. B with
                ' order 5 and A with order 7 come out B, A, even though A is first by name.
                CalcVarsKeys = StringArray_ReorderNumerically(CalcVarsKeys, nCalcOrders)

                For i As Integer = 0 To UBound(CalcVarsKeys, 1)
                    Dim aVar As PerformanceObjects.clPerfVariable = newsettings.dcPerfVars.Item(CalcVarsKeys(i))
                    ' Calculated rows carry the formula in place of the log label, plus the
                    ' calculation order.
                    sLine &= A.j.gc(12160) & aVar.Name & A.j.gc(57219) & aVar.CalculationFormula & A.j.gc(57219) & aVar.VariableType.ToString() & A.j.gc(57219) & aVar.Decimals &
                        A.j.gc(57219) & aVar.Units & A.j.gc(57219) & aVar.CalculationOrder & A.j.gc(57219) & aVar.Comments
                Next i
            End If

            If bPrintManualEntryVars Then
                sLine &= A.j.gc(109163)
                sLine &= A.j.gc(109204)
                newsettings = New CommonFilesPerf.PerformanceObjects.clPerfVarSettings
                GetManualEntryVars(newsettings)
                Dim MEVKeys = PerfUtilities.GetPerfVarKeysAlphabetical(newsettings.dcPerfVars)

                ' Reorder according to calculation order
                Dim nCalcOrders(UBound(MEVKeys)) As Integer
                For i As Integer = 0 To UBound(MEVKeys)
                    nCalcOrders(i) = newsettings.dcPerfVars.Item(MEVKeys(i)).CalculationOrder
                Next i
                ' Manual-entry variables are reordered by calculation order in the same way as the
                ' calculated ones.
                MEVKeys = StringArray_ReorderNumerically(MEVKeys, nCalcOrders)

                For i As Integer = 0 To UBound(MEVKeys, 1)
                    Dim aVar As PerformanceObjects.clPerfVariable = newsettings.dcPerfVars.Item(MEVKeys(i))
                    sLine &= A.j.gc(12160) & aVar.Name & A.j.gc(57219) & aVar.VariableType.ToString() & A.j.gc(57219) & aVar.Decimals & A.j.gc(57219) & aVar.Units &
                        A.j.gc(57219) & aVar.CalculationOrder & A.j.gc(57219) & aVar.CalculationFormula & A.j.gc(57219) & aVar.Comments
                Next i
            End If

            ' --- write to disk, open notepad
            Dim sFile As String
            ' When the plain name exists, numbers are tried from 0 upward and the first numbered
            ' name not yet on disk is used, so an earlier export is never overwritten.
            If File.Exists(A.j.gc(109301)) Then
                Do While File.Exists(A.j.gc(109324) & iTmp & A.j.gc(33044))
                    iTmp += 1
                Loop
                sFile = A.j.gc(109324) & iTmp & A.j.gc(33044)
            Else
                sFile = A.j.gc(109301)
            End If
            ' False means overwrite, not append; the name was just chosen to be free, so nothing
            ' is replaced.
            My.Computer.FileSystem.WriteAllText(sFile, sLine, False)
            modUtilities.OpenNotepad(sFile)

        Catch ex As Exception
            ' --- exception handling
            myErrorHandler.Message(A.j.gc(109339) & ex.Message, clErrorHandling.MessageTypeEnum.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Offers every log column the configuration reads, then draws a histogram of the chosen one
    ''' from the current log file.
    ''' </summary>
    Private Sub Handles_ViewContinuousLogHist(ByVal sender As Object, ByVal e As EventArgs) Handles mnuViewDataHistogram.Click

        ' This settings object supplies both the GPS fields and the variables whose log labels are
        ' listed below.
        Dim PerfVars = Me.PerfVarSettings_Minimal_GetPerfVarsNeedingLogMedians
        Dim ListsOfVars = New List(Of String)

        ' Add GPS or GPS Lat and Lon
        If PerfVars.bGPSLatLonInSameField Then
            If PerfVars.pvGPSPos.LabelInLog <> "" Then ListsOfVars.Add(PerfVars.pvGPSPos.LabelInLog)
        Else
            If PerfVars.pvGPSLat.LabelInLog <> "" Then ListsOfVars.Add(PerfVars.pvGPSLat.LabelInLog)
            If PerfVars.pvGPSLon.LabelInLog <> "" Then ListsOfVars.Add(PerfVars.pvGPSLon.LabelInLog)
        End If

        For Each aVar As PerformanceObjects.clPerfVariable In PerfVars.dcPerfVars.Values

            ' Only variables read straight from the log are offered, since the histogram reads a
            ' raw log column; calculated ones have no column there.
            If aVar.CalculationType = CalculatedPerfVarType.ReadInLog Then

                If aVar.LabelInLog <> "" Then ListsOfVars.Add(aVar.LabelInLog)

            End If
        Next

        ' add vars
        ListsOfVars.Sort()
        Dim dlgFLG = New dlgSelectFromList(ListsOfVars, "", False, False, A.j.gc(109354)) With {
            .StartPosition = FormStartPosition.CenterParent
        }
        If dlgFLG.ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub
        myErrorHandler.Message(A.j.gc(109393), clErrorHandling.MessageTypeEnum.Info)

        ' Defaults for a label matching no dcPerfVars entry: 1 decimal, no unit, numeric values.
        Dim iDecimal As Integer = 1
        Dim sUnit As String = ""
        Dim bVariableIsText As Boolean = False

        Dim selectedVarLabelInLog = dlgFLG.SelectedSingleItem

        ' An empty selection shows nothing.
        If selectedVarLabelInLog <> "" Then

            For Each aVar As PerformanceObjects.clPerfVariable In PerfVars.dcPerfVars.Values

                ' The first variable with that log label gives the decimals, unit and text flag;
                ' later ones with the same label are ignored.
                If selectedVarLabelInLog = aVar.LabelInLog Then

                    iDecimal = aVar.Decimals
                    sUnit = aVar.Units
                    bVariableIsText = (aVar.VariableType = PerformanceObjects.PerfVarTypeEnum.Text)
                    Exit For

                End If
            Next
            ShowDataHistogram(selectedVarLabelInLog, iDecimal, sUnit, bVariableIsText)
        End If
    End Sub

    Private Sub Handles_btnOk(ByVal sender As Object, ByVal e As EventArgs) Handles btnOk.Click
        ' Cleared before Close so FormClosing validates and saves; OK is the only place that
        ' clears it.
        bCancelled = False
        Me.Close()
    End Sub

    Private Sub Handles_btnCancel(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        ' Set even though it starts True, since a failed save in FormClosing may have left it
        ' either way.
        bCancelled = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Checks the form, asks for a log file and loads its variables against the current settings.
    ''' The path chosen becomes sLogFileName, which the histogram views and the extract use later.
    ''' </summary>
    Private Sub Handles_btnTestOnLog(ByVal sender As Object, ByVal e As EventArgs) Handles btnTestOnLog.Click

        ' --- init
        myErrorHandler.Clear(clErrorHandling.MessageTypeEnum.Normal)
        myErrorHandler.Message(A.j.gc(109458), clErrorHandling.MessageTypeEnum.Info)
        Dim tpStart As TabPage = Nothing
        Dim sError As String = ""

        ' --- save dialogue settings and test
        If Not GoToFirstTabWithError(tpStart, sError) Then
            ' The tab is switched only when one came back, so a failure with no tab still leaves
            ' the current tab shown.
            If Not IsNothing(tpStart) Then tbcTabControl.SelectedTab = tpStart
            myErrorHandler.Message(sError, clErrorHandling.MessageTypeEnum.Failure)
            ' Yes goes on to the test despite the errors; No leaves before any dialog.
            If MsgBox(A.j.gc(106847) & sError & A.j.gc(109507), (MsgBoxStyle.Critical + MsgBoxStyle.YesNo + MsgBoxStyle.Question)) = MsgBoxResult.No Then Exit Sub
        End If

        ' --- define a file
        ofdOpenFile.FileName = ""
        ofdOpenFile.ReadOnlyChecked = True
        ofdOpenFile.Filter = A.j.gc(109554)

        ' The dialog starts on the last log used when it still exists, else the configuration
        ' folder, else the user's Documents folder.
        If File.Exists(sLogFileName) Then
            ofdOpenFile.InitialDirectory = System.IO.Path.GetDirectoryName(sLogFileName)
            ofdOpenFile.FileName = IO.Path.GetFileName(sLogFileName)
        ElseIf IO.Directory.Exists(txtConfigFileDir.Text) Then
            ofdOpenFile.InitialDirectory = txtConfigFileDir.Text
        Else
            ofdOpenFile.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        End If

        ' --- select
        If ofdOpenFile.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        Else
            ' Stored before the load runs, so the path is kept even if loading fails.
            sLogFileName = ofdOpenFile.FileName
        End If

        ' --- extract data, analyze
        Me.LoadConfigFile_PerfVars(ofdOpenFile.FileName)
    End Sub

    ''' <summary>
    ''' Copies the first lines of a chosen log into a text file in the user's Documents folder and
    ''' opens it in Notepad.
    ''' </summary>
    Private Sub Handles_btnGetLogFileExctract(ByVal sender As Object, ByVal e As EventArgs) Handles btnGetLogFileExctract.Click
        ofdOpenFile.Title = A.j.gc(109573)
        ofdOpenFile.FileName = ""
        ofdOpenFile.ReadOnlyChecked = True
        ofdOpenFile.Filter = A.j.gc(109554)

        If File.Exists(sLogFileName) Then
            ofdOpenFile.InitialDirectory = System.IO.Path.GetDirectoryName(sLogFileName)
            ofdOpenFile.FileName = IO.Path.GetFileName(sLogFileName)
        ElseIf IO.Directory.Exists(txtConfigFileDir.Text) Then
            ofdOpenFile.InitialDirectory = txtConfigFileDir.Text
        Else
            ofdOpenFile.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        End If

        ' --- select
        If ofdOpenFile.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        Else
            sLogFileName = ofdOpenFile.FileName
        End If

        ' --- load a config
        Dim sFile As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal) & A.j.gc(109608)
        ' The fixed name is reused and deleted first. If deletion throws, numbered names 0 to 10
        ' are tried in turn and the first one that deletes without error is used.
        Try
            File.Delete(sFile)
        Catch ex As Exception
            ' When all eleven deletes throw, sFile is left at the name numbered 10.
            Dim i As Integer = 0
            Do
                sFile = Environment.GetFolderPath(Environment.SpecialFolder.Personal) & A.j.gc(109625) & i & A.j.gc(33044)
                Try
                    File.Delete(sFile)
                    Exit Do
                Catch ex2 As Exception
                End Try
                i = i + 1
            Loop While i <= 10
        End Try
        ' CreateText creates the file or overwrites it, so the delete above only clears the way.
        Dim file_writer As StreamWriter = File.CreateText(sFile)
        Try
            ' Legacy VB file number 1 is used; FileClose in Finally releases it on every path.
            FileOpen(1, ofdOpenFile.FileName, OpenMode.Input, OpenAccess.Read)
            Dim iLine As Integer = 0
            ' iLine runs from 0 to 20 inclusive, so up to 21 lines are copied; a shorter file
            ' stops at EOF.
            Do While Not EOF(1) And iLine <= 20
                Dim sLine As String = LineInput(1)
                file_writer.WriteLine(sLine)
                iLine = iLine + 1
            Loop
        Catch ex As Exception
            myErrorHandler.Message(ex.Message, clErrorHandling.MessageTypeEnum.Error)
            ' Exit Sub still runs the Finally, so the file number and the writer are closed before
            ' leaving, and Notepad is not opened.
            Exit Sub
        Finally
            Try
                FileClose(1)
            Catch
            End Try
            ' The writer is closed before Notepad opens the file, so all the copied lines are on
            ' disk.
            file_writer.Close()
            file_writer.Dispose()
        End Try

        ' Waits 100 ms before Notepad is opened.
        System.Threading.Thread.Sleep(100)
        OpenNotepad(sFile)

    End Sub

    ''' <summary>
    ''' Reads the log to guess its field separator, decimal character and header line, ticks the
    ''' matching separator button and reports what was found.
    ''' </summary>
    Private Sub Handles_AutodetectFieldDelimiter(ByVal sender As Object, ByVal e As EventArgs) Handles btnF_AutodetectFieldDelimiter.Click

        ' --- init
        If sLogFileName = "" OrElse Not IO.File.Exists(sLogFileName) Then
            Dim dlgOpenFile As New OpenFileDialog
            If txtConfigFileDir.Text <> "" Then If IO.Directory.Exists(txtConfigFileDir.Text) Then dlgOpenFile.InitialDirectory = txtConfigFileDir.Text
            Dim rFLG = dlgOpenFile.ShowDialog
            If rFLG = Windows.Forms.DialogResult.Cancel Then Exit Sub
            sLogFileName = dlgOpenFile.FileName
        End If
        Me.Cursor = Cursors.WaitCursor
        Dim sFieldDelim As String = ""
        Dim sDecimalChar As String = ""
        ' Passed in with 100; the value after the call is the one reported below.
        Dim nNamesLine_1based As Integer = 100
        Dim sError As String = ""

        ' --- find
        Dim bFound As Boolean = modUtilities.AutodetectFieldAndDecimalDelimiterFromFile(sLogFileName, sFieldDelim, sDecimalChar, nNamesLine_1based, sError)
        ' The cursor is restored before the result is checked, so a failed detect does not leave
        ' the wait cursor.
        Me.Cursor = Cursors.Default
        If Not bFound Then
            myErrorHandler.Message(A.j.gc(109634) & sError, clErrorHandling.MessageTypeEnum.Warning)
            Exit Sub
        End If

        ' Both texts keep this default when the detected character matches none of the cases
        ' below.
        Dim sFieldDelimTxt As String = A.j.gc(90232)
        Dim sDecimalCharTxt As String = A.j.gc(90232)

        ' --- disp
        Select Case sFieldDelim
            Case A.j.gc(3493) : rdbFieldSeparatorComma.Checked = True : sFieldDelimTxt = A.j.gc(90247)
            Case A.j.gc(7612) : rdbFieldSeparatorSemiColumn.Checked = True : sFieldDelimTxt = A.j.gc(90258)
            Case A.j.gc(57219) : rdbFieldSeparatorTab.Checked = True : sFieldDelimTxt = A.j.gc(90281)
        End Select
        Select Case sDecimalChar
            Case A.j.gc(3493) : sDecimalCharTxt = A.j.gc(90247)
            Case A.j.gc(32993) : sDecimalCharTxt = A.j.gc(109723)
        End Select
        ' The report starts with the header line number, 1-based, followed by the separator and
        ' decimal names.
        myErrorHandler.Message(nNamesLine_1based & A.j.gc(109730) & sFieldDelimTxt &
                   A.j.gc(109805) & sDecimalCharTxt, clErrorHandling.MessageTypeEnum.Success)

        ' Clears bFormBeingInitialized, as every change handler in this form does.
        bFormBeingInitialized = False

    End Sub

    Private Sub Handles_HelpDateTime(ByVal sender As Object, ByVal e As EventArgs) Handles btnF_HelpDateTime.Click
        MsgBox(A.j.gc(109883), MsgBoxStyle.Information, A.j.gc(110481))
    End Sub
#End Region

#Region "Other-variables grid (.OtherVarsGrid)"
    ''' <summary>
    ''' The other-variables row the row menus act on: the grid's current row, -1 for none.
    ''' </summary>
    Private Property lastIndexRightClick As Integer
        Get
            ' Derived from the current cell every time, so row menus act on whatever row is
            ' current when they run; -1 when no cell is current.
            Return If(dgOtherVars.CurrentCell Is Nothing, -1, dgOtherVars.CurrentCell.RowIndex)
        End Get
        Set(value As Integer)
            ' Setting a row moves the current cell to its first column; setting -1 clears the
            ' current cell.
            dgOtherVars.CurrentCell = If(value = -1, Nothing, dgOtherVars.Rows(value).Cells(0))
        End Set
    End Property

    ''' <summary>
    ''' A locked cell is also greyed, so the user can see it cannot be edited.
    ''' </summary>
    Private Sub SetOtherVariableCellsEnabled(ByVal cell As DataGridViewCell, ByVal bEnabled As Boolean)
        cell.ReadOnly = Not bEnabled
        cell.Style.ForeColor = If(bEnabled, SystemColors.ControlText, SystemColors.GrayText)
    End Sub

    ' Opens the row menus: the views on the log column (right click) and the type menu (a click on the
    ' type); the decimals and units menus of the other version are left out.
    Private Sub dgOtherVars_CellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dgOtherVars.CellMouseDown
        ' Clicks are ignored while the form is still being filled, and on header cells, where the
        ' row or column index is negative.
        If Not bFormBeingInitialized Then
            If dgOtherVars.RowCount <> 0 Then
                If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
                    Dim rowIndex As Integer = e.RowIndex
                    Dim colIndex As Integer = e.ColumnIndex

                    If e.Button = MouseButtons.Right Then
                        If dgOtherVars.Columns(colIndex).Name = KV_LabelInLog Then
                            Try
                                ' Makes the clicked row current, so the distribution menu acts on
                                ' it even though a right click does not move the current cell.
                                lastIndexRightClick = rowIndex
                                Dim pt As Point = dgOtherVars.PointToClient(Control.MousePosition)
                                ' The mouse position is turned into grid coordinates for Show; any
                                ' exception is swallowed and just leaves the menu closed.
                                ctxOtherVariables_ViewDataDistrib.Show(CType(sender, Control), pt)
                            Catch ex As Exception
                            End Try
                        End If
                    End If

                    If e.Button = MouseButtons.Left Then
                        If dgOtherVars.Columns(colIndex).Name = KV_VariableType Then
                            Try
                                lastIndexRightClick = rowIndex
                                Dim pt As Point = dgOtherVars.PointToClient(Control.MousePosition)
                                ' All four ticks are cleared first so exactly one is ticked for
                                ' the row.
                                mnuVarType_Scalar.Checked = False
                                mnuVarType_Angle180.Checked = False
                                mnuVarType_Angle360.Checked = False
                                mnuVarType_Text.Checked = False
                                ' Compares the cell's text with each type name; anything else,
                                ' including an empty cell, ticks Scalar.
                                Select Case dgOtherVars.Rows(rowIndex).Cells(KV_VariableType).Value
                                    Case PerfVarTypeEnum.Angle180.ToString
                                        mnuVarType_Angle180.Checked = True
                                    Case PerfVarTypeEnum.Angle360.ToString
                                        mnuVarType_Angle360.Checked = True
                                    Case PerfVarTypeEnum.Text.ToString
                                        mnuVarType_Text.Checked = True
                                    Case Else
                                        mnuVarType_Scalar.Checked = True
                                End Select
                                ctxOtherVariables_Type.Show(CType(sender, Control), pt)
                            Catch ex As Exception
                            End Try
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub ctxOtherVariables_ProcessType(sender As Object, e As System.EventArgs) Handles mnuVarType_Scalar.Click, mnuVarType_Angle360.Click, mnuVarType_Angle180.Click
        ' Acts on the current row; the second -1 test below repeats this one.
        If lastIndexRightClick <> -1 Then
            If dgOtherVars.RowCount <> 0 Then
                Try
                    If lastIndexRightClick = -1 Then Exit Sub
                    ' Both cells are enabled again first, so switching from Text back to a
                    ' numeric type restores them. Only the Text branch disables them again.
                    SetOtherVariableCellsEnabled(dgOtherVars.Rows(lastIndexRightClick).Cells(KV_Decimals), True)
                    SetOtherVariableCellsEnabled(dgOtherVars.Rows(lastIndexRightClick).Cells(KV_Units), True)

                    'Variable type scalar
                    If sender Is mnuVarType_Scalar Then
                        dgOtherVars.Rows(lastIndexRightClick).Cells(KV_VariableType).Value = PerfVarTypeEnum.Scalar.ToString
                    ElseIf sender Is mnuVarType_Angle180 Then
                        dgOtherVars.Rows(lastIndexRightClick).Cells(KV_VariableType).Value = PerfVarTypeEnum.Angle180.ToString
                    ElseIf sender Is mnuVarType_Angle360 Then
                        dgOtherVars.Rows(lastIndexRightClick).Cells(KV_VariableType).Value = PerfVarTypeEnum.Angle360.ToString
                    ElseIf sender Is mnuVarType_Text Then
                        dgOtherVars.Rows(lastIndexRightClick).Cells(KV_VariableType).Value = PerfVarTypeEnum.Text.ToString
                        dgOtherVars.Rows(lastIndexRightClick).Cells(KV_Decimals).Value = ""
                        dgOtherVars.Rows(lastIndexRightClick).Cells(KV_Units).Value = ""
                        SetOtherVariableCellsEnabled(dgOtherVars.Rows(lastIndexRightClick).Cells(KV_Decimals), False)
                        SetOtherVariableCellsEnabled(dgOtherVars.Rows(lastIndexRightClick).Cells(KV_Units), False)
                    End If

                    ' Decimals is then made to fit the type: blank for Text, and "Auto" for a
                    ' numeric type whose value is blank or not a number. For example, Text to
                    ' Angle180 turns "" into "Auto", while a value of 2 stays 2.
                    If dgOtherVars.Rows(lastIndexRightClick).Cells(KV_VariableType).Value = PerfVarTypeEnum.Text.ToString Then
                        dgOtherVars.Rows(lastIndexRightClick).Cells(KV_Decimals).Value = ""
                    ElseIf dgOtherVars.Rows(lastIndexRightClick).Cells(KV_Decimals).Value = "" OrElse Not modUtilities.IsNumeric(Convert.ToString(dgOtherVars.Rows(lastIndexRightClick).Cells(KV_Decimals).Value)) Then
                        dgOtherVars.Rows(lastIndexRightClick).Cells(KV_Decimals).Value = "Auto"
                    End If
                Catch ex As Exception
                End Try
                ' Set even when the change above threw, since the Try swallows the error.
                bUserMadeChanges = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Scans sLogFileName: finds the first line whose split fields include the label exactly, then
    ''' gathers that column from every following line. Numeric mode keeps only values that pass
    ''' IsNumeric; text mode keeps all of them.
    ''' </summary>
    Private Sub ShowDataHistogram(ByVal dataToAnalyze As String, ByVal decimals As Integer, ByVal unit As String, ByVal stringValues As Boolean)
        Try
            myErrorHandler.Message("Scanning log file for data to display... Please wait.", clErrorHandling.MessageTypeEnum.UserStatus)
            Me.Cursor = Cursors.WaitCursor
            Dim logFile As String = sLogFileName
            Dim errorMessage As String = ""
            ' The line count sizes both arrays, one slot above it, so every line after the header
            ' fits.
            Dim maxIter = CountLinesInFile(logFile, errorMessage)

            Dim iter As Integer = 0
            Dim arrIndex As Integer = -1
            Dim dataColIndex As Integer = -1
            Dim dataAsDbl(maxIter) As Double
            Dim dataAsStr(maxIter) As String
            For Each line In File.ReadLines(sLogFileName)
                iter += 1
                ' The progress bar is updated every 100 lines, not on every line.
                If iter Mod 100 = 0 Then
                    myErrorHandler.SetProgressBarValue(iter, maxIter)
                End If
                ' FieldSeparator is the separator the form currently holds, not one detected here.
                Dim dataHere = Split(line, FieldSeparator)

                'If generating the array, search for the index of the data
                If dataColIndex = -1 Then
                    ' Contains is only a quick test; IndexOf needs an exact field, so a label
                    ' inside a longer name keeps dataColIndex at -1 and the search goes on.
                    If line.Contains(dataToAnalyze) Then
                        dataColIndex = Array.IndexOf(dataHere, dataToAnalyze)
                    End If
                Else
                    If stringValues Then
                        arrIndex += 1
                        dataAsStr(arrIndex) = dataHere(dataColIndex)
                    Else
                        ' Non-numeric values are skipped without a gap, so arrIndex counts only
                        ' stored values.
                        If modUtilities.IsNumeric(dataHere(dataColIndex)) Then
                            arrIndex += 1
                            dataAsDbl(arrIndex) = CDbl(dataHere(dataColIndex))
                        End If

                    End If
                End If
            Next
            ' arrIndex stays -1 both when the header is never found and when no value was stored
            ' after it; both cases raise this message.
            If arrIndex = -1 Then
                Throw New Exception("The data analysis tool was unable to locate the column header """ & dataToAnalyze & """ in the log file.")
            Else
                If stringValues Then
                    ' The arrays are cut down to the values actually stored, so the histogram sees
                    ' no trailing empty slots.
                    ReDim Preserve dataAsStr(arrIndex)
                Else
                    ReDim Preserve dataAsDbl(arrIndex)
                End If
            End If
            Dim newForm As New frmDataHistogram
            ' Kept in lstDataHistogramForm so FormClosing can close it with the form.
            lstDataHistogramForm.Add(newForm)
            If stringValues Then
                newForm.InitializeString(dataAsStr, dataToAnalyze)
            Else
                ' The histogram is given one decimal fewer than the variable's setting, e.g. 2
                ' becomes 1.
                newForm.Initialize(dataAsDbl, dataToAnalyze, decimals - 1, unit)
            End If
            newForm.StartPosition = FormStartPosition.CenterParent
            ' Show is modeless, so several histograms can be open together.
            newForm.Show()
        Catch ex As Exception
            myErrorHandler.Message("There was an error generating the data column:" & ex.Message, clErrorHandling.MessageTypeEnum.ExceptionTrap)
        End Try
        ' Runs after the Try, so the cursor is restored even when
        ' reading fails.
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Menu handler for the log column: checks there is a log file, then shows a histogram of the
    ''' row's log label using the row's type, decimals and units.
    ''' </summary>
    Private Sub viewDataDistributionToolStripMenuItem_Click(ByVal sender As Object, e As System.EventArgs) Handles mnuViewDataDistribution.Click
        If lastIndexRightClick = -1 Then Exit Sub
        If dgOtherVars.RowCount <> 0 Then
            Try
                ' Needs an existing log; the menu does not ask for one, unlike the delimiter
                ' detect.
                If sLogFileName = "" OrElse Not System.IO.File.Exists(sLogFileName) Then
                    myErrorHandler.Message("The data analysis tool requires a log file to be specified in order to analyze data.  Please select a log file and try again.", clErrorHandling.MessageTypeEnum.ErrorHandlingWarning)
                    Exit Sub
                End If

                myErrorHandler.Message("Please wait while the program reads in your log file to analyze the variable.", clErrorHandling.MessageTypeEnum.UserStatus)

                Dim analysisName As String = dgOtherVars.Rows(lastIndexRightClick).Cells(KV_LabelInLog).Value
                ' A Text row is shown as string counts with no decimals or unit; other types
                ' convert the Decimals cell to Integer first.
                If dgOtherVars.Rows(lastIndexRightClick).Cells(KV_VariableType).Value <> PerfVarTypeEnum.Text.ToString Then
                    Dim decimals As Integer = dgOtherVars.Rows(lastIndexRightClick).Cells(KV_Decimals).Value
                    Dim unit As String = dgOtherVars.Rows(lastIndexRightClick).Cells(KV_Units).Value
                    ShowDataHistogram(analysisName, decimals, unit, False)
                Else
                    ShowDataHistogram(analysisName, 0, "", True)
                End If

            Catch ex As Exception
                myErrorHandler.Message("There was an error processing your data: " & ex.Message, clErrorHandling.MessageTypeEnum.ExceptionTrap)
            End Try
            ' After the histogram, the cursor is reset and the current cell is cleared through the
            ' setter, so no row stays targeted.
            Me.Cursor = Cursors.Default
            lastIndexRightClick = -1
        End If
    End Sub

    ' Select all / unselect all: this grid has no Required column, so the buttons select the rows
    ' (those the units menu acts on).
    Private Sub btnPV_SelectAll_Click(ByVal sender As Object, e As System.EventArgs) Handles btnPV_UnselectAll.Click, btnPV_SelectAll.Click
        If dgOtherVars.RowCount = 0 Then
            Exit Sub
        End If
        ' Both buttons share this loop; which one was clicked decides whether visible rows are
        ' selected or cleared.
        For i = 0 To dgOtherVars.RowCount - 1
            ' Hidden rows are always unselected. Select All selects only the visible rows, and
            ' both buttons clear the hidden ones.
            If dgOtherVars.Rows(i).Visible Then
                dgOtherVars.Rows(i).Selected = CBool(sender Is btnPV_SelectAll)
            Else
                dgOtherVars.Rows(i).Selected = False
            End If
        Next
        ' Redraws the grid so the new selection shows at once.
        dgOtherVars.Invalidate()
    End Sub
#End Region

#Region "Add buttons (frmConfigFileManager_bak.vb)"
    ''' <summary>
    ''' All the variables the form shows: the known rows and the other, calculated and manual-entry
    ''' grids.
    ''' </summary>
    Private Function LoadPerfVarDictionary() As clPerfVarSettings
        ' Fills one settings object from the known rows and the other, calculated and manual-entry
        ' grids, in that order, so the add dialogs see every name the form holds.
        Dim pvs As New clPerfVarSettings
        GetKnownVars(pvs)
        GetLogVars(pvs)
        GetOtherDerivedVars(pvs)
        GetManualEntryVars(pvs)
        Return pvs
    End Function

    ''' <summary>
    ''' Returns one past the highest calculation order in dgCalcVars, never less than 4. For orders
    ''' 3 and 7 it returns 8; for an empty grid, or only orders below 3, it returns 4.
    ''' </summary>
    Private Function GetNextCalculationOrder() As Integer

        Dim iNewCalcOrder As Integer = 4
        If dgCalcVars.RowCount = 0 Then Return iNewCalcOrder
        For Each dgRow As System.Windows.Forms.DataGridViewRow In dgCalcVars.Rows
            ' The new-row placeholder and cells that are DBNull or not numeric are skipped, so
            ' blank or bad orders do not count.
            If dgRow.Index <> dgCalcVars.NewRowIndex Then
                If Not IsDBNull(dgRow.Cells(KV_CalculationOrder).Value) Then
                    If IsNumeric(dgRow.Cells(KV_CalculationOrder).Value.ToString) Then
                        ' The order text is converted for the addition; Math.Max keeps the larger
                        ' of the running value and this row's order plus one.
                        iNewCalcOrder = Math.Max(iNewCalcOrder, dgRow.Cells(KV_CalculationOrder).Value.ToString + 1)
                    End If
                End If
            End If
        Next dgRow
        Return iNewCalcOrder

    End Function


    'Add Calculated / Average / Derivative Variable
    Private Sub btnC_AddAvg_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnC_AddCalcVar.Click, btnC_AddAvgVar.Click

        ' Shared by the calculated and average buttons; the sender picks the calculation type
        ' offered in the dialog.
        Dim dlgAddAvgVar As dlgAddCalculatedVariable

        Dim dictAllPerfVar As New Dictionary(Of String, clPerfVariable)

        Dim dictPerfVarType As PerformanceObjects.clPerfVarSettings = LoadPerfVarDictionary()
        ' Nothing to build on when the form has no variables, so no dialog opens.
        If dictPerfVarType.dcPerfVars.Count = 0 Then Exit Sub
        Dim lstSource As List(Of String) = GetKnownAndUnknownPerfVars(False, True, True, m_bConfigFileHasBeenSaved, False, True, False, False)
        For Each ss As String In lstSource
            If dictPerfVarType.dcPerfVars.ContainsKey(ss) Then
                ' Only names in both the source list and the form's variables, and numeric, are
                ' offered; text variables cannot feed a formula or average.
                If dictPerfVarType.dcPerfVars(ss).IsNumeric Then
                    dictAllPerfVar.Add(ss, dictPerfVarType.dcPerfVars(ss))
                End If
            End If
        Next
        dlgAddAvgVar = New dlgAddCalculatedVariable
        ' Formula is the default type; the average button turns it to Average.
        Dim varType As PerformanceObjects.CalculatedPerfVarType = PerformanceObjects.CalculatedPerfVarType.Formula
        If sender Is btnC_AddAvgVar Then varType = PerformanceObjects.CalculatedPerfVarType.Average
        If sender Is btnC_AddDerivVar Then varType = PerformanceObjects.CalculatedPerfVarType.Derivative
        dlgAddAvgVar.Initialize(dictAllPerfVar, varType, True)
        ' The dialog opens with the next free order, so the new variable is calculated after every
        ' one already in the grid.
        dlgAddAvgVar.CalculationOrder = GetNextCalculationOrder()
        If dlgAddAvgVar.ShowDialog = DialogResult.Cancel Then
            dlgAddAvgVar.Dispose()
            Exit Sub
        End If
        ' The variable is read before Dispose, since the dialog's state goes with it.
        Dim clPerfVar As clPerfVariable = dlgAddAvgVar.PerfVariable
        dlgAddAvgVar.Dispose()

        Dim msg As String = ""
        ' Any error text from the add is shown; the grid sort and list refresh run whether or not
        ' it was added.
        AddCalculatedVariableInDataGridView(clPerfVar, msg)
        If msg <> "" Then myErrorHandler.Message(msg, clErrorHandling.MessageTypeEnum.tmeError)
        ' The grid is sorted ascending by calculation order only when it is not already, so the
        ' new row lands in order.
        If dgCalcVars.SortOrder <> System.Windows.Forms.SortOrder.Ascending Then
            dgCalcVars.Sort(dgCalcVars.Columns(KV_CalculationOrder), System.ComponentModel.ListSortDirection.Ascending)
        End If
        RefreshCalculatedVariablesComboAndCheckList()
    End Sub

    'Add new Manual Entry variable
    Private Sub btnME_AddNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnME_AddNew.Click

        Dim dictAllPerfVarType As New Dictionary(Of String, clPerfVariable)

        Dim dictPerfVarType As PerformanceObjects.clPerfVarSettings = LoadPerfVarDictionary()
        Dim asArrayNames() As String = Nothing
        ' With no variables, Nothing is passed to the dialog in place of an empty name array.
        If dictPerfVarType.dcPerfVars.Count > 0 Then asArrayNames = PerfUtilities.GetPerfVarKeysAlphabetical(dictPerfVarType.dcPerfVars)

        Dim dlgAddManEnt As New dlgAddManualEntryVariable
        dlgAddManEnt.InitializeNew(asArrayNames)
        If dlgAddManEnt.ShowDialog = DialogResult.Cancel Then
            dlgAddManEnt.Dispose()
            Exit Sub
        End If

        Dim perfVar As clPerfVariable = dlgAddManEnt.PerfVariable
        dlgAddManEnt.Dispose()

        Dim msg As String = ""
        ' A False from the add shows its message; the refresh below runs either way.
        If Not AddManualDataVariableInGrid(perfVar, msg) Then myErrorHandler.Message(msg, clErrorHandling.MessageTypeEnum.tmeError)
        RefreshCalculatedVariablesComboAndCheckList()

    End Sub

    'Add Variable from Table button
    Private Sub btnC_AddTableVar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnC_AddTableVar.Click


        Dim dictAllPerfVarType As New Dictionary(Of String, clPerfVariable)

        Dim dictPerfVarType As PerformanceObjects.clPerfVarSettings = LoadPerfVarDictionary()
        If dictPerfVarType.dcPerfVars.Count = 0 Then Exit Sub
        ' Unlike the calculated button, the third flag is False and no numeric filter is applied,
        ' so text variables can feed a table.
        Dim lstSourceText As List(Of String) = GetKnownAndUnknownPerfVars(False, True, False, m_bConfigFileHasBeenSaved, False, True, False, False)
        For Each ss As String In lstSourceText
            If dictPerfVarType.dcPerfVars.ContainsKey(ss) Then
                dictAllPerfVarType.Add(ss, dictPerfVarType.dcPerfVars(ss))
            End If
        Next

        Dim dlgRead As New dlgAddVariableFromTable
        ' The dialog starts in txtTableVarDir and shares the form's error handler.
        dlgRead.Initialize(dictAllPerfVarType, txtTableVarDir.Text, True, myErrorHandler)
        dlgRead.CalculationOrder = GetNextCalculationOrder()
        If dlgRead.ShowDialog = DialogResult.Cancel Then
            dlgRead.Dispose()
            Exit Sub
        End If
        ' The folder the user ended in is written back, so the next table dialog opens there.
        txtTableVarDir.Text = dlgRead.DefaultFolder
        Dim perfVar As clPerfVariable = dlgRead.PerfVariable
        dlgRead.Dispose()
        Dim msg As String = ""
        AddCalculatedVariableInDataGridView(perfVar, msg)
        If msg <> "" Then myErrorHandler.Message(msg, clErrorHandling.MessageTypeEnum.tmeError)
        If dgCalcVars.SortOrder <> System.Windows.Forms.SortOrder.Ascending Then
            dgCalcVars.Sort(dgCalcVars.Columns(KV_CalculationOrder), System.ComponentModel.ListSortDirection.Ascending)
        End If
        RefreshCalculatedVariablesComboAndCheckList()
    End Sub
    'Add Variable from Crossover Table button
    Private Sub btnC_AddCrossoverVar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnC_AddCrossoverVar.Click

        ' A crossover variable needs an existing crossover file. If the user picks one and it is
        ' read, the add goes on. Any other answer leaves without adding.
        If m_sCrossoverChartFile = "" OrElse Not System.IO.File.Exists(m_sCrossoverChartFile) Then
            If MsgBox("Existing Crossover table has not been provided.  Would you like to pick a Crossover table?" _
                      , MsgBoxStyle.YesNo Or MsgBoxStyle.Information, "Crossover Table") = MsgBoxResult.Yes Then
                If Not Me.LoadChartFile() Then Exit Sub
            Else
                Exit Sub
            End If
        End If

        Dim dictAllPerfVarType As New Dictionary(Of String, clPerfVariable)

        Dim dictPerfVarType As PerformanceObjects.clPerfVarSettings = LoadPerfVarDictionary()
        If dictPerfVarType.dcPerfVars.Count = 0 Then Exit Sub
        ' Both the first and last flags are True here, so this list takes more kinds of names than
        ' the table button's.
        Dim lstSourceText As List(Of String) = GetKnownAndUnknownPerfVars(True, True, False, m_bConfigFileHasBeenSaved, False, True, False, True)

        Dim dlgRead As New dlgAddVariableFromCrossover

        ' The dialog gets the crossover file, the configuration folder and the plain list of
        ' names, not the variables themselves.
        dlgRead.Initialize(m_sCrossoverChartFile, txtConfigFileDir.Text, lstSourceText, False)

        If dlgRead.ShowDialog = DialogResult.Cancel Then
            dlgRead.Dispose()
            Exit Sub
        End If
        ' Read before Dispose, as in the other add handlers.
        Dim perfVar As clPerfVariable = dlgRead.PerfVariable()

        dlgRead.Dispose()
        Dim msg As String = ""
        AddCalculatedVariableInDataGridView(perfVar, msg)
        If msg <> "" Then myErrorHandler.Message(msg, clErrorHandling.MessageTypeEnum.tmeError)
        ' Sorted by calculation order as after the other adds, then the dependent lists are
        ' refreshed.
        If dgCalcVars.SortOrder <> System.Windows.Forms.SortOrder.Ascending Then
            dgCalcVars.Sort(dgCalcVars.Columns(KV_CalculationOrder), System.ComponentModel.ListSortDirection.Ascending)
        End If
        RefreshCalculatedVariablesComboAndCheckList()

    End Sub

#End Region

End Class
