Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesPerf.modFileSchemeEnums
Imports CommonFilesUtil.modMySqlBatch
Imports CommonFilesUtil.clsMySqlDataAccess
Imports CommonFilesUtil.clsInfoBox
Imports CommonFilesUtil.clsProgressBarDlg
Imports CommonFilesUtil.clsTaskRequestList
Imports CommonFilesPerf.PerformanceObjects.modLoadConfigFileFromDatabase
Imports CommonFilesPerf.PerformanceObjects.modLoadConfigFileFromXML
Imports CommonFilesPerf.PerformanceObjects.modSaveConfigFileToDatabase
Imports CommonFilesPerf.PerformanceObjects.modSaveConfigFileToXML
Imports CommonFilesUtil
Imports System.ComponentModel

Partial Public Class frmConfigFileManager
    Inherits System.Windows.Forms.Form

    Private mbDoNullVariables As Boolean
    Private mbDoFileFormat As Boolean
    Private mbDoGPSFormat As Boolean
    Private mbDoKnownVars As Boolean
    Private mbDoPerfVars As Boolean
    Private mbDoCalcVars As Boolean
    Private mbDoManualEntryVars As Boolean
    Private mbDoOptions As Boolean
    Private mbDataFilteringEnabled As Boolean
    Private dictKnownVarControls As Dictionary(Of String, ComboBox)
    Private m_vsMainStripe As CommonFilesPerf.PerformanceObjects.clVSparsStripe
    Private m_vsJibStripe As CommonFilesPerf.PerformanceObjects.clVSparsStripe
    Private m_vsSpinStripe As CommonFilesPerf.PerformanceObjects.clVSparsStripe

    ''' <summary>
    ''' This loads the VSpars stripe settings and average frequency for sConfigFile into the tab.
    ''' Read errors are swallowed, and the tab then shows defaults.
    ''' </summary>
    Private Sub InitializeVSparsTab(ByVal sConfigFile As String, ByRef sMessage As String)
        '******************************************************************************************************
        'This subroutine reads the V-Sparq config and loads it into the V-Sparq tab.
        '    
        '******************************************************************************************************

        Dim objConfigFile As New CommonFilesPerf.PerformanceObjects.clConfigFile
        Dim objVSparsStripes As PerformanceObjects.clVSparsStripe() = Nothing
        ' This default of 5 is what the numeric control shows when the config cannot be read.
        Dim nVSparsAvgFrequency As Integer = 5
        Dim ex As Exception

        ' If ReadVSparsConfig throws, ReadVSparsDataFreq is skipped as well, so the frequency
        ' stays at the default of 5 and no stripes are loaded.
        Try
            objVSparsStripes = objConfigFile.ReadVSparsConfig(sConfigFile, g_clsUserConfiguration.DataServerConnectionProfile)
            nVSparsAvgFrequency = objConfigFile.ReadVSparsDataFreq(sConfigFile, g_clsUserConfiguration.DataServerConnectionProfile)
        Catch ex
        End Try

        'Always set the avg. freq value:
        numVsparsAvgFreq.Value = nVSparsAvgFrequency

        'Uncheck everything.
        For nStripeNum As Integer = 1 To 6
            ' Only the check boxes of stripes 1 to 6 are reset here. The height controls keep
            ' their previous value and Enabled state until a stripe in the config sets them.
            chkVS_MnStripe(nStripeNum).Checked = False
            chkVS_JbStripe(nStripeNum).Checked = False
            chkVS_SpStripe(nStripeNum).Checked = False
        Next

        'If there are no VSparsStripes then exit.
        If IsNothing(objVSparsStripes) Then Exit Sub

        For nStripeIndex As Integer = 0 To UBound(objVSparsStripes)
            ' An exception from one stripe abandons only that stripe. The remaining stripes in the
            ' array still load.
            Try
                Select Case objVSparsStripes(nStripeIndex).SailType
                    Case CommonFilesPerf.PerformanceObjects.VSparsSailType.Main
                        chkVS_MnStripe(objVSparsStripes(nStripeIndex).StripeNum).Checked = True
                        numVS_MnStripe(objVSparsStripes(nStripeIndex).StripeNum).Enabled = True
                        Try
                            ' If the height cannot be assigned, 0 is used instead. If assigning 0
                            ' also fails, the outer Catch skips the rest of this stripe, including
                            ' its filter.
                            numVS_MnStripe(objVSparsStripes(nStripeIndex).StripeNum).Value = objVSparsStripes(nStripeIndex).HeightPctg
                        Catch ex
                            numVS_MnStripe(objVSparsStripes(nStripeIndex).StripeNum).Value = 0
                        End Try
                        If objVSparsStripes(nStripeIndex).HasFilter Then
                            ' This is called once for each stripe of this sail that has a filter,
                            ' in array order. Stripes without a filter never touch m_vsMainStripe.
                            m_vsMainStripe.CopyFilter(objVSparsStripes(nStripeIndex))
                        End If

                    Case CommonFilesPerf.PerformanceObjects.VSparsSailType.Jib
                        chkVS_JbStripe(objVSparsStripes(nStripeIndex).StripeNum).Checked = True
                        numVS_JbStripe(objVSparsStripes(nStripeIndex).StripeNum).Enabled = True
                        Try
                            numVS_JbStripe(objVSparsStripes(nStripeIndex).StripeNum).Value = objVSparsStripes(nStripeIndex).HeightPctg
                        Catch ex
                            numVS_JbStripe(objVSparsStripes(nStripeIndex).StripeNum).Value = 0
                        End Try
                        If objVSparsStripes(nStripeIndex).HasFilter Then
                            m_vsJibStripe.CopyFilter(objVSparsStripes(nStripeIndex))
                        End If

                    Case CommonFilesPerf.PerformanceObjects.VSparsSailType.Spin
                        chkVS_SpStripe(objVSparsStripes(nStripeIndex).StripeNum).Checked = True
                        numVS_SpStripe(objVSparsStripes(nStripeIndex).StripeNum).Enabled = True
                        Try
                            numVS_SpStripe(objVSparsStripes(nStripeIndex).StripeNum).Value = objVSparsStripes(nStripeIndex).HeightPctg
                        Catch ex
                            numVS_SpStripe(objVSparsStripes(nStripeIndex).StripeNum).Value = 0
                        End Try
                        If objVSparsStripes(nStripeIndex).HasFilter Then
                            m_vsSpinStripe.CopyFilter(objVSparsStripes(nStripeIndex))
                        End If

                End Select
            Catch ex
            End Try
        Next

        'Set Data Filtering Buttons 
        btnVSpars_FilteringScheme.Enabled = mbDataFilteringEnabled

    End Sub

    ''' <summary>
    ''' This rebuilds every known-variable combo from saKnownVars, keeping a selection that is still
    ''' valid. When null variables are handled, it also refills the other-variables grid. Nothing is
    ''' treated as an empty list.
    ''' </summary>
    Private Sub CodeKnownVars(ByVal saKnownVars As List(Of String))
        '******************************************************************************************************
        'This subroutine reads the Known Variable tab.
        'The names of known vars must be stored in the PerfConstants array "KNOWN_PERF_VARS",
        'and all comboboxes that represent these variables must be present in the form's combobox
        'name dictionary "dictKnownVarControls".
        '
        'This subroutine is called from functions that know the names of all known variables in 
        'the config file.
        '
        'Inputs: saKnownVars = the list of names of this config file's known variables.
        '
        '******************************************************************************************************

        If IsNothing(saKnownVars) Then saKnownVars = New List(Of String)

        Dim sLbl1Orig As String
        Dim sLbl2Orig As String

        'First do all the comboboxes' names-in-log lists.
        For Each sPerVar As String In dictKnownVarControls.Keys
            'Save the value currently selected in the names-in-log combobox so it can 
            'be restored when I reload the list.
            Dim cboCurr As ComboBox = dictKnownVarControls(sPerVar)
            ' The text is read before Items.Clear(), because clearing the list can drop the
            ' current text.
            Dim sOriginal As String = cboCurr.Text

            'Clear the names-in-log combobox list
            cboCurr.Items.Clear()

            'Try to explicitly find the name-in-log before versus during the case-insensive comparison.
            Dim bFound As Boolean = False
            Dim nFoundIndex As Integer = -1
            '... Fill the names-in-log list with all the exisiting names-in-log.
            If saKnownVars.Count > 0 Then
                For nVarIndex As Integer = 0 To saKnownVars.Count - 1
                    Dim nk As Integer = cboCurr.Items.Add(saKnownVars(nVarIndex))
                    'Use this control if I find its exact name-in-log:
                    If sPerVar.ToLower = saKnownVars(nVarIndex).ToLower Then
                        bFound = True
                        nFoundIndex = nVarIndex
                    End If
                Next
            End If

            'Try to find the selected value in the generated list of names-in-log.
            If cboCurr.Items.Contains(sOriginal) Then
                cboCurr.Text = sOriginal
            ElseIf bFound And nFoundIndex > -1 Then
                cboCurr.Text = saKnownVars(nFoundIndex)
            Else
                cboCurr.Text = ""
            End If

            'Load the name-in-log list.
            CommonFilesUtil.modUtilities.AutosizeComboBoxDropDown(cboCurr)
        Next

        'Now code the names-in-log for the null variables.
        'Remember, if I'm calling this from options then these variables aren't there.
        If mbDoNullVariables Then
            Dim dictVarList As New Dictionary(Of String, clPerfVariable)
            Dim objPerfVar As clPerfVariable

            Dim saNullOutputs As clPerfVariable() = LoadKnownNullVarsFromConfig(True)
            If Not IsNothing(saNullOutputs) AndAlso saNullOutputs.Length > 0 Then
                For nObjIndex As Integer = 0 To UBound(saNullOutputs)
                    ' A null variable from the config is kept only if its LabelInLog appears in
                    ' this log list (case-sensitive). It is then marked selected. For duplicate
                    ' labels, the first one is kept.
                    If saKnownVars.Contains(saNullOutputs(nObjIndex).LabelInLog) Then
                        If dictVarList.ContainsKey(saNullOutputs(nObjIndex).LabelInLog) = False Then
                            saNullOutputs(nObjIndex).bSelected = True
                            dictVarList.Add(saNullOutputs(nObjIndex).LabelInLog, saNullOutputs(nObjIndex))
                        End If
                    End If
                Next
            End If

            '... Fill the names-in-log list with all the exisiting names-in-log.
            If saKnownVars.Count > 0 Then
                For nVarIndex As Integer = 0 To saKnownVars.Count - 1
                    If saKnownVars(nVarIndex) <> "" Then
                        ' Labels already taken from the config keep their config settings. Only
                        ' log names not in the config get the defaults below. The key check also
                        ' prevents Dictionary.Add throwing on a repeated log name.
                        If dictVarList.ContainsKey(saKnownVars(nVarIndex)) = False Then
                            objPerfVar = New clPerfVariable()
                            ' Spaces become underscores before illegal characters are removed. For
                            ' example, "Boat Speed" is passed on as "Boat_Speed".
                            objPerfVar.Name = CommonFilesUtil.modUtilities.RemoveIllegalCharacters(saKnownVars(nVarIndex).Replace(" ", "_"), GEX_XLEMPTY)
                            objPerfVar.LabelInLog = saKnownVars(nVarIndex)
                            ' A variable found only in the log starts with 1 decimal, scalar type
                            ' and unselected.
                            objPerfVar.Decimals = 1 'New variable decimals defaults to 1
                            objPerfVar.VariableType = PerfVarTypeEnum.Scalar
                            objPerfVar.bSelected = False
                            ' The dictionary is keyed by LabelInLog, so each log name appears at
                            ' most once in the grid.
                            dictVarList.Add(objPerfVar.LabelInLog, objPerfVar)
                        End If
                    End If
                Next
            End If

            'And now fill the dgOtherVars grid with all the stuff.
            CodeOtherOutputVariables(dictVarList, False)

            ' Columns("Name") returns Nothing when the grid has no such column, so the sort is
            ' skipped rather than failing.
            If IsNothing(dgOtherVars.Columns("Name")) = False Then
                dgOtherVars.Sort(dgOtherVars.Columns("Name"), ListSortDirection.Ascending)
            End If
        End If

        'And code the countdown variable's comboboxes - always.
        sLbl1Orig = cboKV_CountdownLabel1.Text
        sLbl2Orig = cboKV_CountdownLabel2.Text

        cboKV_CountdownLabel1.Items.Clear()
        cboKV_CountdownLabel2.Items.Clear()

        ' The blank first entry lets "no countdown label" be selected.
        cboKV_CountdownLabel1.Items.Add("")
        Dim nk2 As Integer = cboKV_CountdownLabel2.Items.Add("")

        If saKnownVars.Count > 0 Then
            For nVarIndex As Integer = 0 To saKnownVars.Count - 1
                Dim nk1 As Integer = cboKV_CountdownLabel1.Items.Add(saKnownVars(nVarIndex))
                Dim nk3 As Integer = cboKV_CountdownLabel2.Items.Add(saKnownVars(nVarIndex))
            Next
        End If

        If cboKV_CountdownLabel1.Items.Contains(sLbl1Orig) Then
            cboKV_CountdownLabel1.SelectedIndex = cboKV_CountdownLabel1.Items.IndexOf(sLbl1Orig)
        Else
            cboKV_CountdownLabel1.Text = ""
        End If

        If cboKV_CountdownLabel2.Items.Contains(sLbl2Orig) Then
            cboKV_CountdownLabel2.SelectedIndex = cboKV_CountdownLabel2.Items.IndexOf(sLbl2Orig)
        Else
            cboKV_CountdownLabel2.Text = ""
        End If

        ' The box is checked when either label is set, and unchecked only when both are blank. For
        ' example, label 1 "" with label 2 "Timer" gives Checked = True.
        chkKV_Countdown.Checked = Not (cboKV_CountdownLabel1.Text = "" And cboKV_CountdownLabel2.Text = "")

        ' The countdown combos can only be edited while the box is checked.
        cboKV_CountdownLabel1.Enabled = chkKV_Countdown.Checked
        cboKV_CountdownLabel2.Enabled = chkKV_Countdown.Checked
        CommonFilesUtil.modUtilities.AutosizeComboBoxDropDown(cboKV_CountdownLabel1)
        CommonFilesUtil.modUtilities.AutosizeComboBoxDropDown(cboKV_CountdownLabel2)
    End Sub

    ''' <summary>
    ''' Every enabled check runs even after one fails, so the message lists all problems. myTab is
    ''' the first failing tab in this check order, with known variables first and VSpars last.
    ''' </summary>
    Private Function IsConfigFileValid(ByRef myTab As TabPage, ByRef sPopulatedObjectsList As String) As Boolean
        '******************************************************************************************************
        'This function checks to see if the current config file is valid.
        'This check requires
        '       - DateTime, time, or separate date and time named in log files
        '       - Time used for alignment named
        '
        'Inputs: NONE
        '
        'Outputs: myTab = the first tab that holds an error.
        '         sPopulatedObjectsList = a list of what has been filled from the config
        '           file that is currently loaded into the GUI.
        '
        'Returns: True if the config file is OK to save. False if no.
        '
        '******************************************************************************************************

        sPopulatedObjectsList = ""
        Dim sText As String = ""
        Dim bConfigFileIsOK As Boolean = True
        Dim tabTarget As TabPage = Nothing


        ' myTab is cleared so it can only be set by the checks below.
        myTab = Nothing


        'Check to set Known Variables.
        If mbDoKnownVars Then
            ' IsKnownVars returns "" when it is already running, so that case passes here.
            sText = IsKnownVars(tabTarget)
            If sText <> "" Then
                If IsNothing(myTab) Then myTab = tabTarget
                ' Messages are joined with new lines, and no new line comes before the first one.
                sPopulatedObjectsList &= IIf(sPopulatedObjectsList = "", "", vbNewLine) & sText
                bConfigFileIsOK = False
            End If
        End If

        'Check for scalar variables.
        If mbDoPerfVars Then
            ' Perf variables are checked only when the grid has rows.
            If dgOtherVars.RowCount > 0 Then
                sText = IsPerfVariables()
                If sText <> "" Then
                    If IsNothing(myTab) Then myTab = tabPerfVars
                    sPopulatedObjectsList &= IIf(sPopulatedObjectsList = "", "", vbNewLine) & sText
                    bConfigFileIsOK = False
                End If
            End If
        End If

        'Check for Calculated variables.
        If mbDoCalcVars Then
            sText = IsCalcVariables()
            If sText <> "" Then
                If IsNothing(myTab) Then myTab = tabCalculatedVars
                sPopulatedObjectsList &= IIf(sPopulatedObjectsList = "", "", vbNewLine) & sText
                bConfigFileIsOK = False
            End If
        End If

        'Check for manually entered variables.
        If mbDoManualEntryVars Then
            sText = IsManualEntryVars()
            If sText <> "" Then
                If IsNothing(myTab) Then myTab = tabManualEntryVars
                sPopulatedObjectsList &= IIf(sPopulatedObjectsList = "", "", vbNewLine) & sText
                bConfigFileIsOK = False
            End If
        End If

        'Check for data filtering.
        If HasDataFiltering Then
            sText = IsDataFiltering()
            If sText <> "" Then
                If IsNothing(myTab) Then myTab = tabDataFilter
                sPopulatedObjectsList &= IIf(sPopulatedObjectsList = "", "", vbNewLine) & sText
                bConfigFileIsOK = False
            End If
        End If

        'Check for sails.
        sText = IsSails()
        If sText <> "" Then
            If IsNothing(myTab) Then myTab = tabSails
            sPopulatedObjectsList &= IIf(sPopulatedObjectsList = "", "", vbNewLine) & sText
            bConfigFileIsOK = False
        End If

        'Check for options.
        If mbDoOptions Then
            sText = IsOptions()
            If sText <> "" Then
                If IsNothing(myTab) Then myTab = tabOptions
                sPopulatedObjectsList &= IIf(sPopulatedObjectsList = "", "", vbNewLine) & sText
                bConfigFileIsOK = False
            End If
        End If

        'Check for VSparq settings.
        If mbDoNullVariables AndAlso HasVSparsStripes Then
            sText = IsVSparsStripes()
            If sText <> "" Then
                If IsNothing(myTab) Then myTab = tabVSparsConfig
                sPopulatedObjectsList &= IIf(sPopulatedObjectsList = "", "", vbNewLine) & sText
                bConfigFileIsOK = False
            End If
        End If

        Return bConfigFileIsOK
    End Function

    ''' <summary>
    ''' This is called from IsConfigFileValid. It also updates the combos' colours, tooltips and
    ''' Enabled state as it checks.
    ''' </summary>
    Private Function IsKnownVars(ByRef myTab As TabPage) As String
        '******************************************************************************************************
        'This function checks to see that at least date/time columns and alignment column are filled in.
        '
        'Outputs: myTab = the tab that holds the first missing entry.
        '
        'Returns: a list of what is missing in the config file that is currently loaded into the GUI,
        '         or "" if nothing is missing.
        '******************************************************************************************************
        Static bInProgress As Boolean
        Dim sPopulatedObjectsList As String
        Dim sBlurb As String

        If bInProgress Then
            IsKnownVars = ""
            Exit Function
        Else
            bInProgress = True
        End If

        sPopulatedObjectsList = ""
        myTab = Nothing

        'Check for all the known variables.

        'Now set the stuff for Date/Time.
        If mbDoFileFormat Then
            'First, set the names in log for date-time, date, time.
            cboNameInLogFile_DATETIME.BackColor = System.Drawing.SystemColors.Window
            cboNameInLogFile_DATE.BackColor = System.Drawing.SystemColors.Window
            cboNameInLogFile_TIME.BackColor = System.Drawing.SystemColors.Window
            ' The radio button decides between one combined column and separate date and time
            ' columns. Validation also sets which combos are enabled.
            If rdbDateTime.Checked Then
                cboNameInLogFile_DATETIME.Enabled = True
                cboNameInLogFile_DATE.Enabled = False
                cboNameInLogFile_TIME.Enabled = False

                If cboNameInLogFile_DATETIME.Text = "" Then
                    ' Messages in this function are appended with no line break between them. Each
                    ' one starts with three spaces.
                    sPopulatedObjectsList &= "   Field (in Known Variables) to be used as 'Date and Time in one column' not selected (Expedition)."
                    cboNameInLogFile_DATETIME.BackColor = System.Drawing.Color.Salmon
                    ' A file-format error always sets myTab to tabFileFormat. The known-variable
                    ' check below sets myTab only if it is still Nothing, so file-format errors
                    ' take priority.
                    myTab = tabFileFormat
                Else
                    cboNameInLogFile_DATETIME.BackColor = System.Drawing.SystemColors.Window
                End If
            Else
                cboNameInLogFile_DATETIME.Enabled = False
                cboNameInLogFile_DATE.Enabled = True
                cboNameInLogFile_TIME.Enabled = True

                If cboNameInLogFile_DATE.Text = "" Then
                    sPopulatedObjectsList &= "   Field (in Known Variables) to be used as 'Date' not selected (Expedition)."
                    cboNameInLogFile_DATE.BackColor = System.Drawing.Color.Salmon
                    myTab = tabFileFormat
                Else
                    cboNameInLogFile_DATE.BackColor = System.Drawing.SystemColors.Window
                End If

                If cboNameInLogFile_TIME.Text = "" Then
                    sPopulatedObjectsList &= "   Field (in Known Variables) to be used as 'Time' not selected (Expedition)."
                    cboNameInLogFile_TIME.BackColor = System.Drawing.Color.Salmon
                    myTab = tabFileFormat
                Else
                    cboNameInLogFile_TIME.BackColor = System.Drawing.SystemColors.Window
                End If
            End If
        End If

        'Now set the stuff for GPS.
        If mbDoGPSFormat Then
            'First, set the names in log for GPS pos, lat, lon.
            cboNameInLogFile_GPSPOS.BackColor = System.Drawing.SystemColors.Window
            cboNameInLogFile_GPSLAT.BackColor = System.Drawing.SystemColors.Window
            cboNameInLogFile_GPSLON.BackColor = System.Drawing.SystemColors.Window
            If rdbGPS.Checked Then
                cboNameInLogFile_GPSPOS.Enabled = True
                cboNameInLogFile_GPSLAT.Enabled = False
                cboNameInLogFile_GPSLON.Enabled = False

                If cboNameInLogFile_GPSPOS.Text = "" Then
                    sPopulatedObjectsList &= "   Field (in Known Variables) to be used as 'GPS Position column' not selected (Expedition)."
                    cboNameInLogFile_GPSPOS.BackColor = System.Drawing.Color.Salmon
                    myTab = tabFileFormat
                Else
                    cboNameInLogFile_GPSPOS.BackColor = System.Drawing.SystemColors.Window
                End If
            Else
                cboNameInLogFile_GPSPOS.Enabled = False
                cboNameInLogFile_GPSLAT.Enabled = True
                cboNameInLogFile_GPSLON.Enabled = True

                If cboNameInLogFile_GPSLAT.Text = "" Then
                    sPopulatedObjectsList &= "   Field (in Known Variables) to be used as 'GPS Latitude' not selected (Expedition)."
                    cboNameInLogFile_GPSLAT.BackColor = System.Drawing.Color.Salmon
                    myTab = tabFileFormat
                Else
                    cboNameInLogFile_GPSLAT.BackColor = System.Drawing.SystemColors.Window
                End If

                If cboNameInLogFile_GPSLON.Text = "" Then
                    sPopulatedObjectsList &= "   Field (in Known Variables) to be used as 'GPS Longitude' not selected (Expedition)."
                    cboNameInLogFile_GPSLON.BackColor = System.Drawing.Color.Salmon
                    myTab = tabFileFormat
                Else
                    cboNameInLogFile_GPSLON.BackColor = System.Drawing.SystemColors.Window
                End If
            End If
        End If

        'Check for all the combobox name-in-log assignments.
        If mbDoKnownVars Then
            Dim n As Integer
            For n = 0 To UBound(PerfConstants.KNOWN_PERF_VARS)
                ' These four GPS variables get no name-in-log check in this loop.
                Select Case PerfConstants.KNOWN_PERF_VARS(n)
                    Case PerformanceReportVariables.exp_GPSPosition.ToString
                    Case PerformanceReportVariables.exp_GPSGroundSpeed.ToString
                    Case PerformanceReportVariables.exp_GPSCOG.ToString
                    Case PerformanceReportVariables.exp_GPSMagVar.ToString

                    Case Else
                        cboKV_NameInLogFile(PerfConstants.KNOWN_PERF_VARS(n)).BackColor = System.Drawing.SystemColors.Window
                        ttToolTip.SetToolTip(cboKV_NameInLogFile(PerfConstants.KNOWN_PERF_VARS(n)), "")
                        ' The error icon is attached to the form's direct child control whose Name
                        ' equals the variable name.
                        epKnownVars.SetError(Me.Controls(PerfConstants.KNOWN_PERF_VARS(n)), "")
                        ' A name-in-log is required only when the variable's option is
                        ' GEX_USEINPUTCOLUMN.
                        If cboKV_Options(PerfConstants.KNOWN_PERF_VARS(n)).Text = GEX_USEINPUTCOLUMN Then
                            If cboKV_NameInLogFile(PerfConstants.KNOWN_PERF_VARS(n)).Text = "" Then
                                cboKV_NameInLogFile(PerfConstants.KNOWN_PERF_VARS(n)).BackColor = System.Drawing.Color.Salmon
                                ttToolTip.SetToolTip(cboKV_NameInLogFile(PerfConstants.KNOWN_PERF_VARS(n)), "Select a name in log or change your selection.")
                                sBlurb = "   The 'Name in log file' has not been selected for '" & PerfConstants.KNOWN_PERF_VARS(n) & "' (Known Variables)."
                                sPopulatedObjectsList &= sBlurb
                                epKnownVars.SetIconAlignment(Me.Controls(PerfConstants.KNOWN_PERF_VARS(n)), ErrorIconAlignment.MiddleLeft)
                                epKnownVars.SetError(Me.Controls(PerfConstants.KNOWN_PERF_VARS(n)), sBlurb)
                                If IsNothing(myTab) Then myTab = tabKnownVariables
                            End If
                        End If

                End Select
            Next
        End If

        bInProgress = False
        IsKnownVars = sPopulatedObjectsList
    End Function

    ''' <summary>
    ''' The results of this check are also written into each row's EC1PerfVarsColumn cell.
    ''' </summary>
    Private Function IsPerfVariables() As String
        '******************************************************************************************************
        'If the user has selected a variable type, check to insure that the resp. field is not blank.
        'If the field is blank, insert a blurb into the returned list of errors.
        '
        'NOTE: This only checks the data grid on this tab, not the data in the variable objects.
        '
        'Returns: the list of errors found in the scalar variables, or "" if there are none.
        '******************************************************************************************************

        IsPerfVariables = ""
        Dim sPopulatedObjectsList As String = ""

        'Do nothing unless the user wants to save the variables from this tab.
        If mbDoPerfVars = False Then Exit Function


        'If there are no perf vars then don't check perf vars
        If dgOtherVars.RowCount = 0 Then Exit Function

        '*****************
        dgOtherVars.SuspendLayout()
        ' The grid's DataSource must be a list source, so that BindingContext yields a
        ' CurrencyManager for the DirectCast.
        Dim cm As CurrencyManager = DirectCast(Me.BindingContext(dgOtherVars.DataSource), CurrencyManager)
        cm.SuspendBinding()
        '*****************


        'Build the list of names-in-log for the scalar variables.
        Dim saNonPerfVars As List(Of String) = GetKnownNamesInLog()
        Dim saVarNames As List(Of String)
        Dim sBlurb As String
        Dim sPerfVarName As String

        'Now check all the other stuff.
        For nRow As Integer = 0 To dgOtherVars.RowCount - 1
            ' This first pass passes the known names-in-log and discards its result. The messages
            ' come only from the per-row call in the loop below.
            CheckIfRowHasErrors(nRow, saNonPerfVars)
        Next

        'Exit this subroutine because the rest of this sub can produce duplicate
        'variable names in the table.
        If dgOtherVars.RowCount = 0 Then
            IsPerfVariables = sPopulatedObjectsList
            Exit Function
        End If


        'Now find all the variables with errors and construct the error message.
        saVarNames = New List(Of String)
        For nRow As Integer = 0 To dgOtherVars.RowCount - 1
            Dim sFinalErrorMsg As String = ""
            sPerfVarName = dgOtherVars.Rows(nRow).Cells(PerfVarNameColumn).Value
            sBlurb = dgOtherVars.Rows(nRow).Cells(PerfVarLabelInLogColumn).Value

            'Get the errors for the variable in this row.
            sFinalErrorMsg = ""
            ' Only selected rows are checked. Unselected rows get an empty message, which clears
            ' any old error text in the cell at the end of the loop.
            If CBool(dgOtherVars.Rows(nRow).Cells(PerfVarSelectCol).Value) = True Then
                sFinalErrorMsg = CheckIfRowHasErrors(nRow, False)
                'Check to see if I have a duplicate Variable.
                If saVarNames.Contains(sBlurb.ToLower) Then
                    sFinalErrorMsg = sFinalErrorMsg & IIf(sFinalErrorMsg = "", "", vbNewLine) & _
                                     "   This variable has the same name-in-log as another selected variable."
                Else
                    saVarNames.Add(sBlurb.ToLower)
                End If

                'Alert the user if the perf var has errors.
                If sFinalErrorMsg <> "" Then
                    ' Chr(34) puts double quotes around the name-in-log and the variable name.
                    sFinalErrorMsg = "   A scalar variable with name-in-log " & Chr(34) & sBlurb & Chr(34) & " " & _
                                 "whose variable name is " & Chr(34) & sPerfVarName & Chr(34) & " in the config file " & _
                                 "has the following errors:" & vbNewLine & sFinalErrorMsg & vbNewLine
                End If
            End If

            ' The error column is written on every row, so messages from an earlier check are
            ' replaced.
            dgOtherVars.Rows(nRow).Cells(EC1PerfVarsColumn).Value = sFinalErrorMsg

            If sFinalErrorMsg <> "" Then
                sPopulatedObjectsList &= IIf(sPopulatedObjectsList = "", "", vbNewLine) & sFinalErrorMsg
            End If
        Next

        '*****************
        cm.ResumeBinding()
        dgOtherVars.ResumeLayout()
        '*****************

        IsPerfVariables = sPopulatedObjectsList

    End Function


End Class
