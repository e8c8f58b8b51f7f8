' Gathers the performance-variable setup from this form's grids, combo boxes, radio buttons and
' check boxes. GetPerfVarNames returns a flat list of variable names, GetNamesInLogFile the
' distinct log labels, and GetFieldSeparator the separator string. The Fill routines write into a
' clPerfVarSettings passed ByRef, and each does nothing unless its module-level flag is set.
' Date/time and GPS variables go into dedicated fields, while known, other and calculated
' variables share pvS.dcPerfVars keyed by name. The first routine to add a name keeps it and later
' duplicates only raise a warning, so call order decides which definition survives.
Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesUtil
Imports CommonFilesUtil.C

Partial Public Class frmConfigFileManager
    Inherits Form

    ''' <summary>
    ''' Receives the warning raised when a variable name is already in pvS.dcPerfVars.
    ''' </summary>
    Private moErrorHandling As clErrorHandling
    ''' <summary>
    ''' When False, GetFieldSeparator ignores the separator radio buttons and returns C(57219).
    ''' </summary>
    Private mbLegacyOutputMode As Boolean
    ''' <summary>
    ''' Gates FillDateTimePerfVars; when False the date/time fields of the settings are left as they
    ''' were.
    ''' </summary>
    Private mbKnownVars_DateTime As Boolean
    ''' <summary>
    ''' Gates FillGPSPerfVars in the same way for the GPS fields.
    ''' </summary>
    Private mbKnownVars_GPS As Boolean
    ''' <summary>
    ''' Gates the known-variable part of both GetPerfVarNames and FillKnownPerfVars.
    ''' </summary>
    Private mbKnownVariables As Boolean
    ''' <summary>
    ''' Gates the other-variables grid in GetPerfVarNames and FillOtherPerfVars.
    ''' </summary>
    Private mbOtherVariables As Boolean
    ''' <summary>
    ''' Gates the calculated-variables grid in GetPerfVarNames and FillCalculatedPerfVars.
    ''' </summary>
    Private mbCalculatedVariables As Boolean
    ''' <summary>
    ''' In this file only GetPerfVarNames reads this flag; no Fill routine here adds manual-entry
    ''' variables.
    ''' </summary>
    Private mbManEntryVariables As Boolean
    ''' <summary>
    ''' Only the keys are read here: GetNamesInLogFile uses them to choose known variables, then
    ''' fetches each combo through get_cboKV_NameInLogFile rather than from the dictionary value.
    ''' </summary>
    Private dcPerfVarNames_To_NamesInLogFile_Combos As Dictionary(Of String, ComboBox)
