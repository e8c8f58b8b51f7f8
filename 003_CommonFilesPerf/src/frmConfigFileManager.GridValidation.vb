' Validates the configuration manager's grids and text fields, and resets its tabs to empty. Each
' validate_ function returns "" when its feature flag is off or nothing is wrong, and otherwise
' returns readable error text. The grid validators store each row's errors in that row's Tag, so a
' Tag of "" means the row passed, and they colour the cells from it. The g_Has* flags decide which
' checks and resets run. The tables, known names and sail definitions they read must be loaded
' before validation or reset runs.
Imports System.Collections.Generic
Imports CommonFilesUtil

Partial Public Class frmConfigFileManager
    Inherits System.Windows.Forms.Form

#Region " Private Variables "
    ' true if there is a VMC setup user form - false otherwise
    Private g_HasVMC As Boolean

    ' true if there are performance variables
    Private g_HasPerformVars As Boolean

    ' true if there are other events
    Private g_HasOtherEvents As Boolean

    ' true if there are calculated variables
    Private g_HasCalcTables As Boolean

    ' True if there is a manual entry variables function - false otherwise
    Private g_HasManualEntryVars As Boolean

    ' true if there are TWA bins to validate
    Private g_HasTWABins As Boolean

    ' true if this is a VELOCITEK data collection system - false otherwise
    Private g_HasVS As Boolean

    ' Other event definitions
    Private g_otherEventDefinitions As DataTable

    ' Calc vars grid
    Private g_yourCalculatedVars As DataTable

    ' The manual entry variables table
    Private g_MeVarsDt As DataTable

    ' Boat day config
    Private g_yourBoatDayConfig As DataTable

    ' Known perf variable column names
    Private g_KnownPerfVarColNames As String()

    ' Sail definitions
    Private g_sailDefinitions As PerformanceObjects.clSailType()
