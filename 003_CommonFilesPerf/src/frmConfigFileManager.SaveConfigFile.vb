' Saves the form's state into one XML configuration file and loads a test log on a worker thread.
' The save runs section by section, and each section is guarded by an m_bLoaded_* flag, so only
' sections loaded into the form are deleted and rewritten. Every write goes to the same path,
' built from txtConfigFileDir and txtConfigFileName. Indexed properties map row numbers to fixed
' designer controls, or to controls registered in the dic_DataFilter_* dictionaries, and fall back
' to placeholder controls when an index is unknown. SetupDataFiltering_GroupBoxes must run before
' the data-filter properties return real controls. The log load waits for its thread by pumping
' messages, which lets the btnBreak handler stop the thread while loading is still running.
Imports CommonFilesUtil

Partial Public Class frmConfigFileManager
    Inherits System.Windows.Forms.Form

#Region " Public Functions to Interact with Form ..."

    ''' <summary>
    ''' Maps rows 0 to 7 to the eight boat-day labels. Any other index returns lblNothing rather
    ''' than Nothing, so callers can read .Text without a null check. For example, index 3 gives
    ''' lblBoatDayConfigProp3, and index 8 or -1 gives lblNothing.
    ''' </summary>
    Private ReadOnly Property lblBoatDayConfigProp(ByVal index As Integer) As Label
        Get
            Select Case index
                Case 0
                    Return lblBoatDayConfigProp0
                Case 1
                    Return lblBoatDayConfigProp1
                Case 2
                    Return lblBoatDayConfigProp2
                Case 3
                    Return lblBoatDayConfigProp3
                Case 4
                    Return lblBoatDayConfigProp4
                Case 5
                    Return lblBoatDayConfigProp5
                Case 6
                    Return lblBoatDayConfigProp6
                Case 7
                    Return lblBoatDayConfigProp7
                Case Else
                    Return lblNothing
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Same 0 to 7 mapping for the boat-day list boxes, with lsbNothing for any index outside that
    ''' range. dcBoatDayDefinitions pairs row i of this property with row i of lblBoatDayConfigProp.
    ''' </summary>
    Private ReadOnly Property lsbBoatDayConfigProp(ByVal index As Integer) As ListBox
        Get
            Select Case index
                Case 0
                    Return lsbBoatDayConfigProp0
                Case 1
                    Return lsbBoatDayConfigProp1
                Case 2
                    Return lsbBoatDayConfigProp2
                Case 3
                    Return lsbBoatDayConfigProp3
                Case 4
                    Return lsbBoatDayConfigProp4
                Case 5
                    Return lsbBoatDayConfigProp5
                Case 6
                    Return lsbBoatDayConfigProp6
                Case 7
                    Return lsbBoatDayConfigProp7
                Case Else
                    Return lsbNothing
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Same 0 to 7 mapping for the per-row edit buttons, with btnNothing as the fallback for an
    ''' out-of-range index.
    ''' </summary>
    Private ReadOnly Property btnBoatDayConfig_EditField(ByVal index As Integer) As Button
        Get
            Select Case index
                Case 0
                    Return btnBoatDayConfig_EditField0
                Case 1
                    Return btnBoatDayConfig_EditField1
                Case 2
                    Return btnBoatDayConfig_EditField2
                Case 3
                    Return btnBoatDayConfig_EditField3
                Case 4
                    Return btnBoatDayConfig_EditField4
                Case 5
                    Return btnBoatDayConfig_EditField5
                Case 6
                    Return btnBoatDayConfig_EditField6
                Case 7
                    Return btnBoatDayConfig_EditField7
                Case Else
                    Return btnNothing
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Returns False when the user cancels the file dialog, when reading sails or wind bins fails,
    ''' or when the user presses Cancel after a section fails to save. Otherwise it returns True.
    ''' Sections are written in sequence, so when it returns False midway, the sections before that
    ''' point are already in the file. A failure that is only logged does not stop the sequence.
    ''' </summary>
    Private Function SaveConfigFile(ByVal bTreatAsNewFile As Boolean) As Boolean

        ' Clears earlier Data-type messages so the message log reflects only this save attempt.
        myErrorHandler.Clear(clErrorHandling.MessageTypeEnum.Data)

        ' One clConfigFile instance performs every delete and save against sFile below.
        Dim ocf As New PerformanceObjects.clConfigFile
        ' sErr is filled by the called methods on failure. It is reset to empty before most
        ' checked calls, so a message shows that call's error text.
        Dim sErr As String = ""
        Dim bSaveQuietlyIfFileExists As Boolean

        ' The dialog appears when the caller asks for a new file or when nothing has been saved
        ' yet in this session. Otherwise the current text-box path is overwritten without
        ' prompting.
        If bTreatAsNewFile OrElse Not m_bConfigFileHasBeenSaved Then

            ' On this path the user already saw the dialog, so the closing popup at the end is
            ' skipped.
            bSaveQuietlyIfFileExists = False

            sfdSaveFile.Title = "Save Configuration file as ... "
            sfdSaveFile.Filter = "Performance Configuration Files (*.xml) |*.xml"
            ' The dialog opens at the folder and name currently in the two text boxes.
            sfdSaveFile.InitialDirectory = txtConfigFileDir.Text
            sfdSaveFile.FileName = txtConfigFileName.Text
            ' Cancel exits before anything is written, and the text boxes keep their old values.
            If sfdSaveFile.ShowDialog = Windows.Forms.DialogResult.Cancel Then
                Return False
            End If
            ' The chosen path is split back into the two text boxes, so sFile and any later quiet
            ' save use it. For example, "C:\cfg\boat.xml" becomes "C:\cfg" and "boat.xml".
            txtConfigFileDir.Text = IO.Path.GetDirectoryName(sfdSaveFile.FileName)
            txtConfigFileName.Text = IO.Path.GetFileName(sfdSaveFile.FileName)
        Else
            bSaveQuietlyIfFileExists = True
        End If

        ' Every section below reads from and writes to this single combined path.
        Dim sFile As String = IO.Path.Combine(txtConfigFileDir.Text, txtConfigFileName.Text)

        '//------------------------------------------------
        '// Data Settings
        '//------------------------------------------------
        Dim oPerfVarSettings As New PerformanceObjects.clPerfVarSettings

        ' The settings object is written only if at least one of its three parts was loaded. The
        ' three flags are passed on in the same order as the checks below.
        If m_bLoaded_DataSettings Or m_bLoaded_Options Or m_bLoaded_DateTime Then

            ' Each part is filled only when its section was loaded, so an unloaded part keeps its
            ' default values in oPerfVarSettings.
            If m_bLoaded_DataSettings Then
                oPerfVarSettings.FieldSeparator = FieldSeparator
            End If
            If m_bLoaded_Options Then
                ' GetOptionsConfiguration and GetDateTimeConfig both fill the same object, which
                ' is then saved in one call.
                Me.GetOptionsConfiguration(oPerfVarSettings)
            End If
            If m_bLoaded_DateTime Then
                Me.GetDateTimeConfig(oPerfVarSettings)
            End If

            '// Save the data settings.       
            oPerfVarSettings.SavePerfVarSettingsConfigFile(sFile,
                m_bLoaded_DataSettings, m_bLoaded_Options, m_bLoaded_DateTime, False, False, False,
                False, False, False, False)
        End If

        '//-------------------------------------------------------------------
        '// Empty the PerfVar file"s configuration 
        '//-------------------------------------------------------------------
        If m_bLoaded_Full Or m_bLoaded_AllCalcVars Or m_bLoaded_CalcVars Then
            '//-----------------------------------------------------------
            '// All the perf vars were loaded...
            '//-----------------------------------------------------------
            Dim bOK As Boolean = ocf.DeleteAllPerfVarsFromConfigFile(sFile, sErr)
        Else
            '//-----------------------------------------------------------
            '// One of the parts was loaded...
            '//-----------------------------------------------------------
            If m_bLoadedCalcVars_OtherDerivedVars Then
                '//-----------------------------------------------------------
                '// Average
                '//-----------------------------------------------------------        
                Dim bOK As Boolean = ocf.DeletePerfVarsFromConfigFile(sFile,
                    CommonFilesPerf.PerformanceObjects.CalculatedPerfVarType.Average, sErr)

                ' Formula entries are cleared in the same block as the average, derivative,
                ' discretize and table types. They are therefore removed whenever the other
                ' derived variables are.
                ocf.DeletePerfVarsFromConfigFile(sFile,
                    CommonFilesPerf.PerformanceObjects.CalculatedPerfVarType.Formula, sErr)

                '//-----------------------------------------------------------
                '// Derive
                '//-----------------------------------------------------------  
                bOK = ocf.DeletePerfVarsFromConfigFile(sFile,
                    CommonFilesPerf.PerformanceObjects.CalculatedPerfVarType.Derivative, sErr)

                '//-----------------------------------------------------------
                '// Discretize
                '//-----------------------------------------------------------  
                bOK = ocf.DeletePerfVarsFromConfigFile(sFile,
                    CommonFilesPerf.PerformanceObjects.CalculatedPerfVarType.Discretize, sErr)

                '//-----------------------------------------------------------
                '// Table
                '//-----------------------------------------------------------   
                ocf.DeletePerfVarsFromConfigFile(sFile,
                    CommonFilesPerf.PerformanceObjects.CalculatedPerfVarType.FromTable, sErr)
            End If
            ' The manual-entry entries are cleared here, before SaveManPerfVarsToConfigFile
            ' further down writes the form's current set.
            If m_bLoadedCalcVars_ManEntryVars Then
                '//-----------------------------------------------------------
                '// Manual entry
                '//-----------------------------------------------------------  
                Dim bOK As Boolean = ocf.DeletePerfVarsFromConfigFile(sFile,
                    CommonFilesPerf.PerformanceObjects.CalculatedPerfVarType.ManualEntry, sErr)
            End If
            ' Known and log variables share one clearing step. First every ReadInLog entry is
            ' removed by type, then every name in KNOWN_PERF_VARS is removed by name.
            If m_bLoadedCalcVars_KnownVariables Or m_bLoadedCalcVars_LogVars Then
                '//-----------------------------------------------------------
                '// Known variables
                '//-----------------------------------------------------------  
                Dim dc As New Dictionary(Of String, CommonFilesPerf.PerformanceObjects.clPerfVariable)

                ' The dictionary is used only as a set of names, and its values stay Nothing. Add
                ' throws on a repeated key, so KNOWN_PERF_VARS must not contain duplicates.
                For i As Integer = 0 To (PerfConstants.KNOWN_PERF_VARS.Length - 1)
                    dc.Add(PerfConstants.KNOWN_PERF_VARS(i), Nothing)
                Next
                Dim bOK As Boolean = ocf.DeletePerfVarsFromConfigFile(sFile,
                    CommonFilesPerf.PerformanceObjects.CalculatedPerfVarType.ReadInLog, sErr)

                ' This overload removes entries by the dictionary's keys, not by calculation type.
                bOK = ocf.DeletePerfVarsFromConfigFile(sFile, dc, sErr)

            End If
        End If

        '//------------------------------------------------
        '// Derived Vars settings, first the "known" ones
        '//------------------------------------------------
        sErr = ""
        ' The flag is True only when the known-variables section and the calculated-variables
        ' section are both loaded and the box is checked. Any other combination writes False.
        oPerfVarSettings.bCreateVarVMC = (m_bLoadedCalcVars_KnownVariables AndAlso m_bLoaded_CalcVars AndAlso Me.chkKV_VMC.Checked)
        oPerfVarSettings.bCreateVarDayNight = (m_bLoadedCalcVars_KnownVariables AndAlso m_bLoaded_CalcVars AndAlso Me.chkKV_DayNight.Checked)
        ' The UTC offset is copied from the numeric control whatever the flags are, converted from
        ' Decimal to Double.
        oPerfVarSettings.DayNightCalcVar_UTCOffset = CDbl(Me.numKV_DayNightUtcOffset.Value)

        ' Both settings are written only when the calculated variables were loaded. A failure is
        ' logged as a warning, and saving continues without asking the user.
        If m_bLoaded_CalcVars Then
            If Not ocf.SaveCreateVarVMCToConfigFile(sFile, oPerfVarSettings.bCreateVarVMC, sErr) Then
                myErrorHandler.Message("Error encountered while saving the ""Create VMC"" configuration file:  " & sErr,
                    clErrorHandling.MessageTypeEnum.Warning)
            End If
            If Not ocf.SaveCreateVarDayNightToConfigFile(sFile, oPerfVarSettings.bCreateVarDayNight, oPerfVarSettings.DayNightCalcVar_UTCOffset, sErr) Then
                myErrorHandler.Message("Error encountered while saving the ""Create Day / Night"" configuration file:  " & sErr,
                    clErrorHandling.MessageTypeEnum.Warning)
            End If
        End If

        '// Save the Known variables (PerfVars)
        If m_bLoadedCalcVars_KnownVariables Then
            ' A fresh settings object is used for each section, so SavePerfVarsToConfigFile
            ' receives only that section's variables and no leftovers from the data-settings step.
            oPerfVarSettings = New PerformanceObjects.clPerfVarSettings
            GetKnownVars(oPerfVarSettings)


            sErr = ""
            ' On failure a warning is logged and the user chooses. OK continues with the next
            ' sections, and Cancel returns False with the earlier sections already written.
            If Not ocf.SavePerfVarsToConfigFile(sFile, oPerfVarSettings, sErr) Then
                myErrorHandler.Message("Error encountered while saving the ""Known Perf Vars"" configuration file:  " & sErr,
                    clErrorHandling.MessageTypeEnum.Warning)
                If MsgBox("Error encountered while saving the ""Known Perf Vars"" configuration file:  " & sErr &
                          vbNewLine & vbNewLine &
                          "Do you want to continue saving the other parts of the file?", _
                          MsgBoxStyle.OkCancel Or MsgBoxStyle.Critical Or MsgBoxStyle.Question, Nothing) = MsgBoxResult.Cancel Then
                    Return False
                End If
            End If

            '//-------------------------------------------------------
            '// sCountdownVar also must be stored at the same place. 
            '//-------------------------------------------------------
            If chkKV_Countdown.Checked Then
                ' The countdown setting is saved from the same object that GetKnownVars filled
                ' just above, and only when its check box is ticked.
                If Not ocf.SaveCountdownVarToConfigFile(sFile, oPerfVarSettings, sErr) Then
                    myErrorHandler.Message("Error encountered while saving the ""Countdown Var to Config File"" configuration file:  " & sErr,
                        clErrorHandling.MessageTypeEnum.Warning)
                    If MsgBox("Error encountered while saving the ""Countdown Var to Config File"" configuration file:  " & sErr &
                              vbNewLine & vbNewLine &
                              "Do you want to continue saving the other parts of the file?",
                              MsgBoxStyle.OkCancel Or MsgBoxStyle.Critical Or MsgBoxStyle.Question, Nothing) = MsgBoxResult.Cancel Then
                        Return False
                    End If
                End If
            End If
        End If

        If m_bLoadedCalcVars_LogVars Then
            ' The log variables follow the same pattern: a new object, fill it from the form, save
            ' it, and offer to stop on failure.
            oPerfVarSettings = New PerformanceObjects.clPerfVarSettings
            Me.GetLogVars(oPerfVarSettings)


            sErr = ""
            If Not ocf.SavePerfVarsToConfigFile(sFile, oPerfVarSettings, sErr) Then
                myErrorHandler.Message("Error encountered while saving the ""Manual Entry Vars"" configuration file:  " & sErr,
                    clErrorHandling.MessageTypeEnum.Warning)
                If MsgBox("Error encountered while saving the ""Manual Entry Vars"" configuration file:  " & sErr &
                          vbNewLine & vbNewLine &
                          "Do you want to continue saving the other parts of the file?",
                          MsgBoxStyle.OkCancel Or MsgBoxStyle.Critical Or MsgBoxStyle.Question, Nothing) = MsgBoxResult.Cancel Then
                    Return False
                End If
            End If
        End If

        '//------------------------------------------------
        '// Calculated Averages, derivative, fromtable, etc
        '//------------------------------------------------
        If m_bLoadedCalcVars_OtherDerivedVars Then
            ' The averaged, derivative, table and similar variables get a new object filled by
            ' GetOtherDerivedVars and are saved with the same prompt-on-failure rule.
            oPerfVarSettings = New PerformanceObjects.clPerfVarSettings
            Me.GetOtherDerivedVars(oPerfVarSettings)


            sErr = ""
            If Not ocf.SavePerfVarsToConfigFile(sFile, oPerfVarSettings, sErr) Then
                myErrorHandler.Message("Error encountered while saving the ""Other Derived Vars"" configuration file:  " & sErr,
                    clErrorHandling.MessageTypeEnum.Warning)
                If MsgBox("Error encountered while saving the ""Other Derived Vars"" configuration file:  " & sErr &
                          vbNewLine & vbNewLine &
                          "Do you want to continue saving the other parts of the file?",
                          MsgBoxStyle.OkCancel Or MsgBoxStyle.Critical Or MsgBoxStyle.Question, Nothing) = MsgBoxResult.Cancel Then
                    Return False
                End If
            End If
        End If

        '//------------------------------------------------
        '// Manual Entry Vars 
        '//------------------------------------------------
        If m_bLoadedCalcVars_ManEntryVars Then
            oPerfVarSettings = New PerformanceObjects.clPerfVarSettings
            Me.GetManualEntryVars(oPerfVarSettings)


            sErr = ""
            ' Manual-entry variables are written with SaveManPerfVarsToConfigFile, not with the
            ' SavePerfVarsToConfigFile call that the other variable sections use.
            If Not ocf.SaveManPerfVarsToConfigFile(sFile, oPerfVarSettings, sErr) Then
                myErrorHandler.Message("Error encountered while saving the ""Manual Vars"" configuration file:  " & sErr,
                    clErrorHandling.MessageTypeEnum.Warning)
                If MsgBox("Error encountered while saving the ""Manual Vars"" configuration file:  " & sErr &
                          vbNewLine & vbNewLine &
                          "Do you want to continue saving the other parts of the file?",
                          MsgBoxStyle.OkCancel Or MsgBoxStyle.Critical Or MsgBoxStyle.Question, Nothing) = MsgBoxResult.Cancel Then
                    Return False
                End If
            End If
        End If

        '//------------------------------------------------
        '// Sail Inventory, in XML format
        '//------------------------------------------------
        If m_bLoaded_SailInventory Then
            sErr = ""
            ' GetSailInventory reports problems through sErr rather than through its return value.
            ' Any non-empty sErr aborts the whole save here.
            Dim osail As PerformanceObjects.clSail() = GetSailInventory(sErr)
            If sErr <> "" Then
                myErrorHandler.Message("Error encountered while saving the Sail Inventory: " & sErr,
                    clErrorHandling.MessageTypeEnum.Errors)

                myErrorHandler.Message("Error encountered while saving the Sail Inventory:  " & sErr,
                    clErrorHandling.MessageTypeEnum.Warning)

                ' Switches to the Sails tab so the user lands on the inventory that could not be
                ' read. The method then returns False, and the sections before this point are
                ' already saved.
                Me.tbcTabControl.SelectedTab = Me.tabSails
                Return False
            End If

            sErr = ""
            ' A failure to write the inventory is only logged as an error. The save continues
            ' without asking the user.
            If Not ocf.SaveSailInventoryToConfigFile(sFile, osail, sErr) Then
                myErrorHandler.Message("Error encountered while saving the Sail Inventory" & sErr,
                    clErrorHandling.MessageTypeEnum.Errors)
            End If

            ' bSail_HasBeenLoaded decides between two actions: write m_SailColours into the file,
            ' or remove that block from the file.
            If bSail_HasBeenLoaded Then
                Dim oData2 As New CommonFilesPerf.PerformanceObjects.clData(myErrorHandler)
                oData2.SaveSailsUpToColour_ToXMLFile(sFile, m_SailColours, "")
            Else
                Dim oData2 As New CommonFilesPerf.PerformanceObjects.clData(myErrorHandler)
                oData2.RemoveSailsUpToColour_FromXMLFile(sFile, "")
            End If
        End If

        '//------------------------------------------------
        '// Other settings - Wind angle bins
        '//------------------------------------------------
        If m_bLoaded_Bins Then
            '// Read the bins from the form.     
            sErr = ""
            ' Wind-bin read errors follow the same abort rule as the sails, but the form switches
            ' to tabFileFormat.
            Dim dWindAngleBin As Double() = Me.GetWindAngleBins(sErr)
            If sErr <> "" Then
                myErrorHandler.Message("Error encountered while saving the Wind angle bins: " & sErr,
                    clErrorHandling.MessageTypeEnum.Errors)

                myErrorHandler.Message("Error encountered while saving the Wind angle bins:  " & sErr,
                    clErrorHandling.MessageTypeEnum.Warning)

                Me.tbcTabControl.SelectedTab = Me.tabFileFormat
                Return False
            End If

            '// Save the Wind angle bins.       
            sErr = ""
            ' The tolerances and the raw-variable flag are saved inside this block, so they are
            ' written only when m_bLoaded_Bins is set.
            ocf.SaveWindBinsToConfigFile(sFile, Nothing, dWindAngleBin)

            '// Save the Target Tolerances. 
            ocf.SaveTargetTolerances(sFile, CDbl(numO_UpwindTWATolerance.Value), CDbl(numO_DownwindTWATolerance.Value))

            '// Save the Raw Variables creation.       
            ocf.Save_CreateRawVariables(sFile, Me.m_bLoaded_CalcVars And Me.chkO_CreateRawVariables.Checked)
        End If

        '//-------------------------------------------------------
        '// Test Case Subject Data and Matrix settings
        '//-------------------------------------------------------
        If m_bLoaded_ManualPerfVarValue Then
            ' Empty text passes Nothing. Otherwise each line becomes one subject: "A" & vbNewLine
            ' & "B" gives {"A","B"}, and a trailing line break adds a final empty element.
            Dim sPhaseSubjectsX() As String = Nothing
            If txtPhaseSubject.Text <> "" Then
                sPhaseSubjectsX = Split(txtPhaseSubject.Text, vbNewLine)


            End If
            '// Save the Cases. 
            ocf.SaveTestPhaseSubjectsX(sFile, sPhaseSubjectsX)
        End If

        If m_bLoaded_TechnicalProblemTypes Then
            Dim sTechnicalProblemType() As String = Nothing
            If txtTechnicalProblemType.Text <> "" Then
                ' The technical problem types use the same one-item-per-line split, and empty text
                ' passes Nothing.
                sTechnicalProblemType = Split(txtTechnicalProblemType.Text, vbNewLine)

            End If
            '// Save the Cases. 
            ocf.SaveTechnicalProblemTypes(sFile, sTechnicalProblemType)
        End If

        If m_bLoadedBoatConfig Then

            Dim oData As New CommonFilesPerf.PerformanceObjects.clData(myErrorHandler)
            ' The existing boat-day block is removed first, then rebuilt from
            ' dcBoatDayDefinitions. sErr may still hold text from earlier steps when the next
            ' message is built.
            oData.DeleteBoatDayConfigFromXMLFile(sFile, sErr)

            If Not oData.SaveBoatDayConfigToConfigFile(sFile, Me.dcBoatDayDefinitions, sErr) Then
                myErrorHandler.Message("Error encountered while saving the boat configurations configuration file: " & sErr,
                    clErrorHandling.MessageTypeEnum.Errors)
            End If


            ' The boat length is saved from the numeric control as a Double, and a failure is only
            ' logged.
            If Not oData.SaveBoatPropertiesToXMLFile(sFile, CDbl(numBoatLength.Value), sErr) Then
                myErrorHandler.Message("Error encountered while saving the boat properties configuration file: " & sErr,
                    clErrorHandling.MessageTypeEnum.Errors)
            End If
        End If

        If Me.m_bLoaded_VSpars Then
            '//------------------------------------------------
            '// VerdatSpars
            '//------------------------------------------------
            Dim ostripe() As PerformanceObjects.clVSparsStripe = Nothing
            ' ile is the index of the last filled element, and -1 means none. If no stripe box is
            ' checked, ostripe stays Nothing and Nothing is passed to SaveVSparsConfig.
            Dim ile As Integer = -1
            ' Stripes are numbered from 1. Each stripe adds up to three entries, in main, jib,
            ' spin order. For example, stripe 1 with main and spin checked and stripe 2 with jib
            ' checked gives (1,Main), (1,Spin), (2,Jib).
            For s As Integer = 1 To mVSparsStripeCount
                '// 1. Main Sail
                If Me.chkVS_MnStripe(s).Checked Then
                    ile += 1
                    ' ReDim Preserve grows the array by one slot and keeps the earlier entries.
                    ' The new slot is Nothing until the next line fills it.
                    ReDim Preserve ostripe(ile)
                    ostripe(ile) = New PerformanceObjects.clVSparsStripe
                    ostripe(ile).StripeNum = s
                    ostripe(ile).HeightPctg = CDbl(Me.numVS_MnStripe(s).Value)
                    ostripe(ile).SailType = PerformanceObjects.VSparsSailType.Main
                    ' Each entry receives a copy of the filter chosen for its sail type.
                    ostripe(ile).CopyFilter(VSparsUserChoice_MainSail)
                End If

                '// 2. Jib Sail
                If Me.chkVS_JbStripe(s).Checked Then
                    ile += 1
                    ReDim Preserve ostripe(ile)
                    ostripe(ile) = New PerformanceObjects.clVSparsStripe
                    ostripe(ile).StripeNum = s
                    ostripe(ile).HeightPctg = CDbl(Me.numVS_JbStripe(s).Value)
                    ostripe(ile).SailType = PerformanceObjects.VSparsSailType.Jib
                    ostripe(ile).CopyFilter(VSparsUserChoice_JibSail)
                End If

                '// 3. Spin Sail
                If Me.chkVS_SpStripe(s).Checked Then
                    ile += 1
                    ReDim Preserve ostripe(ile)
                    ostripe(ile) = New PerformanceObjects.clVSparsStripe
                    ostripe(ile).StripeNum = s
                    ostripe(ile).HeightPctg = CDbl(Me.numVS_SpStripe(s).Value)
                    ostripe(ile).SailType = PerformanceObjects.VSparsSailType.Spin
                    ostripe(ile).CopyFilter(VSparsUserChoice_SpinSail)
                End If
            Next
            ' CInt rounds the Decimal averaging frequency to the nearest integer, with halves
            ' going to the even value.
            ocf.SaveVSparsConfig(sFile, CInt(numVsparsAvgFreq.Value), ostripe)

        End If


        ' Data filters are saved only when the form has data filtering, using DataFilterDirectory
        ' as the source.
        If Me.HasDataFiltering Then
            '//------------------------------------------------
            '// Data Filtering 
            '//------------------------------------------------     
            ocf.SaveDataFiltersToConfigFile(sFile,
                Me.DataFilterDirectory)
        End If
        ' Logged on every run that reaches this point, even when some sections above only logged
        ' warnings or errors.
        myErrorHandler.Message("Save to configuration file successfully completed.", clErrorHandling.MessageTypeEnum.Information)


        ' The popup appears only on the quiet path, where no dialog was shown during this save.
        If bSaveQuietlyIfFileExists Then
            myErrorHandler.Message("Save to configuration file successfully completed.",
            clErrorHandling.MessageTypeEnum.Popup)
        End If

        ' The title shows the saved file name. If GetFileName throws on the path, the title falls
        ' back to the plain text without a name.
        Try
            Me.Text = "Configuration File Manager (Modes ""Detection"" or ""Perf"") - " & System.IO.Path.GetFileName(sFile)
        Catch ex As Exception
            Me.Text = "Configuration File Manager (Modes ""Detection"" or ""Perf"")"
        End Try

        Me.m_bFormHasBeenLoaded = True
        ' Once set, later calls with bTreatAsNewFile False skip the dialog and write straight to
        ' sFile.
        Me.m_bConfigFileHasBeenSaved = True

        Return True
    End Function

    '//------------------------------------------------
    '// Returns the Boat Day definitions
    '//------------------------------------------------
    Private ReadOnly Property dcBoatDayDefinitions As Dictionary(Of String, String())
        Get
            ' A new dictionary is built on every read. It maps a column name to its sorted filter
            ' values, taken from the eight label and list-box rows.
            Dim directory As New Dictionary(Of String, String())

            ' The range 0 to 7 matches the eight cases of lblBoatDayConfigProp and
            ' lsbBoatDayConfigProp.
            For i As Integer = 0 To 7

                '// Skip the "nothing" ones. 
                If Me.lblBoatDayConfigProp(i).Text <> "" Then
                    Dim colName As String = Me.lblBoatDayConfigProp(i).Text
                    ' A row labelled CALCULATED_PERFVAR_FORMULA is stored under
                    ' KNOWN_PERF_VARS_LABEL instead of its own text.
                    If colName = CALCULATED_PERFVAR_FORMULA Then
                        colName = KNOWN_PERF_VARS_LABEL
                    End If

                    ' When two rows produce the same name, the later row wins. For example, if
                    ' rows 2 and 5 both map to "X", only row 5's values remain.
                    If directory.ContainsKey(colName) Then
                        directory.Remove(colName)
                    End If

                    '//------------------------------------------------
                    '// No filter at all, but the channel has been selected
                    '// as a possible filters. 
                    '//------------------------------------------------
                    If Me.lsbBoatDayConfigProp(i).Items.Count = 0 Then
                        ' A row with a name but an empty list is stored as {"ALL"}.
                        Dim arr(0) As String
                        arr(0) = "ALL"
                        directory.Add(colName, arr)
                        Continue For
                    End If

                    ' The list items are copied into an array, in list order, before sorting.
                    Dim FilterLim(Me.lsbBoatDayConfigProp(i).Items.Count - 1) As String

                    For j As Integer = 0 To Me.lsbBoatDayConfigProp(i).Items.Count - 1
                        FilterLim(j) = Me.lsbBoatDayConfigProp(i).Items(j).ToString
                    Next

                    ' The values are sorted alphabetically, so the saved order does not depend on
                    ' the order of the list box.
                    FilterLim = StringArray_ReorderAlphabetically(FilterLim)

                    directory.Add(colName, FilterLim)
                End If
            Next

            '//------------------------------------------------
            '// There are no filters selected, but the
            '// Stateflags channel may need to be listed
            '// in the .xml configuration file because there 
            '// are "Exceptions" over there. 
            '//------------------------------------------------
            Const STATEFLAG_COLUMN As String = KNOWN_PERF_VARS_LABEL
            ' If no row mapped to KNOWN_PERF_VARS_LABEL, that key is added with
            ' {"All","Sailing","Trimming"}, so the key is present in every returned dictionary.
            If Not directory.ContainsKey(STATEFLAG_COLUMN) Then
                Dim StateFlags_Filters() As String = New String() {"All", "Sailing", "Trimming"}
                directory.Add(STATEFLAG_COLUMN, StateFlags_Filters)
            End If

            Return directory
        End Get
    End Property

    ''' <summary>
    ''' Runs when btnBreak is clicked. The DoEvents loop in LoadConfigFile_PerfVars lets this click
    ''' arrive while a load is still running.
    ''' </summary>
    Private Sub StopTestPhaseLimitsThread() Handles btnBreak.Click

        ' The check guards against a click when no load thread exists.
        If Not IsNothing(_logFileThread) Then
            _logFileThread.StopThread()
        End If

        '// Show the current table
        Me.PopulateCaseTable()

        Me.btnBreak.Visible = False

        myErrorHandler.Message(("User forces the break of loading file."), clErrorHandling.MessageTypeEnum.Warning)

    End Sub

    ''' <summary>
    ''' Loads a test log on a worker thread. It prepares the output folder, picks a log file name,
    ''' starts the thread, waits while keeping the form responsive, reads the results, releases the
    ''' thread and reports the outcome. Any exception is caught at the end without a message.
    ''' </summary>
    Private Sub LoadConfigFile_PerfVars(ByVal sFile As String)

        Try
            ' A separate error handler for the worker thread. It writes to sLogFileName and to the
            ' form's message box and progress controls.
            Dim oerrorhandler As New clErrorHandling

            '//-----------------------------------------------------------------------------       
            '// Output directory of the calculated perf vars
            '//-----------------------------------------------------------------------------       
            Dim sPerfVarsDir As String = m_sMainOutputDir & "\Calculated Perf Vars"

            ' Creates the output folder under m_sMainOutputDir if it is missing, so the deletes
            ' and the log file below have a folder to use.
            If Not System.IO.Directory.Exists(sPerfVarsDir) Then
                System.IO.Directory.CreateDirectory(sPerfVarsDir)
            End If

            '//-----------------------------------------------------------------------------       
            '// Delete the log files in the output directory
            '//-----------------------------------------------------------------------------       
            For i As Integer = 0 To 99
                ' Removes "LogFileContents 0.csv" to "LogFileContents 99.csv". A file that cannot
                ' be deleted is skipped, so one locked file does not stop the rest.
                Try
                    If IO.File.Exists(sPerfVarsDir & "\LogFileContents " & i & ".csv") Then
                        System.IO.File.Delete(sPerfVarsDir & "\LogFileContents " & i & ".csv")
                    End If
                Catch ex As Exception

                End Try
            Next

            '//-----------------------------------------------------------------------------       
            '// This is the file that will be created (containing the data)
            '//-----------------------------------------------------------------------------       
            Dim sLogFileName As String = sPerfVarsDir & "\LogFileContents.csv"
            ' The name stays "LogFileContents.csv" unless a numbered file survived the deletes.
            ' For example, if files 0 and 1 still exist, i2 ends at 2 and the name becomes
            ' "LogFileContents 2.csv".
            Dim i2 As Integer = 0
            While System.IO.File.Exists(sPerfVarsDir & "\LogFileContents " & i2 & ".csv")
                i2 += 1
                sLogFileName = sPerfVarsDir & "\LogFileContents " & i2 & ".csv"
            End While

            oerrorhandler.Initialize("LogFile_Thread", Me.txtMessage, Me.lblProgressBar, Me.prbProgressBar, , , False, sLogFileName, True)

            myErrorHandler.Message("Loading of the configuration file: " & System.IO.Path.GetFileName(sFile),
                clErrorHandling.MessageTypeEnum.Warning)

            '//-----------------------------------------------------------------------------       
            '// Get the perf vars
            '//-----------------------------------------------------------------------------       
            Dim oPerfVarSettings As PerformanceObjects.clPerfVarSettings =
                    Me.PerfVarSettings_Minimal_GetPerfVarsNeedingLogMedians

            '//-----------------------------------------------------------------------------       
            '// Process the log file(s)
            '//-----------------------------------------------------------------------------           
            Dim asIndispensableVarNames As New List(Of String)
            ' Keeps only the indispensable names that exist in the settings and are read from the
            ' log, i.e. those whose CalculationType is ReadInLog.
            For Each perf_var_name As String In PerfConstants.INDISPENSABLE_PERF_VARS

                If oPerfVarSettings.dcPerfVars.ContainsKey(perf_var_name) AndAlso
                    oPerfVarSettings.dcPerfVars.Item(perf_var_name).CalculationType = PerformanceObjects.CalculatedPerfVarType.ReadInLog Then
                    asIndispensableVarNames.Add(perf_var_name)
                End If
            Next

            '//-------------------------------------------------------------
            '// Kill the thread if it existed already and the user decided
            '// to load another project before the first one has completed.
            '//-------------------------------------------------------------
            If Not IsNothing(_logFileThread) Then
                ' A previous thread is aborted, given 100 ms, then released before a new one is
                ' created. Errors during this teardown are ignored.
                Try
                    _logFileThread.th.Abort()
                    Threading.Thread.Sleep(100)
                    _logFileThread.th = Nothing
                    _logFileThread = Nothing
                Catch exx2 As Exception

                End Try
            End If

            ' btnBreak is shown only while the thread runs, so the user can stop the load.
            Me.btnBreak.Visible = True
            _logFileThread = New LogFileThreadObjects.cTestLogFile_Thread(sFile, oPerfVarSettings, asIndispensableVarNames, oPerfVarSettings.DataFilter,
                                  oerrorhandler)

            ' The loop spins until IsRunning turns False. DoEvents keeps the form painting and
            ' lets the btnBreak click run during the wait.
            _logFileThread.StartThread()
            '// Wait for the thread to complete while waiting. 
            While _logFileThread.IsRunning
                Windows.Forms.Application.DoEvents()
            End While

            '//------------------------------------------------
            '// Show the current table
            '//------------------------------------------------
            Me.PopulateCaseTable()
            Me.btnBreak.Visible = False

            Dim bErrorOccured As Boolean
            Dim sErrorMessage As String = ""

            Dim bUserInterrupt As Boolean

            ' These four variables are filled by GetResults as out values.
            Dim oCasesWithStats As Dictionary(Of String, PerformanceObjects.clPerfVariable) = Nothing
            ' The results must be read here, before the thread object is released below. Reading
            ' them after _logFileThread is set to Nothing would throw.
            _logFileThread.GetResults(bErrorOccured, sErrorMessage, bUserInterrupt, oCasesWithStats)

            '//------------------------------------------------
            '// Close the thread
            '//------------------------------------------------
            Threading.Thread.Sleep(100)
            ' Same teardown as before the start: abort, pause, then release both references so a
            ' later load starts clean.
            _logFileThread.th.Abort()
            Threading.Thread.Sleep(100)
            _logFileThread.th = Nothing
            _logFileThread = Nothing

            oerrorhandler = Nothing

            '//------------------------------------------------
            '// Show the current table
            '//------------------------------------------------
            Me.PopulateCaseTable()
            ' The table is refreshed again after the thread is released, and btnBreak is hidden.
            Me.btnBreak.Visible = False

            ' The report follows a priority order: an error first, then a user interruption,
            ' otherwise success.
            If bErrorOccured Then
                myErrorHandler.Message("Loading of the configuration file could not be completed successfully:", clErrorHandling.MessageTypeEnum.Warning)
                myErrorHandler.Message(sErrorMessage, clErrorHandling.MessageTypeEnum.Errors)
            ElseIf bUserInterrupt Then

                myErrorHandler.Message("User chose to stop the loading of the Test Log file." &
                    IIf(sErrorMessage <> "", vbNewLine & sErrorMessage, "") & vbNewLine & "The Test Log file was only partially loaded.", clErrorHandling.MessageTypeEnum.Warning)

                ' Beyond logging, the user is asked whether to open sLogFileName in Notepad to
                ' inspect the partial results.
                If MsgBox("User chose to stop the loading of the Test Log file." &
                    IIf(sErrorMessage <> "", vbNewLine & sErrorMessage, "") & vbNewLine &
                              vbNewLine & "Would you like to inspect the output report?",
                              MsgBoxStyle.Critical Or MsgBoxStyle.YesNo Or MsgBoxStyle.Question,
                              "Open the Log Report File?") = MsgBoxResult.Yes Then

                    modUtilities.OpenNotepad(sLogFileName)
                End If
            Else
                myErrorHandler.Message("Loading of the Test Log file successfully completed.", clErrorHandling.MessageTypeEnum.Warning)
                ' The two message types are combined with Or, so the same text is both logged as a
                ' warning and shown as a popup.
                myErrorHandler.Message("Field Analysis Variables Modification Complete. You may now save the configuration file.", clErrorHandling.MessageTypeEnum.Warning Or clErrorHandling.MessageTypeEnum.Popup)
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Returns the variable-name combo registered for the row index by
    ''' SetupDataFiltering_GroupBoxes. Before setup, or for an unknown row, it returns
    ''' cboDF_Nothing.
    ''' </summary>
    Private ReadOnly Property cboDF_ColName(ByVal index As Integer) As ComboBox
        Get
            If dic_DataFilter_ComboBoxes_DataCol.ContainsKey(index) Then
                Return dic_DataFilter_ComboBoxes_DataCol(index)
            Else
                Return cboDF_Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns the operator combo for the row, which holds "&gt;=", "&lt;=" or "=", or
    ''' cboDF_Nothing if the row was never registered.
    ''' </summary>
    Private ReadOnly Property cboDF_MaxOrMin(ByVal index As Integer) As ComboBox
        Get
            If dic_DataFilter_ComboBoxes_MaxOrMin.ContainsKey(index) Then
                Return dic_DataFilter_ComboBoxes_MaxOrMin(index)
            Else
                Return cboDF_Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns the lower-bound control for the row, or numDF_Nothing if the row is not registered.
    ''' </summary>
    Private ReadOnly Property numDF_Min(ByVal index As Integer) As NumericUpDown
        Get
            If dic_DataFilter_NumericUpDown_Min.ContainsKey(index) Then
                Return dic_DataFilter_NumericUpDown_Min(index)
            Else
                Return numDF_Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns the upper-bound control for the row, or numDF_Nothing if the row is not registered.
    ''' </summary>
    Private ReadOnly Property numDF_Max(ByVal index As Integer) As NumericUpDown
        Get
            If dic_DataFilter_NumericUpDown_Max.ContainsKey(index) Then
                Return dic_DataFilter_NumericUpDown_Max(index)
            Else
                Return numDF_Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Set up everything that appears on a combobox
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetupDataFiltering_GroupBoxes()

        ' Without data filtering, nothing is registered, so the four indexed properties above keep
        ' returning placeholders.
        If Me.HasDataFiltering Then

            ' Collects the available variable names, then sorts them so every row's drop-down
            ' lists them alphabetically.
            Dim allAvail As String() = Me.GetKnownAndUnknownPerfVars(False, True, False, Me.m_bLoaded_CalcVars, False, False, False, False).ToArray

            allAvail = StringArray_ReorderAlphabetically(allAvail)

            For i As Integer = 0 To 9

                ' Controls are found by name on tabDataFilter, so each of the ten names must exist
                ' there. A missing one makes cb Nothing, and the next line throws.
                Dim cb As ComboBox = CType(tabDataFilter.Controls.Item("cboDF_var_" & i), ComboBox)
                cb.Items.Clear()
                ' The blank first item, selected by default at index 0, means no variable is
                ' chosen for that row.
                cb.Items.Add("")
                For j As Integer = 0 To UBound(allAvail)
                    cb.Items.Add(allAvail(j))
                Next
                cb.SelectedIndex = 0
                ' The row index is stored in Tag on each control, so the shared handlers can tell
                ' which row raised an event.
                cb.Tag = i
                ' Add throws on a repeated key, so this setup can run only once while the
                ' dictionaries are empty.
                Me.dic_DataFilter_ComboBoxes_DataCol.Add(i, cb)
                AutosizeComboBoxDropDown(cb)

                cb = CType(tabDataFilter.Controls.Item("cboDF_Action_" & i), ComboBox)
                cb.Tag = i
                cb.Items.Clear()
                cb.Items.Add(">=")
                cb.Items.Add("<=")
                cb.Items.Add("=")
                ' Each row starts with ">=" selected.
                cb.SelectedIndex = 0
                Me.dic_DataFilter_ComboBoxes_MaxOrMin.Add(i, cb)

                Dim num As NumericUpDown = CType(tabDataFilter.Controls.Item("numDF_Min_" & i), NumericUpDown)
                ' The defaults 0 and 100 must lie within each control's Minimum and Maximum, or
                ' setting Value throws.
                num.Value = CDec(0)
                num.Tag = i
                Me.dic_DataFilter_NumericUpDown_Min.Add(i, num)


                num = CType(tabDataFilter.Controls.Item("numDF_Max_" & i), NumericUpDown)
                num.Value = CDec(100)
                num.Tag = i
                Me.dic_DataFilter_NumericUpDown_Max.Add(i, num)

            Next
            ' Handlers are attached only after all ten rows have their defaults, so setting
            ' SelectedIndex and Value above does not trigger them. Both bound controls share one
            ' handler.
            For i As Integer = 0 To 9
                AddHandler Me.cboDF_ColName(i).SelectedIndexChanged, AddressOf cboDF_ScoreField_SelectedValueChanged
                AddHandler Me.cboDF_MaxOrMin(i).SelectedIndexChanged, AddressOf cboDF_Operator_SelectedValueChanged
                AddHandler Me.numDF_Max(i).ValueChanged, AddressOf cboDF_Value_SelectedValueChanged
                AddHandler Me.numDF_Min(i).ValueChanged, AddressOf cboDF_Value_SelectedValueChanged
            Next
        End If
    End Sub

#End Region

End Class
