' Loads a saved configuration file into the manager form's tabs, grids and option controls.
' LoadConfigFile reads the base variable settings through clPerfVarSettings. It stops on a read
' warning or when the user cancels the replace prompt. Otherwise it resets the form and fills each
' further section only when that section's p_bRead flag is set, collecting every section's error
' text into one message shown at the end. PopulateFormWithBaseVarConfigSettings fills the
' separator, date, GPS, known-variable, countdown and grid sections from the parsed settings. Its
' known-variable pass builds a name list that keeps those variables out of the calculated and
' manual-entry grids, which AddManualDataVariableInGrid fills one row at a time.
Imports System.ComponentModel
Imports System.IO
Imports System.Math
Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesUtil
Imports CommonFilesUtil.MiscUtil
Imports CommonFilesUtil.clErrorHandling
Partial Public Class frmConfigFileManager
    Inherits Form

#Region "Load config file in form"

    ''' <summary>
    ''' Load a config file in the form's tab controls, given the config file's path.
    ''' </summary>
    ''' <param name="cfgFilePath">Config file's path</param>
    ''' <param name="bPromptConfirm"> (will only prompt a confirmation prompt if at least one variable is already defined in the current 
    ''' configuration being edited)</param>
    ''' <remarks></remarks>
    Public Sub LoadConfigFile(cfgFilePath As String, bPromptConfirm As Boolean, bVerboseOn As Boolean)

        ' Filled by the settings read below; a non-empty warning aborts the whole load before
        ' anything in the form is reset.
        Dim warnMsg As String = ""

        ' Clear all messages

        myErrorHandler.Clear(clErrorHandling.MessageTypeEnum.LargeErrorMessage)

        '
        ' Read the base variable settings from the config file
        '
        Dim cfgFile As New clPerfVarSettings
        ' Collects the error text of every section; sections append to it and it is reported in
        ' one block at the end instead of stopping the load.
        Dim errMsg As String = ""

        ' The same p_bRead flags passed here later decide which form sections are filled, so the
        ' reader parses exactly the sections the form will show.
        Dim bReadOK = cfgFile.ReadPerfVarSettingsFromConfigFile(cfgFilePath, p_bReadFieldSeparator, p_bReadDateTime, p_bReadGPSLatLon, p_bReadCalibrationVars, IncludeCalibrationVariables(), errMsg, warnMsg)
        ' Both errors and warnings are reported here, but only a warning stops the load below;
        ' errors alone let loading continue with whatever was parsed.
        If (errMsg <> "") Or (warnMsg <> "") Then
            If bVerboseOn Then
                ' In verbose mode the same text is also shown as an information message, on top of
                ' the logged copy below.
                myErrorHandler.Message("The config file read returned the following response: " & errMsg & ControlChars.CrLf & warnMsg, clErrorHandling.MessageTypeEnum.Information)
            End If
            ' The logged copy always carries the Trace flag, so the read response is kept for
            ' troubleshooting even when verbose is off.
            myErrorHandler.Message("The config file read returned the following response: " & errMsg & ControlChars.CrLf & warnMsg, clErrorHandling.MessageTypeEnum.LargeErrorMessage + clErrorHandling.MessageTypeEnum.Trace)
        End If


        ' Reset form titles
        txtConfigFileDir.Text = Path.GetDirectoryName(cfgFilePath)
        ' These boxes are set before the warning check and the confirmation prompt. They show the
        ' chosen file even when loading stops below, until File > Open puts the previous one back.
        txtConfigFileName.Text = Path.GetFileName(cfgFilePath)

        ' If a warning was returned, then exit sub
        ' Error message: recall that the Trace flag is to be used always, for troubleshooting purposes

        If warnMsg <> "" Then

            ' The popup flag is included only in verbose mode; the large error area and trace log
            ' always receive the warning.
            myErrorHandler.Message("The config file read returned the following error: " & warnMsg, IIf(bVerboseOn, clErrorHandling.MessageTypeEnum.PopupMessage, 0) + clErrorHandling.MessageTypeEnum.LargeErrorMessage + clErrorHandling.MessageTypeEnum.Trace)
            ' Leaving before ResetConfigFileDataStructure_Default_Values keeps the form's previous
            ' variable definitions intact after a failed read.
            cfgFile = Nothing
            Exit Sub

        End If

        ' The replace prompt only appears when the other-variables grid already has rows and the
        ' caller asked for confirmation; an empty grid, or bPromptConfirm False, loads without
        ' asking.
        If dgOtherVars.RowCount > 0 Then
            If bPromptConfirm Then
                If MsgBox("If the configuration file read has variable definitions, any existing variable definitions will be replaced.  Do you wish to continue?" _
                    , MsgBoxStyle.OkCancel + MsgBoxStyle.Information) = MsgBoxResult.Cancel Then
                    ' On cancel, nothing in the form is reset. Only the directory and file name
                    ' boxes above have changed (File > Open puts them back).
                    cfgFile = Nothing
                    ' Cancelling here also happens before the reset, so grids and tabs keep what
                    ' they showed before the load.
                    Exit Sub
                End If
            End If
        End If

        '
        ' Reset config file data structure and new default values, then populate the form with the "base" variable config settings
        '
        '   Do not call this sub if m_OtherVars_configData is Nothing, as the form has not yet been created

        ResetConfigFileDataStructure_Default_Values()


        '
        '   Now populate the form  with the current variable settings

        errMsg = ""
        ' ErrMsg2 is reused as a per-section buffer and cleared before each section, so one
        ' section's text is never appended twice to errMsg.
        Dim ErrMsg2 As String = ""
        ' Must run after the reset so the parsed settings are written into a cleared form rather
        ' than merged with the previous file.
        PopulateFormWithBaseVarConfigSettings(cfgFile, ErrMsg2)

        If ErrMsg2 <> "" Then
            ' Each section prefixes its own heading and ends with CrLf; for example a base error
            ' "X" adds "Errors during reading of the configuration file...X" plus a line break.
            errMsg &= "Errors during reading of the configuration file..." & ErrMsg2 & ControlChars.CrLf
        End If


        '
        '   Filters
        '

        Dim dataFilter_Array() As clDataFilter
        ' Filters are parsed again from the file path by a separate clConfigFile reader, not taken
        ' from the settings object read above.
        If HasDataFiltering Then

            ' Data filters section
            Dim cfg As clConfigFile = New clConfigFile
            ErrMsg2 = ""
            dataFilter_Array = cfg.ReadDataFiltersFromConfigFile(cfgFilePath, ErrMsg2)
            If ErrMsg2 <> "" Then
                errMsg &= "Errors during reading of data filters definitions..." & ErrMsg2 & ControlChars.CrLf
            End If

            ' populate the data filters section

            FiltersTabPage_Populate(dataFilter_Array)

        End If
        '
        '   Options
        '
        If p_bRead_O_CreateRawVariables Then
            ErrMsg2 = ""
            ' The options section is read only when the raw-variables flag is enabled; its errors
            ' share the run-parameters heading with the checkbox read below.
            PopulateFormWithConfigFileOptions(cfgFilePath, ErrMsg2)
            If ErrMsg2 <> "" Then
                errMsg &= "  Errors during reading of the current run parameters..." & ErrMsg2 & ControlChars.CrLf
            End If

            ' Read p_bRead_O_CreateRawVariables flag value,
            Try
                ' The raw-variables checkbox is read in its own Try so that a failure here does
                ' not stop the sections that follow.
                ErrMsg2 = ""
                Dim cfg As clConfigFile = New clConfigFile
                Me.chkO_CreateRawVariables.Checked = cfg.Read_CreateRawVariables(cfgFilePath, "O_CreateRawVariables")
                If ErrMsg2 <> "" Then
                    errMsg &= "  Errors during reading of the current run parameters..." & ErrMsg2 & ControlChars.CrLf
                End If

            Catch ex As Exception
                ' On any exception the checkbox falls back to unchecked and the exception text
                ' joins the collected errors.
                Me.chkO_CreateRawVariables.Checked = False
                errMsg &= "  Errors during reading of the current run parameters..." & ex.Message & ControlChars.CrLf
            End Try

        End If

        '
        '   Config file prefxes
        '
        If p_bRead_ConfigFilePrefixes Then

            ErrMsg2 = ""
            ' Prefixes are read from the file path directly, like the options, and their errors
            ' get their own heading.
            PopulateFormWithConfigFilePrefixes(cfgFilePath, ErrMsg2)
            If ErrMsg2 <> "" Then
                errMsg &= "  Errors during reading of the current configuration file prefixes..." & ErrMsg2 & ControlChars.CrLf
            End If

        End If

        '
        '   Read boat configurations and general boat properties from current config file
        '
        If p_bReadBoatDayConfigThisHardware Then
            ' Maps each boat-day configuration key to its list of values as returned by the
            ' reader.
            Dim BoatConfig_dcBoatDayConfig As Dictionary(Of String, String())
            Dim cfg As clData = New clData(myErrorHandler)
            ErrMsg2 = ""
            BoatConfig_dcBoatDayConfig = cfg.ReadBoatDayConfigsFromConfigFile(cfgFilePath, ErrMsg2)
            ' In one-config-per-file mode the dictionary is rebuilt to hold only the this-hardware
            ' key. Its list is taken from the file when that key exists, otherwise the fixed
            ' five-entry default list is used. For example, a file with keys A and this-hardware
            ' ends up with only the this-hardware entry.
            If p_bOneConfigPerFile Then
                ' Set list to have boatday=[current os]
                Dim boatDayConfigList_array() As String
                If BoatConfig_dcBoatDayConfig.ContainsKey(KNOWN_BOATCONFIGS_CONFIG_VALUE_THISHARDWARE) Then
                    boatDayConfigList_array = BoatConfig_dcBoatDayConfig.Item(KNOWN_BOATCONFIGS_CONFIG_VALUE_THISHARDWARE)
                Else
                    boatDayConfigList_array = {KNOWN_BOATCONFIGS_KV_CURRENT_CONFIG_MVTL, KNOWN_BOATCONFIGS_KV_CURRENT_CONFIG_SVTL, KNOWN_BOATCONFIGS_KV_CURRENT_CONFIG_SPIN, KNOWN_BOATCONFIGS_KV_CURRENT_CONFIG_HYDRO, KNOWN_BOATCONFIGS_KV_OTHER}
                End If
                BoatConfig_dcBoatDayConfig = New Dictionary(Of String, String())
                BoatConfig_dcBoatDayConfig.Add(KNOWN_BOATCONFIGS_CONFIG_VALUE_THISHARDWARE, boatDayConfigList_array)
            End If
            ' The form is filled before the error check, so whatever was read is shown even when
            ' the read reported errors.
            PopulateBoatConfigInForm(BoatConfig_dcBoatDayConfig)

            If ErrMsg2 <> "" Then
                errMsg &= "Errors during reading of the current boat day configuration..." & ErrMsg2 & ControlChars.CrLf
            End If


            ' BoatLengthM starts at 40 and that value is what gets displayed unless the reader
            ' replaces it.
            Dim BoatLengthM As Double = 40
            ErrMsg2 = ""
            Dim bReadOK2 = cfg.ReadBoatPropertiesFromXMLFile(cfgFilePath, BoatLengthM, ErrMsg2)
            ' Unlike the other sections, success here is judged by the returned Boolean rather
            ' than by the message text.
            If Not bReadOK2 Then
                errMsg &= "Errors during reading of general boat properties.." & ErrMsg2 & ControlChars.CrLf
            End If
            Try
                ' A NumericUpDown throws when the value lies outside its Minimum..Maximum range,
                ' so an out-of-range length from the file is reported as a display error instead
                ' of stopping the load.
                Me.numBoatLength.Value = BoatLengthM
            Catch ex As Exception
                errMsg &= "Errors during display of boat properties.." & ex.Message & ControlChars.CrLf
            End Try

        End If

        If p_bReadSpreadsheetFileNames Then
            '
            '   Spreadsheet template file names
            '
            ErrMsg2 = ""
            ' The spreadsheet template names are read from the file path and written into the form
            ' in one call.
            PopulateSpreadsheetFileNamesInForm(cfgFilePath, ErrMsg2)
            If ErrMsg2 <> "" Then
                errMsg &= "Errors during reading of spreadsheet template file names..." & ErrMsg2 & ControlChars.CrLf
            End If


        End If


        '
        ' Read test phase subjects from config file xml
        '
        If p_bReadTestPhaseSubjectList Then

            Dim cfg As clConfigFile = New clConfigFile

            Dim errMsg1 As String = ""
            ' A Nothing result is shown inside the text box itself as a configuration error rather
            ' than being added to the collected message.
            Dim PhaseSubjectList_array() As String = cfg.ReadTestPhaseSubjectsFromConfigFileX(cfgFilePath, errMsg1)


            If IsNothing(PhaseSubjectList_array) Then
                txtPhaseSubject.Text = "?Software configuration error - Failed to read test phase subjects from config file XML file"

            Else
                txtPhaseSubject.Text = ""
                ' Builds a multi-line text: each subject is cut to 45 characters and entries are
                ' joined by CrLf. For example {"A","B"} gives "A", line break, "B", with no
                ' separator before the first entry.
                For i As Integer = 0 To UBound(PhaseSubjectList_array)
                    If PhaseSubjectList_array(i).Length > 45 Then
                        ' Mid is 1-based, so this keeps characters 1 to 45 and overwrites the
                        ' array element in place.
                        PhaseSubjectList_array(i) = Mid(PhaseSubjectList_array(i), 1, 45)
                    End If
                    ' The separator test looks at the box text, so while the text is still empty
                    ' (including after empty leading entries) no line break is inserted.
                    txtPhaseSubject.Text &= IIf(txtPhaseSubject.Text = "", "", ControlChars.CrLf).ToString & PhaseSubjectList_array(i)
                Next
            End If
        End If


        '
        ' Read technical problem types from config file xml
        '
        If p_bReadTechnicalProblemTypeList Then

            Dim cfg As clConfigFile = New clConfigFile
            Dim errMsgTypes As String = ""
            Dim TechnicalProblemTypeList_array() As String

            ' Technical problem types follow the same rules as the phase subjects: Nothing shows
            ' an inline error, and each entry is cut to 45 characters and joined by CrLf.
            TechnicalProblemTypeList_array = cfg.ReadTechnicalProblemTypesFromConfigFile(cfgFilePath, errMsgTypes)

            If IsNothing(TechnicalProblemTypeList_array) Then
                txtTechnicalProblemType.Text = "?Software configuration error - Failed to read technical problem types from config file XML file"

            Else
                txtTechnicalProblemType.Text = ""
                For i As Integer = 0 To UBound(TechnicalProblemTypeList_array)
                    If TechnicalProblemTypeList_array(i).Length > 45 Then
                        TechnicalProblemTypeList_array(i) = Mid(TechnicalProblemTypeList_array(i), 1, 45)
                    End If
                    txtTechnicalProblemType.Text &= IIf(txtTechnicalProblemType.Text = "", "", ControlChars.CrLf).ToString & TechnicalProblemTypeList_array(i)
                Next
            End If

        End If


        '   Error message
        '
        If p_bCreateCalculationsTab = False Then
            ' Without a calculations tab the raw-variables option is forced off, overriding
            ' whatever the file or the options section set.
            Me.chkO_CreateRawVariables.Checked = False
        End If
        Dim ctl As TabPage = Nothing
        Dim errMsg2b As String
        errMsg2b = ""
        ' Runs after every section is filled, so the tab error check sees the final state of the
        ' form.
        GoToFirstTabWithError(ctl, errMsg2b)


        ' The title shows the file name only when every section loaded without error; otherwise
        ' the title is left as it was and the collected message is reported.
        If errMsg = "" Then
            Try
                ' If the file name cannot be extracted from the path, the title falls back to the
                ' plain form name.
                Me.Text = "Config File Manager - " & Path.GetFileName(cfgFilePath)
            Catch ex As Exception
                Me.Text = "Config File Manager"
            End Try
        Else
            ' Verbose mode adds the Information flag so the collected errors are also shown, not
            ' only logged and traced.
            myErrorHandler.Message(errMsg, clErrorHandling.MessageTypeEnum.LargeErrorMessage + clErrorHandling.MessageTypeEnum.Trace + IIf(bVerboseOn, clErrorHandling.MessageTypeEnum.Information, 0))
        End If


    End Sub
    ''' <summary>
    ''' Copies the parsed settings into the form controls, with each section gated by its p_bRead
    ''' flag. errMsg is reset on entry and trimmed on exit. The known-variable pass records names in
    ''' NamesList, and the calculated and manual-entry passes use that list to skip those variables.
    ''' When calibration variables are excluded, they are removed from cfgFile.dcPerfVars itself, so
    ''' the caller's settings object loses them too.
    ''' </summary>
    Private Sub PopulateFormWithBaseVarConfigSettings(cfgFile As clPerfVarSettings, ByRef errMsg As String)

        '--------------------------------------------------------
        '
        '   Populate data display in "current variable" settings
        '
        '----------------------------------------------------------

        ' reset msg bar
        errMsg = ""

        '
        ' Reset form combo boxes, grids, etc
        '
        ' Although the form was cleared in sub "readConfigFile", it was not necessary done...

        ' Field separator
        '
        Dim NamesList As New List(Of String)
        ' Receives the first tab with an error from GoToFirstTabWithError at the end of the
        ' method.
        Dim ctl As TabPage
        If p_bReadFieldSeparator Then

            ' Any separator other than comma or semicolon, including an empty one, selects the tab
            ' option.
            Select Case cfgFile.FieldSeparator
                Case ","
                    rdbFieldSeparatorComma.Checked = True
                Case ";"
                    rdbFieldSeparatorSemiColumn.Checked = True
                Case Else
                    rdbFieldSeparatorTab.Checked = True
            End Select


        End If

        ' Date
        If p_bReadDateTime Then

            ' The radio choice and the enabled state of the three combos mirror whether date and
            ' time share one log field; only the combo for the chosen layout stays editable.
            If cfgFile.bDateTimeInSameField Then
                rdbDateTime.Checked = True
                cboNameInLogFile_DATETIME.Text = cfgFile.pvDateTime.LabelInLog
                cboNameInLogFile_DATETIME.Enabled = True
                cboNameInLogFile_DATE.Enabled = False
                cboNameInLogFile_TIME.Enabled = False
                ' The combined layout sets only the Expedition checkbox and the split layout only
                ' the Bravo checkbox; each branch leaves the other checkbox untouched.
                chkDateTimeExpedition.Checked = cfgFile.bDateTimeExpedition
                chkAmericanDate.Checked = cfgFile.bAmericanDate
            Else
                rdbDateAndTime.Checked = True
                cboNameInLogFile_DATE.Text = cfgFile.pvDate.LabelInLog
                cboNameInLogFile_TIME.Text = cfgFile.pvTime.LabelInLog
                cboNameInLogFile_DATETIME.Enabled = False
                cboNameInLogFile_DATE.Enabled = True
                cboNameInLogFile_TIME.Enabled = True
                chkDateTimeBravo.Checked = cfgFile.bDateTimeBravo
                chkAmericanDate.Checked = cfgFile.bAmericanDate

                ' Only the split layout resets the three combo backgrounds to the system window
                ' colour; the combined layout leaves them as they were.
                cboNameInLogFile_DATE.BackColor = SystemColors.Window
                cboNameInLogFile_TIME.BackColor = SystemColors.Window
                cboNameInLogFile_DATETIME.BackColor = SystemColors.Window
            End If

        End If

        ' GPS
        '
        If p_bReadGPSLatLon Then
            ' In the combined layout the GPS format comes from the position variable, otherwise
            ' from the latitude variable; the longitude variable's format is not read.
            If cfgFile.bGPSLatLonInSameField Then
                rdbGPS.Checked = True
                cboNameInLogFile_GPSPOS.Text = cfgFile.pvGPSPos.LabelInLog
                cboNameInLogFile_GPSPOS.Enabled = True
                cboNameInLogFile_GPSLAT.Enabled = False
                cboNameInLogFile_GPSLON.Enabled = False
                cboOptions_GPS.Text = cfgFile.pvGPSPos.GPSFormat
            Else
                rdbLatLon.Checked = True
                cboNameInLogFile_GPSLAT.Text = cfgFile.pvGPSLat.LabelInLog
                cboNameInLogFile_GPSLON.Text = cfgFile.pvGPSLon.LabelInLog
                cboNameInLogFile_GPSPOS.Enabled = False
                cboNameInLogFile_GPSLAT.Enabled = True
                cboNameInLogFile_GPSLON.Enabled = True
                cboOptions_GPS.Text = cfgFile.pvGPSLat.GPSFormat

            End If


        End If

        ' Variables
        NamesList.Clear()

        ' Vars
        chkKV_VMC.Checked = False
        ' Cleared before the calibration block so both options end up unchecked when calibration
        ' variables are not read; the UTC offset box is enabled only while Day/Night is checked.
        chkKV_DayNight.Checked = False
        numKV_DayNightUtcOffset.Enabled = chkKV_DayNight.Checked
        If p_bReadCalibrationVars Then

            ' Prepare form values in static grids with known variables
            ' Step 1 - Remove from dict configData all known calibration variables, unless they are to be kept
            If Not IncludeCalibrationVariables() Then
                ' Each calibration name present in the dictionary is removed before the display
                ' pass, so these variables neither fill the known-variable controls nor reach the
                ' grids below.
                For i As Integer = 0 To UBound(KNOWN_PERF_VARS_CALIB)
                    If cfgFile.dcPerfVars.ContainsKey(KNOWN_PERF_VARS_CALIB(i)) Then
                        cfgFile.dcPerfVars.Remove(KNOWN_PERF_VARS_CALIB(i))
                    End If
                Next
            End If

            ' Step 2 - List variable labels and display them in form
            Dim perfVar As clPerfVariable
            ' Walks the known names in array order; names absent from the parsed dictionary are
            ' skipped.
            For i As Integer = 0 To UBound(KNOWN_PERF_VARS)

                If cfgFile.dcPerfVars.ContainsKey(KNOWN_PERF_VARS(i)) Then
                    perfVar = cfgFile.dcPerfVars(KNOWN_PERF_VARS(i))

                    ' A calculated rudder or VMG variable is skipped before NamesList.Add, so it
                    ' stays out of NamesList and can reach the calculated-variables grid later.
                    If perfVar.Name = KNOWN_PERF_VARS_KV_RUDDER Then
                        If perfVar.IsCalculated Then
                            Continue For
                        End If
                    End If

                    If perfVar.Name = KNOWN_PERF_VARS_KV_VMG Then
                        If perfVar.IsCalculated Then
                            Continue For
                        End If
                    End If

                    ' Every other known variable found is recorded, including the ones below that
                    ' get no controls, so none of them is added again to the lower grids.
                    NamesList.Add(perfVar.Name)

                    ' VMC, the boat-day variables and the two true-wind variables are recorded but
                    ' get no log-label or option controls filled here.
                    If (perfVar.Name <> KNOWN_PERF_VARS_KV_VMC) Then

                        If (perfVar.Name <> KNOWN_PERF_VARS_KV_BOATDAY_MVTL) Then

                            If (perfVar.Name <> KNOWN_PERF_VARS_KV_BOATDAY_SVTL) Then
                                If Not ((perfVar.Name = KNOWN_PERF_VARS_KV_BOATDAY_SPIN) Or (perfVar.Name = KNOWN_PERF_VARS_KV_TRUEWIND_SPD) Or (perfVar.Name = KNOWN_PERF_VARS_KV_TRUEWIND_TRUEDIR)) Then


                                    '* Label in log file
                                    '
                                    Me.cboKV_NameInLogFile(KNOWN_PERF_VARS(i)).Text = perfVar.LabelInLog

                                    '* Calculation formula
                                    '   Calculation always selected in the GUI
                                    If cboKV_Options(KNOWN_PERF_VARS(i)) IsNot cboNothing Then

                                        ' Any exception while setting the option text is reported
                                        ' and the combo falls back to its first item.
                                        Try

                                            ' FromGPS shows the same formula entry as Formula;
                                            ' calculation types not listed leave the combo text
                                            ' unchanged.
                                            Select Case perfVar.CalculationType
                                                Case CalculatedPerfVarType.Formula
                                                    cboKV_Options(KNOWN_PERF_VARS(i)).Text = KV_CalculationFormula
                                                Case CalculatedPerfVarType.FromGPS
                                                    cboKV_Options(KNOWN_PERF_VARS(i)).Text = KV_CalculationFormula
                                                Case CalculatedPerfVarType.FromPolar
                                                    cboKV_Options(KNOWN_PERF_VARS(i)).Text = KV_CalculationFromPolar
                                                Case CalculatedPerfVarType.ReadInLog
                                                    cboKV_Options(KNOWN_PERF_VARS(i)).Text = KV_ReadLogFile

                                            End Select

                                            ' Set comment keep if generic variable that is not known
                                            If (KNOWN_PERF_VARS(i).ToLower.ToString.Contains(KNOWN_PERF_VARS_KV_GENERIC_ADDITIONAL_VARIABLE) Or ((KNOWN_PERF_VARS(i).ToLower.ToString = KNOWN_PERF_VARS_KV_GENERIC_COMMENTS))) Then
                                                ' A generic additional variable or comments variable
                                                ' with no log label is switched to the keep option,
                                                ' overriding the read-from-log choice set above.
                                                If perfVar.LabelInLog = "" Then
                                                    cboKV_Options(KNOWN_PERF_VARS(i)).Text = KV_ReadLogFile_Keep
                                                End If

                                            End If

                                        Catch ex As Exception
                                            ' The message names the variable whose options combo
                                            ' could not be set; loading continues with index 0
                                            ' selected.
                                            myErrorHandler.Message("? progammation error? - Wrong index of calculation options combo box for variable '" & perfVar.Name & "'.", clErrorHandling.MessageTypeEnum.LargeErrorMessage)
                                            cboKV_Options(KNOWN_PERF_VARS(i)).SelectedIndex = 0
                                        End Try

                                        ' Sign settings are copied per variable; trim and magnetic
                                        ' variation have only an invert box, with no
                                        ' tack-dependence option.
                                        If KNOWN_PERF_VARS(i) = KNOWN_PERF_VARS_KV_RUDDER Then
                                            chkKV_RUDDER_InvertSign.Checked = perfVar.InvertSign
                                            chkKV_RUDDER_SignTack.Checked = perfVar.SignDependsOnTack

                                        ElseIf KNOWN_PERF_VARS(i) = KNOWN_PERF_VARS_KV_HEEL Then
                                            chkKV_HEEL_InvertSign.Checked = perfVar.InvertSign
                                            chkKV_HEEL_SignTack.Checked = perfVar.SignDependsOnTack

                                        ElseIf KNOWN_PERF_VARS(i) = KNOWN_PERF_VARS_KV_AWA Then
                                            chkKV_AWA_InvertSign.Checked = perfVar.InvertSign
                                            chkKV_AWA_SignTack.Checked = perfVar.SignDependsOnTack

                                        ElseIf KNOWN_PERF_VARS(i) = KNOWN_PERF_VARS_KV_TRIM Then
                                            chkKV_TRIM_InvertSign.Checked = perfVar.InvertSign

                                        ElseIf KNOWN_PERF_VARS(i) = KNOWN_PERF_VARS_KV_MAGVAR Then
                                            chkKV_MagVar_InvertSign.Checked = perfVar.InvertSign

                                        End If

                                    End If

                                    '* Calculation is Magnetic 'OR' True
                                    '  Verify that i element of dictionnary exists for i (the '000' might be missing in some config files)
                                    If p_ComboBox_Calculation_Mag_or_True_AWA.ContainsKey(KNOWN_PERF_VARS(i)) Then

                                        ' The ContainsKey test avoids a missing-key exception for
                                        ' variables without this combo; index 1 is chosen when
                                        ' IsMagnetic is set, otherwise 0.
                                        p_ComboBox_Calculation_Mag_or_True_AWA(KNOWN_PERF_VARS(i)).SelectedIndex = 0

                                        If perfVar.IsMagnetic Then
                                            p_ComboBox_Calculation_Mag_or_True_AWA(KNOWN_PERF_VARS(i)).SelectedIndex = 1
                                        End If

                                    End If

                                End If
                            End If
                        End If
                    End If
                End If
            Next

            ' The VMC and Day/Night options are loaded only when the calculations tab exists;
            ' otherwise they keep the unchecked state set above.
            If p_bCreateCalculationsTab Then
                Me.chkKV_VMC.Checked = cfgFile.bCreateVarVMC
                Me.chkKV_DayNight.Checked = cfgFile.bCreateVarDayNight
                numKV_DayNightUtcOffset.Enabled = chkKV_DayNight.Checked
                Try
                    ' An offset outside the control's range throws and is ignored, leaving the
                    ' control's previous value.
                    Me.numKV_DayNightUtcOffset.Value = cfgFile.DayNightCalcVar_UTCOffset

                Catch ex As Exception

                End Try

            End If

        End If

        '  Countdown
        '
        Me.chkKV_Countdown.Checked = False
        ' Countdown controls are cleared and disabled first, so a file without a countdown leaves
        ' them empty and locked.
        Me.cboKV_CountdownLabel1.Text = ""
        Me.cboKV_CountdownLabel2.Text = ""
        Me.cboKV_CountdownLabel1.Enabled = False
        Me.cboKV_CountdownLabel2.Enabled = False
        Me.chkKV_CountdownExpeditionFormat.Enabled = False
        Me.chkKV_CountdownExpeditionFormat.Checked = False

        '  Countdown (if any)
        If cfgFile.HasCountdown Then
            Me.chkKV_Countdown.Checked = True
            Try
                ' Labels are separated by semicolons: the first fills box 1 and the second box 2,
                ' and any further ones are ignored. For example "A;B;C" gives A and B.
                Dim LabelList() As String = Split(cfgFile.CountdownLabelsInLog, ";")
                If Not IsNothing(LabelList) Then
                    cboKV_CountdownLabel1.Text = LabelList(0)
                    If LabelList.Length > 1 Then

                        cboKV_CountdownLabel2.Text = LabelList(1)
                    End If
                End If

                chkKV_CountdownExpeditionFormat.Checked = cfgFile.CountdownFormatExp
            Catch ex As Exception

            End Try
            cboKV_CountdownLabel1.Enabled = True
            cboKV_CountdownLabel2.Enabled = True
            chkKV_CountdownExpeditionFormat.Enabled = True
        End If

        ' Other - Units
        If p_bReadNormalVariables Then

            ' Populate other variables (list in bottom grid)
            If Not IsNothing(m_OtherVars_configData) Then
                ' The other-variables table is emptied before repopulating, and only when it
                ' exists.
                m_OtherVars_configData.Rows.Clear()
            End If
            If Not IsNothing(cfgFile.dcPerfVars) Then
                If cfgFile.dcPerfVars.Count = 0 Then
                    ' Do nothing
                Else
                    ' The full parsed dictionary goes to the other-variables grid, including
                    ' variables also shown in the known-variable controls.
                    OtherVars_PopulateFromScratch(cfgFile.dcPerfVars, False)



                    ' Populate units menu (list from variable definitions)
                    If cfgFile.dcPerfVars.Count > 0 Then

                        ' Current menu

                        Dim UnitsList As List(Of String) = New List(Of String)

                        ' The list is seeded with the existing menu texts plus an empty string, so
                        ' blank units and units already in the menu never create new items.
                        For Each item As ToolStripMenuItem In ctxOtherVariables_Units.Items
                            UnitsList.Add(item.Text)
                        Next

                        UnitsList.Add("")
                        ' Add from current config file

                        For Each pv As clPerfVariable In cfgFile.dcPerfVars.Values

                            If Not UnitsList.Contains(pv.Units) Then

                                ' Add new menu item to units context menu

                                Dim newContextOtherVariables_Unit_Item As ToolStripMenuItem = New ToolStripMenuItem
                                newContextOtherVariables_Unit_Item.Text = pv.Units
                                ' Adding each new unit to the list as well means a unit shared by
                                ' several variables gets exactly one menu item.
                                UnitsList.Add(pv.Units)
                                ' Each new item gets the same click handler as the existing unit
                                ' items.
                                AddHandler newContextOtherVariables_Unit_Item.Click, AddressOf CopyVarDefToGrid_Click_Units_Context
                                ctxOtherVariables_Units.Items.Add(newContextOtherVariables_Unit_Item)

                            End If

                        Next

                    End If

                End If

            End If
        End If

        '
        '   Calculated variables
        '
        If p_bReadCalculatedVariables Then

            Dim CalcVars As List(Of String) = New List(Of String)

            ' Loop on varable definitions

            If Not IsNothing(cfgFile.dcPerfVars) Then
                If cfgFile.dcPerfVars.Count > 0 Then

                    For Each pv As clPerfVariable In cfgFile.dcPerfVars.Values

                        ' discard variables already in form objects
                        If Not ((pv.Name <> KNOWN_PERF_VARS_KV_RUDDER) And NamesList.Contains(pv.Name)) Then
                            If Not ((pv.Name <> KNOWN_PERF_VARS_KV_VMG) And NamesList.Contains(pv.Name)) Then

                                ' Only the six calculation types named in the ElseIf go into the
                                ' calculated grid; ReadInLog, FromGPS, FromPolar, ManualEntry and
                                ' other types are skipped here.
                                If CalcVars.Contains(pv.Name) Then
                                    ' Error: variable already defined
                                    errMsg &= "  (erreur de logiciel) variable calculée '" & pv.LabelInLog & "' déjà définie."

                                ElseIf (pv.CalculationType = CalculatedPerfVarType.Formula) Or (pv.CalculationType = CalculatedPerfVarType.Derivative) Or (pv.CalculationType = CalculatedPerfVarType.Discretize) Or (pv.CalculationType = CalculatedPerfVarType.FromTable) Or (pv.CalculationType = CalculatedPerfVarType.Average) Or (pv.CalculationType = CalculatedPerfVarType.Crossover) Then

                                    ' Add variable to data grid view
                                    Dim msgtxt As String = ""
                                    ' Each variable reports into its own msgtxt, which is appended
                                    ' with a line break only when non-empty.
                                    AddCalculatedVariableInDataGridView(pv, msgtxt)
                                    If msgtxt <> "" Then
                                        errMsg &= msgtxt & ControlChars.CrLf
                                    End If

                                End If

                            End If
                        End If

                    Next

                    If p_bReadCalculatedVariables Then
                        ' The grid is sorted by name only when it is not already ascending, then
                        ' scrolled to the top; a failure to scroll is ignored.
                        If Me.dgCalcVars.SortOrder <> SortOrder.Ascending Then
                            ' Sort by Name column
                            dgCalcVars.Sort(dgCalcVars.Columns(KV_CalcVar_Name), ListSortDirection.Ascending)
                        End If
                        Try
                            If dgCalcVars.RowCount > 0 Then
                                dgCalcVars.FirstDisplayedScrollingRowIndex = 0
                            End If
                        Catch ex As Exception

                        End Try

                    End If

                End If

            End If

        End If
        '
        '   Manual data entry variables
        '
        If p_bReadManualEntryVariables Then

            If Not IsNothing(cfgFile.dcPerfVars) Then
                If cfgFile.dcPerfVars.Count > 0 Then

                    For Each pv As clPerfVariable In cfgFile.dcPerfVars.Values

                        ' Only manual-entry variables missing from NamesList are added;
                        ' AddManualDataVariableInGrid rejects a name already in the table and
                        ' returns False.
                        If NamesList.Contains(pv.Name) = False Then
                            If (pv.CalculationType = CalculatedPerfVarType.ManualEntry) Then

                                Dim pv1 As clPerfVariable = pv
                                Dim errMsg1 As String = ""
                                Dim bResult As Boolean = AddManualDataVariableInGrid(pv1, errMsg1)


                            End If
                        End If


                    Next

                    ' Sort by Name column
                    dgManualEntryVars.Sort(dgManualEntryVars.Columns(KV_Name), ListSortDirection.Ascending)


                End If

            End If

        End If

        ' Called after every grid is filled, so the refresh works from the loaded variables.
        Call RefreshCalculatedVariablesComboAndCheckList()

        ctl = Nothing
        Dim errMsg2 As String
        errMsg2 = ""
        ' When the check returns False and names a tab, that tab is brought to the front.
        If Not GoToFirstTabWithError(ctl, errMsg2) Then
            If Not IsNothing(ctl) Then
                tbcTabControl.SelectedTab = ctl
            End If
        End If

        ' Trimming drops the trailing CrLf and the leading spaces of the appended messages before
        ' the caller adds its own heading.
        errMsg = errMsg.Trim

    End Sub
    '
    ' Add variable in data grid view control
    '
    Private Function AddManualDataVariableInGrid(ByVal pv As clPerfVariable, ByRef errMsg As String) As Boolean

        ' Name duplicates are found by a linear scan of the existing rows; the first match adds a
        ' message and returns False without adding a row.
        Try

            If Me.m_ManualEntryVars_configData.Rows.Count > 0 Then

                For Each r As DataRow In m_ManualEntryVars_configData.Rows
                    If r(KV_Name) = pv.Name Then
                        errMsg &= vbCrLf & "  (erreur de logiciel) à cet endroit, variable '" & pv.LabelInLog & "' déjà définie."
                        Return False
                    End If
                Next

            End If

            ' NewRow gives a row with the table's columns, but it becomes part of the table only
            ' at Rows.Add below.
            Dim row As DataRow = m_ManualEntryVars_configData.NewRow

            row(KV_Name) = pv.Name
            row(KV_VariableType) = pv.VariableType.ToString

            ' For FromList variables the decimals and default columns start empty. The default
            ' column is then built as a comma-joined list of the text fields, with
            ' KV_DefaultGrid_Notation placed before the item equal to DefaultValue. For example
            ' {"Low","High"} with default "High" gives "Low," then the notation, then "High". This
            ' is done only when CalculationFormula is non-empty.
            If pv.VariableType <> PerfVarTypeEnum.FromList Then
                row(KV_DefaultValue) = pv.DefaultValue
                ' The backup column keeps the raw DefaultValue in both branches, so the original
                ' default survives the marked-up display text.
                row(KV_DefaultValueBackup) = pv.DefaultValue
                row(KV_Decimals) = pv.Decimals
            Else
                row(KV_Decimals) = ""
                row(KV_DefaultValue) = ""
                If pv.CalculationFormula <> "" Then
                    Dim listTf() As String = pv.TextFields
                    For u As Integer = 0 To UBound(listTf)
                        ' The comma is added only once the cell already holds text, so the first
                        ' item has no leading separator.
                        row(KV_DefaultValue) &= IIf(row(KV_DefaultValue) = "", "", ",")
                        If listTf(u) = pv.DefaultValue Then
                            row(KV_DefaultValue) &= KV_DefaultGrid_Notation
                        End If

                        row(KV_DefaultValue) &= listTf(u)

                    Next
                End If

                row(KV_DefaultValueBackup) = pv.DefaultValue

            End If

            ' Order, units and comments are copied the same way for both variable types.
            row(KV_CalculationOrder) = pv.CalculationOrder
            row(KV_Units) = pv.Units
            row(KV_Comments) = pv.Comments

            ' Any exception from a column assignment or from Rows.Add is caught below, reported
            ' with the variable's log label, and makes the function return False.
            Me.m_ManualEntryVars_configData.Rows.Add(row)

        Catch ex As Exception
            errMsg &= vbCrLf & "  (erreur de logiciel) variable '" & pv.LabelInLog & "': " & ex.Message
            Return False
        End Try


        ' False is returned for a duplicate name or when an exception occurred inside the Try.
        Return True

    End Function

#End Region


End Class