#End Region


    ''' <summary>
    ''' Checks every manual entry row and builds one message from all failing rows. Each row's own
    ''' errors are joined with "; " and a tab, then stored in r.Tag.
    ''' </summary>
    Private Function validate_dgManualEntryVars() As String
        ' The grid is sorted by ReadSiblingDat on every call, before the flag and row-count early
        ' returns, so the row order on screen changes even when nothing is validated.
        dgManualEntryVars.Sort(dgManualEntryVars.Columns("ReadSiblingDat"), System.ComponentModel.ListSortDirection.Ascending)
        Dim sMessage As String = ""
        Dim sGridErrorMsg As String = ""
        If Not g_HasManualEntryVars Then
            Return ""
        End If
        If dgManualEntryVars.Rows.Count = 0 Then
            Return ""
        End If

        Dim sIllegalChar As String = PerfConstants.ILLEGAL_CHAR_NAME
        ' The names already used by other data fields. Checking against this list later makes a
        ' manual variable name unique across every table, not only within this grid.
        Dim lstIllegalVarNames As List(Of String) = get_Names(False, True, True, True, True, True, True, False)

        For Each r As DataGridViewRow In dgManualEntryVars.Rows
            ' The uncommitted new row is skipped, so an empty new row is never reported as a blank
            ' name.
            If r.Index <> dgManualEntryVars.NewRowIndex Then

                ' DBNull cells are overwritten in the grid with defaults, so the string
                ' comparisons below never meet DBNull. This also changes the bound data.
                If IsDBNull(r.Cells("VariableName").Value) Then
                    r.Cells("VariableName").Value = ""
                End If
                If IsDBNull(r.Cells("SampleType").Value) Then
                    r.Cells("SampleType").Value = "Sample"
                End If
                If IsDBNull(r.Cells("BoatDayPropertyValue").Value) Then
                    r.Cells("BoatDayPropertyValue").Value = ""
                End If
                If IsDBNull(r.Cells("NumberFormatString").Value) Then
                    r.Cells("NumberFormatString").Value = ""
                End If
                If IsDBNull(r.Cells("HasLimitLow").Value) Then
                    r.Cells("HasLimitLow").Value = ""
                End If
                If IsDBNull(r.Cells("HasLimitHigh").Value) Then
                    r.Cells("HasLimitHigh").Value = ""
                End If
                If IsDBNull(r.Cells("ReadSiblingDat").Value) Then
                    r.Cells("ReadSiblingDat").Value = DEFAULT_DATA_TYPE_FOR_UI
                End If
                If IsDBNull(r.Cells("UnitsOrValueList").Value) Then
                    r.Cells("UnitsOrValueList").Value = ""
                End If

                sGridErrorMsg = ""

                ' Check for blank name
                If (r.Cells("VariableName").Value = "" OrElse
                    CType(r.Cells("VariableName").Value, String).Replace(vbTab, "") = "") Then
                    ' A name made only of tabs counts as blank, because removing the tabs leaves
                    ' "".
                    sGridErrorMsg &= "Cannot use blank for variable name; " & vbTab
                    ' Check for reserved variable names.
                ElseIf PerfConstants.RESERVED_VARIABLE_NAMES.Contains(CStr(r.Cells("VariableName").Value.ToUpper())) Then
                    sGridErrorMsg &= r.Cells("VariableName").Value & " is a reserved variable name; " & vbTab
                Else
                    ' Check for already-existing Perf Names.
                    If Not IsNothing(g_KnownPerfVarColNames) Then
                        ' A match with a known performance column jumps straight to nextRowNow.
                        ' The remaining name checks and the Boat list check are skipped, so that
                        ' row reports only this error.
                        If g_KnownPerfVarColNames.Contains(CStr(r.Cells("VariableName").Value.ToUpper())) Then
                            sGridErrorMsg &= r.Cells("VariableName").Value & " is an existing data name - cannot be a manually entered variable name; " & vbTab
                            GoTo nextRowNow
                        End If
                    End If
                    If modUtilities.HasIllegalCharacter(r.Cells("VariableName").Value, sIllegalChar) Then
                        sGridErrorMsg &= r.Cells("VariableName").Value & " contains illegal character(s) (quote, apostrophe, space, comma, percent, dash, etc.) - must be sql and javascript compatible; " & modUtilities.GetIllegalCharactersForDisplay(r.Cells("VariableName").Value, sIllegalChar) & vbTab
                    End If

                    If lstIllegalVarNames.Count > 0 Then
                        ' Unlike the reserved-name check, this lookup uses the name exactly as
                        ' typed, with no change of case.
                        If lstIllegalVarNames.Contains(r.Cells("VariableName").Value) Then
                            sGridErrorMsg &= r.Cells("VariableName").Value & " is already used for another data field across all TableNames; " & vbTab
                        End If
                    End If

                    ' Check for unique names
                    If dgManualEntryVars.Rows.Count > 1 Then
                        ' Compares this row with every other committed, non-blank row. A name that
                        ' appears three times adds "must be unique" twice to each of those rows.
                        For Each rChk As DataGridViewRow In dgManualEntryVars.Rows
                            If r IsNot rChk Then
                                If rChk.Index <> dgManualEntryVars.NewRowIndex Then
                                    If Not IsDBNull(rChk.Cells("VariableName").Value) Then
                                        If rChk.Cells("VariableName").Value <> "" Then
                                            If r.Cells("VariableName").Value = rChk.Cells("VariableName").Value Then
                                                sGridErrorMsg &= r.Cells("VariableName").Value & " must be unique; " & vbTab
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End If
                    ' A Boat sample needs a tab-separated list of at least two distinct, non-empty
                    ' values.
                    If r.Cells("SampleType").Value = "Boat" Then
                        ' the boat property value list needs at least two distinct values
                        Try
                            Dim sPropVal As String = CType(r.Cells("BoatDayPropertyValue").Value, String)
                            ' Duplicates and empty entries are removed before counting. For
                            ' example, "A", tab, "A", tab gives {"A"}, whose length is 1, so the
                            ' row fails; "A", tab, "B" passes.
                            Dim arrPropVal As String() = modUtilities.StringArray_RemoveEmptyString(modUtilities.StringArray_RemoveDuplicates(Split(sPropVal, vbTab)))
                            If Not (arrPropVal.Length >= 2) Then
                                sGridErrorMsg &= "BoatDayPropertyValue list must be required - not empty or blank; " & vbTab
                            End If
                        Catch ex As Exception
                            sGridErrorMsg &= "BoatDayPropertyValue list must be required - not empty or blank; " & vbTab
                        End Try
                    End If
                End If