#Region "Perf Var table configuration"
#End Region
    ''' <summary>
    ''' Builds the names in a fixed order: known variables, then the countdown name, then other,
    ''' calculated and manual-entry variables. Each group is added only when both its parameter and
    ''' the matching form flag are True. bPerfVar_DateTime gates the whole known-variable group, not
    ''' only the date fields. Duplicates are not removed.
    ''' </summary>
    Private Function GetPerfVarNames(ByVal bPerfVar_Date As Boolean,
                         ByVal bPerfVar_DateTime As Boolean,
                         ByVal bPerfVar_GPS As Boolean,
                         ByVal bPerfVar_Other As Boolean,
                         ByVal bIncludeCrossover As Boolean,
                         ByVal bPerfVar_Calc As Boolean,
                         ByVal bIncludeDiscrete As Boolean,
                         ByVal bPerfVar_ManEntry As Boolean) As List(Of String)
        ' Starts as a new list, so the caller gets an empty list rather than Nothing when every
        ' group is skipped.
        Dim lReturn As New List(Of String)
        'Known variables from the HDB table
        'nb: use this for the defaults here
        If (bPerfVar_DateTime And mbKnownVariables) Then
            ' Skips a variable whose options combo shows C(91916). The cboNothing test means
            ' variables mapped to that shared combo are never skipped by this check.
            For i As Integer = 0 To UBound(PerfConstants.KNOWN_PERF_VARS)
                If get_cboKV_Options(PerfConstants.KNOWN_PERF_VARS(i)) IsNot cboNothing Then
                    If get_cboKV_Options(PerfConstants.KNOWN_PERF_VARS(i)).Text = C(91916) Then
                        Continue For
                    End If
                End If
                ' These six names are the ones FillDateTimePerfVars and FillGPSPerfVars store in
                ' dedicated fields, so bPerfVar_Date = False drops the GPS names along with the
                ' date and time names.
                If bPerfVar_Date = False Then
                    If PerfConstants.KNOWN_PERF_VARS(i) = C(94351) Or
                PerfConstants.KNOWN_PERF_VARS(i) = C(94360) Or
                PerfConstants.KNOWN_PERF_VARS(i) = C(94369) Or
                PerfConstants.KNOWN_PERF_VARS(i) = C(94386) Or
                PerfConstants.KNOWN_PERF_VARS(i) = C(94399) Or
                PerfConstants.KNOWN_PERF_VARS(i) = C(94412) Then
                        Continue For
                    End If
                End If
                ' C(73577) is kept only when its options combo has neither C(51463) nor C(91916)
                ' selected; the GoTo simply resumes at the calibration check. IndexOf returns -1
                ' for a missing item, so an unselected combo (SelectedIndex -1) also matches an
                ' option that is absent from its list.
                If PerfConstants.KNOWN_PERF_VARS(i) = C(73577) Then
                    If Not (get_cboKV_Options(C(73577)).SelectedIndex = get_cboKV_Options(C(73577)).Items.IndexOf(C(51463)) _
                    Or get_cboKV_Options(C(73577)).SelectedIndex = get_cboKV_Options(C(73577)).Items.IndexOf(C(91916))) Then
                        GoTo GoOnWithCrossover
                    Else
                        Continue For
                    End If
                ElseIf PerfConstants.KNOWN_PERF_VARS(i) = C(79981) Then
                    If get_cboKV_Options(C(79981)).SelectedIndex = get_cboKV_Options(C(79981)).Items.IndexOf(C(51463)) _
                Or get_cboKV_Options(C(79981)).SelectedIndex = get_cboKV_Options(C(79981)).Items.IndexOf(C(91916)) Then
                        Continue For
                    End If
                End If