nextRowNow:
                ' Trim removes the trailing tab left after the last error, so a valid row ends
                ' with an empty Tag.
                sGridErrorMsg = sGridErrorMsg.Trim
                r.Tag = sGridErrorMsg
                For col As Integer = 0 To r.DataGridView.ColumnCount - 1
                    ' The whole row is Salmon when it has any error and Window colour otherwise.
                    r.Cells(col).Style.BackColor = CType(IIf(r.Tag = "", SystemColors.Window, Color.Salmon), Color)

                    ' The property-value column overrides the row colour: Salmon on error, Control
                    ' grey when the sample type is not Boat, and Window otherwise. The cell is
                    ' made read-only in all three branches.
                    If dgManualEntryVars.Columns(col).Name = "BoatDayPropertyValue" Then
                        If Not r.Tag = "" Then
                            r.Cells(col).Style.BackColor = Color.Salmon
                            r.Cells(col).ReadOnly = True
                        ElseIf Not r.Cells("SampleType").Value = "Boat" Then
                            r.Cells(col).Style.BackColor = SystemColors.Control
                            r.Cells(col).ReadOnly = True
                        Else
                            r.Cells(col).Style.BackColor = SystemColors.Window
                            r.Cells(col).ReadOnly = True
                        End If
                    End If
                Next col

                ' Each failing row adds "Variable <name>:  <errors>" followed by a blank line, so
                ' the caller gets one block per bad row.
                If r.Tag <> "" Then
                    If Not IsDBNull(r.Cells("VariableName").Value) Then
                        sMessage &= "Variable " & r.Cells("VariableName").Value.ToString & ":  " & r.Tag & vbCrLf & vbCrLf
                    Else
                        sMessage &= r.Tag & vbCrLf & vbCrLf
                    End If
                End If
            End If
        Next
        Return sMessage
    End Function

    ''' <summary>
    ''' Checks each sail inventory row for a name, a known sail definition, a unique name and a
    ''' valid tacking speed. It writes the errors into the row Tag and returns one combined message.
    ''' </summary>
    Private Function validate_dgSailInventory() As String

        ' The messages to return.
        Dim sMessage As String = ""
        Dim sGridErrorMsg As String = ""

        ' Without this flag the grid is not checked. With it, g_sailDefinitions must be set,
        ' because UBound on it is used below.
        If Not g_HasVS Then
            'No message to return.
            Return ""
        End If

        'Cycle through each row in the grid.
        For Each r As DataGridViewRow In dgSailInventory.Rows

            'Check for dbnull conditions.
            If IsDBNull(r.Cells("SailName").Value) Then
                r.Cells("SailName").Value = ""
            End If
            If IsDBNull(r.Cells("SailDefinitionName").Value) Then
                r.Cells("SailDefinitionName").Value = ""
            End If
            If IsDBNull(r.Cells("MaxTackingSpeed").Value) Then
                ' A missing tacking speed is filled with DEFAULT_DATA_TYPE_FOR_UI. It must then
                ' pass the numeric, non-negative check below like any typed value.
                r.Cells("MaxTackingSpeed").Value = DEFAULT_DATA_TYPE_FOR_UI
            End If

            'Reset the message to return to an empty string.
            sGridErrorMsg = ""
            If IsDBNull(r.Cells("SailName").Value) Then
                r.Cells("SailName").Value = ""
            End If
            'Check for blank name.
            If r.Cells("SailName").Value = "" Then
                ' A blank name skips every other check for the row, so only this error is
                ' reported.
                sGridErrorMsg &= "Cannot use blank for sail name." & vbTab

            Else

                'Check for illegal characters.
                If modUtilities.HasIllegalCharacter(r.Cells("SailName").Value, PerfConstants.ILLEGAL_CHAR_NAME) Then
                    sGridErrorMsg &= r.Cells("SailName").Value & " contains illegal character(s) (quote, apostrophe, space, comma, percent, dash, etc.) - must be sql and javascript compatible; " & modUtilities.GetIllegalCharactersForDisplay(r.Cells("SailName").Value, PerfConstants.ILLEGAL_CHAR_NAME)
                End If

                'Check for a legal data type.
                Dim sDataType As String = r.Cells("SailDefinitionName").Value
                ' The definition name is matched case-insensitively against the loaded sail
                ' definitions. A match jumps over the error line. If the loop finds nothing,
                ' including when the cell is "", the row falls through and gets
                ' "SailDefinitionName not valid."
                For k As Int32 = 0 To UBound(g_sailDefinitions)
                    If g_sailDefinitions(k).Name.ToLower = sDataType.ToLower Then
                        GoTo ChkUnique_g_dgSailInventory
                    End If
                Next
                sGridErrorMsg &= "SailDefinitionName not valid." & vbTab
ChkUnique_g_dgSailInventory:

                'Check for unique name.
                If dgSailInventory.Rows.Count > 1 Then
                    ' Same pairwise scan as the manual-entry grid. Each other committed row with
                    ' the same non-blank name adds one "must be unique" to this row.
                    For Each rChk As DataGridViewRow In dgSailInventory.Rows
                        If Not r Is rChk Then
                            If rChk.Index <> dgSailInventory.NewRowIndex Then
                                If Not IsDBNull(rChk.Cells("SailName").Value) Then
                                    If rChk.Cells("SailName").Value <> "" Then
                                        If r.Cells("SailName").Value = rChk.Cells("SailName").Value Then
                                            sGridErrorMsg &= r.Cells("SailName").Value & " must be unique." & vbTab
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Next
                End If

                'Check for a legal speed
                If IsDBNull(r.Cells("MaxTackingSpeed").Value) OrElse Not modUtilities.IsNumeric(r.Cells("MaxTackingSpeed").Value) OrElse CDbl(r.Cells("MaxTackingSpeed").Value) < 0 Then
                    sGridErrorMsg &= "MaxTackingSpeed must be numeric and >= 0." & vbTab
                End If

            End If
            sGridErrorMsg = sGridErrorMsg.Trim
            r.Tag = sGridErrorMsg
            ' A failing row has its three checked cells turned Salmon and is deselected.
            If r.Tag <> "" Then
                r.Cells("SailName").Style.BackColor = Color.Salmon
                r.Cells("SailDefinitionName").Style.BackColor = Color.Salmon
                r.Cells("MaxTackingSpeed").Style.BackColor = Color.Salmon

                r.Selected = False
            ElseIf r.Cells("SailName").Style.BackColor <> Color.LightBlue Then
                r.Cells("SailName").Style.BackColor = SystemColors.Window
                r.Cells("SailDefinitionName").Style.BackColor = SystemColors.Window
                r.Cells("MaxTackingSpeed").Style.BackColor = SystemColors.Window
            End If

            If r.Tag <> "" Then
                If Not IsNothing(r.Cells("SailName").Value) Then
                    Try
                        ' Each failing sail adds "Sail <name>:  <errors>" and a blank line. Any
                        ' error while building that text is ignored, and the row is left out of
                        ' the returned message.
                        sMessage &= "Sail " & r.Cells("SailName").Value.ToString & ":  " & r.Tag & vbCrLf & vbCrLf
                    Catch ex As Exception

                    End Try
                End If
            End If
        Next

        Return sMessage
    End Function

    ' Validate the TWA bins
    Private Function validate_TWABins() As String

        ' Only validate if the configuration has TWA bins
        If Not g_HasTWABins Then
            Return ""
        End If
        ' Only the first failing rule is reported, because each rule throws and the single Catch
        ' turns it into the message.
        Dim sMessage As String = ""

        Try
            ' reset the background color
            txtTWABin.BackColor = SystemColors.Window
            ' remove the tooltip text
            ttToolTip.SetToolTip(txtTWABin, "")

            Dim arrVal As String() = Split(txtTWABin.Text, ",")
            ' At least three comma-separated values are required. "0,45" fails here, and so does
            ' an empty box, which splits into fewer than three values.
            If IsNothing(arrVal) OrElse arrVal.Length < 3 Then
                Throw New System.Exception("Invalid TWA Bin String - must contain at least three comma deliminated values")
            Else
                For i As Int32 = 0 To UBound(arrVal)
                    If Not modUtilities.IsNumeric(arrVal(i)) Then
                        Throw New System.Exception("Invalid TWA Bin String - all values must be numeric")
                    Else
                        If i > 0 Then
                            ' Each value must be greater than the one before it. "0,45,90" passes;
                            ' "0,90,45" fails at index 2, because 90 >= 45; "0,45,45" fails too.
                            If CDbl(arrVal(i - 1)) >= CDbl(arrVal(i)) Then
                                Throw New System.Exception("TWA bin values must be strictly increasing")
                            End If
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            ' The same text goes into the returned message and the box's tooltip, and the box
            ' turns Salmon.
            sMessage &= ex.Message & vbCrLf
            txtTWABin.BackColor = Color.Salmon
            ttToolTip.SetToolTip(txtTWABin, ex.Message)

        End Try

        Return sMessage

    End Function
    ' Validate the USER FORMS 
    Private Function validate_UserForms() As String

        ' Only validate if the configuration has stripe settings
        If Not g_HasVMC OrElse Not HasVSparsStripes Then
            Return ""
        End If


        ' For each of the main sail, jib and spinnaker there are six stripe slots. Every checked
        ' slot must hold a value that no earlier checked slot of the same sail uses. Unchecked
        ' slots are ignored.
        Dim strLst As New List(Of String)
        For i As Integer = 1 To 6
            If get_chkVS_MnStripe(i).Checked Then
                If strLst.Contains(get_numVS_MnStripe(i).Value) Then
                    ' Returns at the first clash and names the later slot. For example, if main
                    ' slots 1 and 4 are both checked and set to 3, the result is "Main Sail 4
                    ' error, already used", and the jib and spinnaker are not checked.
                    Return String.Concat("Main Sail ", i, " error, already used")
                Else
                    strLst.Add(get_numVS_MnStripe(i).Value)
                End If
            End If
        Next

        ' A new list is made for each sail type, so the jib may reuse a value the main sail uses.
        strLst = New List(Of String)
        For i As Integer = 1 To 6
            If get_chkVS_JbStripe(i).Checked Then
                If strLst.Contains(get_numVS_JbStripe(i).Value) Then
                    Return String.Concat("Jib ", i, " error, already used")
                Else
                    strLst.Add(get_numVS_JbStripe(i).Value)
                End If
            End If
        Next

        strLst = New List(Of String)
        For i As Integer = 1 To 6
            If get_chkVS_SpStripe(i).Checked Then
                If strLst.Contains(get_numVS_SpStripe(i).Value) Then
                    Return String.Concat("Spinnaker ", i, " error, already used")
                Else
                    strLst.Add(get_numVS_SpStripe(i).Value)
                End If
            End If
        Next

        Return ""

    End Function

    ''' <summary>
    ''' Clears the KV settings, the event, calculated, manual-entry and boat-day tables, then calls
    ''' revert_all_controls. Each section runs only when its feature flag is set.
    ''' </summary>
    Private Sub ResetTabStripManager()

        ' KV variables
        chkKV_VMC.Checked = False
        chkKV_DayNight.Checked = False
        ' The UTC offset box is enabled from the day/night check box. It is disabled here because
        ' that box was just unchecked.
        Me.numKV_DayNightUtcOffset.Enabled = chkKV_DayNight.Checked

        If g_HasPerformVars Then
            For Each perfDbName As String In PerfConstants.KNOWN_PERF_VARS
                get_cboKV_NameInLogFile(perfDbName).Text = ""
            Next


            For Each perfDbName As String In PerfConstants.KNOWN_PERF_VARS
                ' Each known performance variable's options box goes back to the default selection
                ' if that item exists. Otherwise its text is cleared, and any error from setting
                ' the text is ignored.
                If get_cboKV_Options(perfDbName).Items.Contains(PerfConstants.DEFAULT_OPTION_STRING_SELECTION) Then
                    get_cboKV_Options(perfDbName).Text = PerfConstants.DEFAULT_OPTION_STRING_SELECTION
                Else
                    Try
                        get_cboKV_Options(perfDbName).Text = ""
                    Catch ex As Exception

                    End Try
                End If
            Next

        End If


        ' re-set other events control.
        If g_HasOtherEvents Then
            ' Only the event definition table is checked for Nothing. The calculated, manual-entry
            ' and boat-day tables are used directly, so they must exist whenever their flags are
            ' set.
            If Not IsNothing(g_otherEventDefinitions) Then
                g_otherEventDefinitions.Rows.Clear()
            End If
        End If

        ' reset calculated variables
        If g_HasCalcTables Then
            g_yourCalculatedVars.Rows.Clear()
            ' AcceptChanges commits the cleared rows, so the empty calculated-variables table
            ' carries no pending changes.
            g_yourCalculatedVars.AcceptChanges()
            ' Invalidate repaints the grid so it shows the emptied table.
            dgCalcVars.Invalidate()
        End If

        ' reset User Defined variables
        If g_HasManualEntryVars Then
            g_MeVarsDt.Rows.Clear()
            dgManualEntryVars.Invalidate()
        End If

        ' reset boat day config grid 
        If g_HasVS Then
            g_yourBoatDayConfig.Rows.Clear()
        End If


        ' revert all controls
        revert_all_controls()

    End Sub


    ''' <summary>
    ''' Rebuilds the eight event controls, indexes 0 to 7, from a dictionary that maps each event
    ''' name to its options list.
    ''' </summary>
    Private Sub reset_cboOption_other(ByVal oTable As Dictionary(Of String, String()))

        ' Every control is first cleared, hidden and set to no selection. Controls with no
        ' matching key stay hidden after the rebuild.
        For i As Integer = 0 To 7
            get_cboEvent(i).Text = PerfConstants.DEFAULT_OPTION_STRING_SELECTION
            get_cboEvent(i).Items.Clear()
            get_cboEvent(i).Visible = False
            get_cboEvent(i).Visible = False
            get_cboEvent(i).SelectionMode = SelectionMode.None
            get_cboEvent(i).Visible = False
        Next

        Try
            ' add the default event list when the table is missing or nearly empty
            If IsNothing(oTable) OrElse oTable.Count < 2 Then
                If IsNothing(oTable) Then
                    oTable = New Dictionary(Of String, String())
                End If
                If Not oTable.ContainsKey(PerfConstants.CONST_ALL_EVENTS) Then
                    Dim othrArr1 As String() = {"AutoCalibrate", "RunBottomDepth", "Go", "TimerBeep"}
                    oTable.Add(PerfConstants.CONST_ALL_EVENTS, othrArr1)
                End If
            End If

            ' get the sorted list of keys of the table
            Dim listOfKeys As New List(Of String)
            If oTable.Count > 0 Then
                listOfKeys = oTable.Keys.ToList
                listOfKeys.Sort()
            End If


            btnBoatDayConfig_DelProp.Enabled = True
            ' Starts with room for every key. Keys that are known performance variables are
            ' skipped, and the array is then cut back to the kept count. For example, sorted keys
            ' A, B, Z with B a known variable give {A, Z}.
            Dim ctlArr(listOfKeys.Count - 1) As String
            Dim caidx As Integer = -1
            For i As Integer = 0 To listOfKeys.Count - 1
                If Not PerfConstants.KNOWN_PERF_VARS.Contains(listOfKeys(i)) Then
                    caidx = caidx + 1

                    ctlArr(caidx) = listOfKeys(i)
                End If
            Next
            ' With no kept keys, caidx stays -1, the array becomes empty and the display loop
            ' below does not run.
            ReDim Preserve ctlArr(caidx)

            ' Set the visibility on all the controls
            btnBoatDayConfig_AddProp.Enabled = (UBound(ctlArr) < 7)

            ' At most eight controls are filled. Any keys after the eighth get no control.
            For i As Integer = 0 To System.Math.Min(UBound(ctlArr), 7)
                get_cboEvent(i).Visible = True
                get_cboEvent(i).Visible = True
                get_cboEvent(i).Enabled = True
                get_cboEvent(i).Visible = True
                get_cboEvent(i).Text = ctlArr(i)

                ' Only the displayed text is changed. The options lookup below still uses the
                ' original key in ctlArr.
                If get_cboEvent(i).Text = "AllCustomEvents" Then
                    get_cboEvent(i).Text = "AllEvents"
                End If
                Dim othrArray As String()
                othrArray = oTable(ctlArr(i))
                get_cboEvent(i).Items.Clear()

                ' The not-set option always comes first. The loop below skips copies of it from
                ' the dictionary, so it appears only once.
                get_cboEvent(i).Items.Add(PerfConstants.DEFAULT_OPTION_STRING_NOT_SET)

                For j As Integer = 0 To UBound(othrArray)
                    If othrArray(j) = PerfConstants.DEFAULT_OPTION_STRING_NOT_SET Then
                    Else
                        get_cboEvent(i).Items.Add(othrArray(j))
                        get_cboEvent(i).Enabled = True
                    End If
                Next
            Next
        Catch ex As Exception

        End Try

    End Sub


End Class