GoOnWithCrossover:
                'We only include calibration coeffs if we are writing a .ini type file; this is beacause
                'we check thesea calls elswhere in the non legacy mode.
                If IsIniFileOutput() = False Then
                    If PerfConstants.KNOWN_PERF_VARS_CALIB.Contains(PerfConstants.KNOWN_PERF_VARS(i)) Then
                        Continue For
                    End If
                End If
                ' The variable is added before the suffix test below, so each of the five listed
                ' names contributes two entries: the name itself and then the name followed by
                ' C(94425).
                lReturn.Add(PerfConstants.KNOWN_PERF_VARS(i))
                If (PerfConstants.KNOWN_PERF_VARS(i) = C(15660) OrElse
                PerfConstants.KNOWN_PERF_VARS(i) = C(70744) OrElse
                PerfConstants.KNOWN_PERF_VARS(i) = C(79595) OrElse
                PerfConstants.KNOWN_PERF_VARS(i) = C(77660) OrElse
                PerfConstants.KNOWN_PERF_VARS(i) = C(78695)) Then
                    lReturn.Add(PerfConstants.KNOWN_PERF_VARS(i) & C(94425))
                End If
            Next
            ' The countdown name is added once, after all known variables and still inside the
            ' known-variable gate.
            If chkKV_Countdown.Checked Then
                lReturn.Add(C(94434))
            End If
        End If
        ' Only visible rows with the C(58922) check cell set are taken, and the name comes from
        ' column C(4006). A row whose C(27329) cell equals C(3261) is left out unless
        ' bIncludeCrossover is True.
        If (bPerfVar_Other And mbOtherVariables) Then
            If dgOtherVars.RowCount > 0 Then
                For i As Integer = 0 To dgOtherVars.RowCount - 1
                    If dgOtherVars.Rows(i).Visible = True Then
                        If CBool(dgOtherVars.Rows(i).Cells(C(58922)).Value) = True Then
                            'We only add crossovers as perfvars when they are explicitely included.
                            If Not (dgOtherVars.Rows(i).Cells(C(27329)).Value = C(3261) And bIncludeCrossover = False) Then
                                lReturn.Add(dgOtherVars.Rows(i).Cells(C(4006)).Value)
                            End If
                        End If
                    End If
                Next
            End If
        End If
        'calculated variables from the grid.
        'nb: use this for the defaults here
        If (bPerfVar_Calc And mbCalculatedVariables And dgCalcVars.RowCount > 0) Then
            For Each crRow As DataGridViewRow In dgCalcVars.Rows
                If crRow.Index <> dgCalcVars.NewRowIndex Then
                    If Not (crRow.Cells(C(53217)).Value.ToString.StartsWith(C(94453)) And bIncludeDiscrete = False) Then
                        If Not IsDBNull(crRow.Cells(C(4006)).Value) Then
                            If Not IsNothing(crRow.Cells(C(4006)).Value) Then
                                If Not crRow.Cells(C(4006)).Value.ToString = "" Then
                                    lReturn.Add(crRow.Cells(C(4006)).Value.ToString)
                                End If
                            End If
                        End If
                    End If
                End If
            Next
        End If
        'Manually entered variables from the grid.
        'nb: use this for the defaults here
        If (bPerfVar_ManEntry And mbManEntryVariables And dgManualEntryVars.RowCount > 0) Then
            ' Manual-entry rows get the same name filtering as calculated rows but no type filter.
            For Each crRow As DataGridViewRow In dgManualEntryVars.Rows
                If crRow.Index <> dgManualEntryVars.NewRowIndex Then
                    If Not IsDBNull(crRow.Cells(C(4006)).Value) AndAlso Not IsNothing(crRow.Cells(C(4006)).Value) Then
                        If Not crRow.Cells(C(4006)).Value.ToString = "" Then
                            lReturn.Add(crRow.Cells(C(4006)).Value.ToString)
                        End If
                    End If
                End If
            Next
        End If
        Return lReturn
    End Function
    ''' <summary>
    ''' Collects the text of each enabled, non-empty label combo for the known variables that are
    ''' keys in dcPerfVarNames_To_NamesInLogFile_Combos, in KNOWN_PERF_VARS order. Repeated labels
    ''' are kept once, so two variables sharing one label yield a single entry.
    ''' </summary>
    Private Function GetNamesInLogFile() As List(Of String)
        Dim lNamesInLogFile As New List(Of String)
        For i As Integer = 0 To UBound(PerfConstants.KNOWN_PERF_VARS)
            If dcPerfVarNames_To_NamesInLogFile_Combos.ContainsKey(PerfConstants.KNOWN_PERF_VARS(i)) Then
                Dim cbo As ComboBox = get_cboKV_NameInLogFile(PerfConstants.KNOWN_PERF_VARS(i))
                If IsNothing(cbo) = False Then
                    ' The shared cboNothing combo is never read as a label source.
                    If Not cbo Is cboNothing Then
                        If cbo.Enabled Then
                            If cbo.Text <> "" Then
                                If Not lNamesInLogFile.Contains(cbo.Text) Then
                                    lNamesInLogFile.Add(cbo.Text)
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Next
        ' Returns Nothing instead of an empty list, so callers must test for Nothing before using
        ' the result.
        If lNamesInLogFile.Count = 0 Then
            Return Nothing
        Else
            Return lNamesInLogFile
        End If
    End Function
    ''' <summary>
    ''' Outside legacy mode the result is C(57219) regardless of the radio buttons. In legacy mode
    ''' the comma radio gives C(3493), the semicolon radio gives C(7612), and neither checked falls
    ''' back to C(57219).
    ''' </summary>
    Private Function GetFieldSeparator() As String
        If mbLegacyOutputMode = False Then
            Return C(57219)
        ElseIf rdbFieldSeparatorComma.Checked Then
            Return C(3493)
        ElseIf rdbFieldSeparatorSemiColumn.Checked Then
            Return C(7612)
        Else
            Return C(57219)
        End If
    End Function
    ''' <summary>
    ''' Fills either the separate date and time variables (rdbDateAndTime checked) or the single
    ''' combined variable, and sets bDateTimeInSameField to match. The variables of the unused
    ''' layout are not touched. bDateTimeBravo is written only in the separate layout and
    ''' bDateTimeExpedition only in the combined one, so the other flag keeps its previous value.
    ''' </summary>
    Private Sub FillDateTimePerfVars(ByRef pvS As clPerfVarSettings)
        ' ByRef lets the caller receive this new instance when it passed Nothing; each Fill
        ' routine below does the same.
        If IsNothing(pvS) Then pvS = New clPerfVarSettings
        If mbKnownVars_DateTime Then
            If rdbDateAndTime.Checked Then
                pvS.bDateTimeInSameField = False
                pvS.bAmericanDate = chkAmericanDate.Checked
                pvS.pvDate.Name = C(94351)
                pvS.pvDate.LabelInLog = cboNameInLogFile_DATE.Text
                pvS.pvDate.CalculationOrder = 0
                pvS.pvTime.Name = C(94360)
                pvS.pvTime.LabelInLog = cboNameInLogFile_TIME.Text
                pvS.pvTime.CalculationOrder = 0
                pvS.bDateTimeBravo = chkDateTimeBravo.Checked
                Return
            Else
                pvS.bDateTimeInSameField = True
                pvS.bAmericanDate = chkAmericanDate.Checked
                pvS.pvDateTime.Name = C(94369)
                pvS.pvDateTime.LabelInLog = cboNameInLogFile_DATETIME.Text
                pvS.bDateTimeExpedition = chkDateTimeExpedition.Checked
                pvS.pvDateTime.CalculationOrder = 0
            End If
        End If
    End Sub
    ''' <summary>
    ''' Chooses separate latitude and longitude variables or one combined position variable, and
    ''' sets bGPSLatLonInSameField to match. Whichever variables are filled share the format text of
    ''' cboOptions_GPS.
    ''' </summary>
    Private Sub FillGPSPerfVars(ByRef pvS As clPerfVarSettings)
        If IsNothing(pvS) Then pvS = New clPerfVarSettings
        If mbKnownVars_GPS Then
            If rdbLatLon.Checked Then
                pvS.bGPSLatLonInSameField = False
                pvS.pvGPSLat.Name = C(94412)
                pvS.pvGPSLat.LabelInLog = cboNameInLogFile_GPSLAT.Text
                pvS.pvGPSLat.GPSFormat = cboOptions_GPS.Text
                pvS.pvGPSLat.CalculationOrder = 0
                pvS.pvGPSLon.Name = C(94399)
                pvS.pvGPSLon.LabelInLog = cboNameInLogFile_GPSLON.Text
                pvS.pvGPSLon.GPSFormat = cboOptions_GPS.Text
                pvS.pvGPSLon.CalculationOrder = 0
            Else
                pvS.bGPSLatLonInSameField = True
                pvS.pvGPSPos.Name = C(94386)
                pvS.pvGPSPos.LabelInLog = cboNameInLogFile_GPSPOS.Text
                pvS.pvGPSPos.GPSFormat = cboOptions_GPS.Text
                pvS.pvGPSPos.CalculationOrder = 0
            End If
        End If
    End Sub
    ''' <summary>
    ''' Adds the default definition of each remaining known variable to pvS.dcPerfVars, then stores
    ''' the countdown settings.
    ''' </summary>
    Private Sub FillKnownPerfVars(ByRef pvS As clPerfVarSettings)
        If IsNothing(pvS) Then pvS = New clPerfVarSettings
        If mbKnownVariables Then
            ' Setting the shared combo to C(91501) makes any variable whose options combo is
            ' cboNothing pass the option checks below and receive its log label.
            cboNothing.Text = C(91501)
            ' bCO is set when the calculated grid already defines a variable named C(73577). The
            ' known one is then skipped, so FillCalculatedPerfVars can add its own definition
            ' without a duplicate warning. The grid is searched only when it is enabled and has
            ' more than one row.
            Dim bCO As Boolean = False
            If dgCalcVars.Enabled And dgCalcVars.RowCount > 1 Then
                For Each dgVr As DataGridViewRow In dgCalcVars.Rows
                    If IsDBNull(dgVr.Cells(C(4006)).Value) = False Then
                        If dgVr.Cells(C(4006)).Value = C(73577) Then bCO = True : Exit For
                    End If
                Next
            End If
            ' bDisc does the same for C(79981).
            Dim bDisc As Boolean = False
            If dgCalcVars.Enabled And dgCalcVars.RowCount > 1 Then
                For Each dgVr As DataGridViewRow In dgCalcVars.Rows
                    If IsDBNull(dgVr.Cells(C(4006)).Value) = False Then
                        If dgVr.Cells(C(4006)).Value = C(79981) Then bDisc = True : Exit For
                    End If
                Next
            End If
            For i As Integer = 0 To UBound(PerfConstants.KNOWN_PERF_VARS)
                If get_cboKV_Options(PerfConstants.KNOWN_PERF_VARS(i)).Text = C(91916) Then
                    Continue For
                End If
                ' The date, time and GPS names are skipped here because FillDateTimePerfVars and
                ' FillGPSPerfVars store them in dedicated fields instead of dcPerfVars.
                If PerfConstants.KNOWN_PERF_VARS(i) = C(94351) Then
                    Continue For
                End If
                If PerfConstants.KNOWN_PERF_VARS(i) = C(94360) Then
                    Continue For
                End If
                If PerfConstants.KNOWN_PERF_VARS(i) = C(94369) Then
                    Continue For
                End If
                If PerfConstants.KNOWN_PERF_VARS(i) = C(94412) Then
                    Continue For
                End If
                If PerfConstants.KNOWN_PERF_VARS(i) = C(94399) Then
                    Continue For
                End If
                If PerfConstants.KNOWN_PERF_VARS(i) = C(94386) Then
                    Continue For
                End If
                If bCO Then
                    If PerfConstants.KNOWN_PERF_VARS(i) = C(73577) Then Continue For
                End If
                If bDisc Then
                    If PerfConstants.KNOWN_PERF_VARS(i) = C(79981) Then Continue For
                End If
                'We only include calibration coeffs if we are writing a .ini type file; this is 
                'beacause
                'we check thesea calls elswhere in the non legacy mode.
                If IsIniFileOutput() = False Then
                    If PerfConstants.KNOWN_PERF_VARS_CALIB.Contains(PerfConstants.KNOWN_PERF_VARS(i)) Then
                        Continue For
                    End If
                End If
                ' A default with an empty Name is treated as having no definition and is not
                ' added.
                Dim pv As clPerfVariable = pvS.GetDefaultKnownPerfVar(PerfConstants.KNOWN_PERF_VARS(i))
                If pv.Name <> "" Then
                    ' The log label is read only when the options combo shows C(91501); otherwise
                    ' it is left blank.
                    If get_cboKV_Options(PerfConstants.KNOWN_PERF_VARS(i)).Text = C(91501) Then
                        pv.LabelInLog = get_cboKV_NameInLogFile(PerfConstants.KNOWN_PERF_VARS(i)).Text
                    Else
                        pv.LabelInLog = "" 'control is disabled
                    End If
                    ' FillKnownPerfVarOptions is applied to pv before it is stored.
                    FillKnownPerfVarOptions(pv)
                    ' Any earlier entry with this name is kept; the new one is discarded with a
                    ' warning.
                    If Not pvS.dcPerfVars.ContainsKey(pv.Name) Then
                        pvS.dcPerfVars.Add(pv.Name, pv)
                    Else
                        moErrorHandling.Message(C(94476) & pv.Name & C(94579), clErrorHandling.MessageTypeEnum.Warning)
                    End If
                End If
            Next
            ' Labels are joined with C(7612) only when both are non-empty. Label1 "A" with label2
            ' "" gives "A", while label1 "" with label2 "B" gives "" and the second label is lost.
            ' CountdownFormatExp is written only when the countdown is checked.
            pvS.HasCountdown = chkKV_Countdown.Checked
            If chkKV_Countdown.Checked Then
                pvS.CountdownLabelsInLog = cboKV_CountdownLabel1.Text
                If cboKV_CountdownLabel1.Text <> "" And cboKV_CountdownLabel2.Text <> "" Then
                    pvS.CountdownLabelsInLog &= C(7612) & cboKV_CountdownLabel2.Text
                End If
                pvS.CountdownFormatExp = chkKV_CountdownExpeditionFormat.Checked
            Else
                pvS.CountdownLabelsInLog = ""
            End If
        End If
    End Sub
    ''' <summary>
    ''' Takes the variables returned by GetOtherPerfVarsFromGrid(True) and stops if it returns
    ''' Nothing. Each new name gets CalculationOrder 0 and is added; a repeated name only raises a
    ''' warning.
    ''' </summary>
    Private Sub FillOtherPerfVars(ByRef pvS As clPerfVarSettings)
        If IsNothing(pvS) Then pvS = New clPerfVarSettings
        If mbOtherVariables Then
            Dim lPV() As clPerfVariable = GetOtherPerfVarsFromGrid(True)
            If IsNothing(lPV) Then Exit Sub
            For i As Integer = 0 To UBound(lPV)
                If Not pvS.dcPerfVars.ContainsKey(lPV(i).Name) Then
                    lPV(i).CalculationOrder = 0
                    pvS.dcPerfVars.Add(lPV(i).Name, lPV(i))
                Else
                    moErrorHandling.Message(C(94476) & lPV(i).Name & C(94579), clErrorHandling.MessageTypeEnum.Warning)
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Turns each grid row with a non-empty name into a clPerfVariable. The type column C(27329)
    ''' separates crossovers from all other rows, and for the others the formula prefix in C(53217)
    ''' picks the calculation type. Branches are tested in this order: Average, Derivative,
    ''' Discretize, table, plain formula.
    ''' </summary>
    Private Sub FillCalculatedPerfVars(ByRef pvS As clPerfVarSettings)
        If IsNothing(pvS) Then pvS = New clPerfVarSettings
        If mbCalculatedVariables Then
            If dgCalcVars.RowCount = 0 Then Exit Sub
            cboNothing.Text = C(91501)
            For Each row As DataGridViewRow In dgCalcVars.Rows
                If IsDBNull(row.Cells(C(4006)).Value) = False Then
                    If IsNothing(row.Cells(C(4006)).Value) = False Then
                        If row.Cells(C(4006)).Value.ToString <> "" Then
                            Dim pv As New clPerfVariable
                            pv.Name = row.Cells(C(4006)).Value
                            ' A crossover row takes its formula as written, with fixed defaults;
                            ' its units, decimals and ghost columns are not read.
                            Select Case row.Cells(C(27329)).Value.ToString
                                Case C(94171)
                                    pv.CalculationType = CalculatedPerfVarType.Crossover
                                    pv.CalculationFormula = row.Cells(C(53217)).Value
                                    pv.CalculationOrder = 0
                                    pv.Decimals = 0
                                    pv.Units = ""
                                    pv.SignDependsOnTack = False
                                    pv.IsGhost = False
                                    pv.InvertSign = False
                                    pv.VariableType = CommonFilesPerf.PerformanceObjects.PerfVarTypeEnum.FromList

                                Case Else
                                    ' A type value matching none of these cases leaves
                                    ' VariableType at the default of a new clPerfVariable.
                                    Select Case row.Cells(C(27329)).Value.ToString
                                        Case C(3197)
                                            pv.VariableType = CommonFilesPerf.PerformanceObjects.PerfVarTypeEnum.Angle180
                                        Case C(3214)
                                            pv.VariableType = CommonFilesPerf.PerformanceObjects.PerfVarTypeEnum.Angle360
                                        Case C(30356)
                                            pv.VariableType = CommonFilesPerf.PerformanceObjects.PerfVarTypeEnum.DiscreteInt
                                        Case C(30343)
                                            pv.VariableType = CommonFilesPerf.PerformanceObjects.PerfVarTypeEnum.Scalar
                                    End Select
                                    pv.Units = row.Cells(C(2983)).Value
                                    ' An empty or DBNull decimals cell is rewritten to "" in the
                                    ' grid and the variable gets 1 decimal.
                                    If IsDBNull(row.Cells(C(2939)).Value) = True OrElse
                                    String.IsNullOrEmpty(row.Cells(C(2939)).Value) Then
                                        row.Cells(C(2939)).Value = ""
                                        pv.Decimals = 1
                                    Else
                                        pv.Decimals = row.Cells(C(2939)).Value
                                    End If
                                    ' IsGhost is taken from the grid here, but the Discretize
                                    ' branch later forces it to False.
                                    pv.IsGhost = row.Cells(C(92040)).Value
                                    ' Average formulas start with C(94618) or C(94635). bLastOnly
                                    ' is True when the first eight characters equal C(94618).
                                    If row.Cells(C(53217)).Value.ToString.StartsWith(C(94618)) Or _
                                    row.Cells(C(53217)).Value.ToString.StartsWith(C(94635)) Then
                                        pv.CalculationType = CalculatedPerfVarType.Average
                                        Dim strFormula As String = row.Cells(C(53217)).Value
                                        Dim bLastOnly As Boolean = (Mid(strFormula, 1, 8) = C(94618))
                                        ' Replace removes every occurrence of these strings, not
                                        ' just the prefix. For example, C(94618) x C(3493) y
                                        ' becomes x C(7612) y C(7612) C(53086), and the same body
                                        ' under C(94635) ends in C(94652) instead.
                                        strFormula = strFormula.Replace(C(94618), "")
                                        strFormula = strFormula.Replace(C(94635), "")
                                        strFormula = strFormula.Replace(C(971), "")
                                        strFormula = strFormula.Replace(C(3493), C(7612))
                                        strFormula = strFormula & C(7612) & IIf(bLastOnly, C(53086), C(94652))
                                        pv.CalculationFormula = strFormula
                                        ' If the order cell cannot be converted, the exception is
                                        ' swallowed and CalculationOrder keeps the new object's
                                        ' default. Only the plain-formula branch sets it to 0
                                        ' explicitly.
                                        Try
                                            pv.CalculationOrder = row.Cells(C(27282)).Value
                                        Catch ex As Exception

                                        End Try
                                    ElseIf row.Cells(C(53217)).Value.ToString.StartsWith(C(53103)) Then
                                        ' Derivative rows are those whose formula starts with
                                        ' C(53103); the formula is stored unchanged.
                                        pv.CalculationType = CalculatedPerfVarType.Derivative
                                        pv.CalculationFormula = row.Cells(C(53217)).Value
                                        Try
                                            pv.CalculationOrder = row.Cells(C(27282)).Value
                                        Catch ex As Exception

                                        End Try
                                        pv.SignDependsOnTack = False
                                        pv.InvertSign = False
                                    ElseIf row.Cells(C(53217)).Value.ToString.StartsWith(C(94453)) Then
                                        ' C(94453) is the prefix GetPerfVarNames excludes when
                                        ' bIncludeDiscrete is False. These variables become
                                        ' FromList and ignore the ghost value read above.
                                        pv.CalculationType = CalculatedPerfVarType.Discretize
                                        pv.CalculationFormula = row.Cells(C(53217)).Value
                                        Try
                                            pv.CalculationOrder = row.Cells(C(27282)).Value
                                        Catch ex As Exception

                                        End Try
                                        pv.VariableType = CommonFilesPerf.PerformanceObjects.PerfVarTypeEnum.FromList
                                        pv.SignDependsOnTack = False
                                        pv.IsGhost = False
                                        pv.InvertSign = False
                                    ElseIf IsTableFormula(row.Cells(C(53217)).Value.ToString) Then
                                        ' IsTableFormula is consulted only after the prefix tests,
                                        ' so a prefixed formula never becomes a table lookup.
                                        pv.CalculationType = CalculatedPerfVarType.FromTable
                                        pv.CalculationFormula = row.Cells(C(53217)).Value
                                        Try
                                            pv.CalculationOrder = row.Cells(C(27282)).Value
                                        Catch ex As Exception

                                        End Try
                                        pv.SignDependsOnTack = False
                                        pv.InvertSign = False
                                    Else
                                        ' Anything not matched above is stored as a plain formula.
                                        pv.CalculationType = CalculatedPerfVarType.Formula
                                        pv.CalculationFormula = row.Cells(C(53217)).Value
                                        Try
                                            pv.CalculationOrder = row.Cells(C(27282)).Value
                                        Catch ex As Exception
                                            pv.CalculationOrder = 0
                                        End Try
                                        pv.SignDependsOnTack = False
                                        pv.InvertSign = False
                                    End If
                            End Select
                            ' The warning here uses the texts C(94671) and C(94786) rather than
                            ' those in the known and other routines; the first definition of a
                            ' name is still the one kept.
                            pv.Comments = row.Cells(C(4684)).Value
                            If Not pvS.dcPerfVars.ContainsKey(pv.Name) Then
                                pvS.dcPerfVars.Add(pv.Name, pv)
                            Else
                                moErrorHandling.Message(C(94671) & pv.Name & C(94786), clErrorHandling.MessageTypeEnum.Warning)
                            End If
                        End If
                    End If
                End If
            Next
        End If
    End Sub
End Class
