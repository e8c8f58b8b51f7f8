Imports CommonFilesUtil
Imports CommonFilesPerf.PerformanceObjects

Partial Public Class frmConfigFileManager
    Inherits System.Windows.Forms.Form

    Private bjb As clErrorHandling
    ''' <summary>
    ''' Configfile whose location is indicated in the label txtConfigFileDir and whose name is indicated in txtConfigFileName
    ''' </summary>
    Private bjk As String

    ''' <summary>
    ''' It is possible to save the config file to a fixed path stored in iClassConfigFileDirectory provided in the
    ''' INI file.
    ''' </summary>
    ''' <remarks>
    ''' In normal operations where clConfigFile.s_ConfigFileDirectory is provided by the INI file, objects of this class
    ''' are created and only the name of the config file is specified to the object.
    ''' <para>In that case, this variable will be FALSE and GUI components asking the user to enter a name 
    ''' indicating the PROJECT name will appear, rather than asking the path to the config file!!</para> 
    ''' </remarks>
    Private bjm As Boolean

    ''' <summary>This table has one row for each extra variable (not manually entered)
    ''' </summary>
    Private bkd As DataTable

    ''' <summary>This table has one row for each variable that need to be entered manually in the performance algorithm
    ''' </summary>
    Private bke As DataTable

    ''' <summary>Each Sail of our clSailInventory (Boat.SAIL.Inventory) corresponds to a row in this DT
    ''' </summary>
    Private bkg As DataTable

    ''' <summary>Points to the sail types (all boats) read from the InputFiles directory. Used to propagate sail changes to other configfiles.
    ''' </summary>
    Private bkr() As clSailType

    ''' <summary>Sail Colour. Initially read from SailInventory.xml. When a color is changed in the frmSailInventory window
    ''' modification takes place here and also in the calling function (updatingSailInventory)</summary>
    Private bks As Generic.Dictionary(Of String, Drawing.Color)

    Private bld As Generic.Dictionary(Of String, Boolean)

    ''' <summary>
    ''' Removes only the first grid row whose name equals i_VariableName. Exit For is needed because
    ''' the loop bound was fixed before the removal, so going on would index past the last row.
    ''' </summary>
    Private Sub blo(ByVal i_VariableName As String)
        Dim i_index As Integer

        If dgManualEntryVars.RowCount = 0 Then Return
        For i_index = 0 To dgManualEntryVars.RowCount - 1
            If dgManualEntryVars.Rows(i_index).Cells(A.j.gc(4006)).Value.ToString = i_VariableName Then
                dgManualEntryVars.Rows.Remove(dgManualEntryVars.Rows(i_index))
                Exit For
            End If
        Next i_index
    End Sub

    ''' <summary>
    ''' Updates the grid showing all variables read from all relevant ini files
    ''' </summary>
    ''' <param name="i_PerfVariables">values returned by GlobalDictionaryAllPerfVariables_IfAvailElseFromIni</param>
    ''' <param name="i_bManualEntryVariables">True if we are NOT updating a config file (so we add manual entry vars to table)... false otherwise</param>
    ''' <remarks>Should be called only ONCE since it rewrites the dt from scratches. (ends with acceptchanges)</remarks>
    Private Sub blo(ByVal i_PerfVariables As Generic.Dictionary(Of String, clPerfVariable), ByVal i_bManualEntryVariables As Boolean)
        ' Keyed by label in log. If a later variable has a label that is already present, it is
        ' dropped at the Add below, so the first one wins.
        Dim dict_AllReadFromIniFile As New Generic.Dictionary(Of String, clPerfVariable) 'if two variables have the same lablel in log, we will have a prob
        Dim currencyManagerO_dgOtherVars As CurrencyManager
        Dim CurrentTab As TabPage
        Dim l_MerdeIlYADesDoublons As List(Of String)

        Dim i_PerfVariable As clPerfVariable
        Dim a_strAllKeys() As String
        ' Null or empty input empties the table and accepts the change, so the grid shows no rows
        ' instead of stale ones.
        If IsNothing(i_PerfVariables) OrElse i_PerfVariables.Count = 0 Then
            If Not IsNothing(bkd) Then
                bkd.Rows.Clear()
                bkd.AcceptChanges()
            End If
            Exit Sub
        End If

        Me.Cursor = Cursors.AppStarting
        'Add the variable to the list of vars in the tab tabOtherVars
        Try
            For Each s_KeyLabelInLog As String In i_PerfVariables.Keys
                Try
                    i_PerfVariable = i_PerfVariables(s_KeyLabelInLog)
                    ' Manual-entry and calculated variables never go into this table. They belong
                    ' to the manual-entry table.
                    If i_PerfVariable.IsManualEntry Or i_PerfVariable.IsCalculated Then Continue For
                    If i_PerfVariable.Name <> A.j.gc(30343) And i_PerfVariable.LabelInLog <> A.j.gc(30343) Then
                        ' Holds at most 400 entries. When the cap is hit, No leaves the whole sub
                        ' before the table is touched. Yes keeps the first 400 and goes on.
                        If dict_AllReadFromIniFile.Count >= 400 Then
                            bjb.Message(A.j.gc(96957), clErrorHandling.MessageTypeEnum.ErreurDev)
                            If MsgBox(A.j.gc(97032) & 400 & A.j.gc(97186), MsgBoxStyle.YesNo + MsgBoxStyle.Exclamation) = MsgBoxResult.No Then
                                Me.Cursor = Cursors.Default
                                Exit Sub
                            End If
                            Exit For
                        End If
                        If Not dict_AllReadFromIniFile.ContainsKey(i_PerfVariable.LabelInLog) Then dict_AllReadFromIniFile.Add(i_PerfVariable.LabelInLog, i_PerfVariable)
                    End If
                Catch ex As Exception
                    Stop
                End Try
            Next

            'always read manual entry vars from memory... in case file changed by user in wordpad!
            If Not i_bManualEntryVariables Then
                Dim s_ManualVars() As clPerfVariable = ebn(False)
                If Not IsNothing(s_ManualVars) Then
                    For i As Integer = 0 To UBound(s_ManualVars)
                        If dict_AllReadFromIniFile.ContainsKey(s_ManualVars(i).LabelInLog) Then
                            dict_AllReadFromIniFile(s_ManualVars(i).LabelInLog) = s_ManualVars(i)
                        End If
                    Next
                End If
            End If

            ' Rows are added in alphabetical key order, so the grid order does not depend on the
            ' dictionary's insertion order.
            a_strAllKeys = StringArray_ReorderAlphabetically(dict_AllReadFromIniFile.Keys.ToArray)

            'Fill the DTs
            dgOtherVars.SuspendLayout() 'too many calls to the dg will slow down -> wrap all with ResumeLayout
            If Not IsNothing(bkd) Then
                bkd.Rows.Clear()
                bkd.AcceptChanges()
            End If
            For i_indexVar As Integer = 0 To UBound(a_strAllKeys)
                ' Progress runs from 1, e.g. the third of 10 keys shows 3 of 10.
                bjb.SetProgressBarValue(i_indexVar + 1, a_strAllKeys.Length)
                i_PerfVariable = dict_AllReadFromIniFile.Item(a_strAllKeys(i_indexVar))
                Try
                    Dim s_NewRow As DataRow
                    s_NewRow = bkd.NewRow
                    s_NewRow(A.j.gc(92004)) = i_PerfVariable.LabelInLog
                    ' The selected flag is cleared before the row is written, so such a variable
                    ' always shows as unselected.
                    If i_PerfVariable.bSelected And i_PerfVariable.Name = A.j.gc(30343) Then
                        i_PerfVariable.bSelected = False
                        dict_AllReadFromIniFile.Item(a_strAllKeys(i_indexVar)).bSelected = False 'because we use global dict in sub below to update customized rows and fill manual enty vars
                    End If
                    s_NewRow(A.j.gc(4006)) = i_PerfVariable.Name
                    s_NewRow(A.j.gc(58922)) = i_PerfVariable.bSelected

                    Select Case i_PerfVariable.VariableType
                        Case PerfVarTypeEnum.Angle180
                            s_NewRow(A.j.gc(27329)) = A.j.gc(3197)
                        Case PerfVarTypeEnum.Angle360
                            s_NewRow(A.j.gc(27329)) = A.j.gc(3214)
                        Case PerfVarTypeEnum.Text
                            s_NewRow(A.j.gc(27329)) = A.j.gc(3261)
                        Case Else
                            s_NewRow(A.j.gc(27329)) = A.j.gc(30343)
                    End Select
                    s_NewRow(A.j.gc(2939)) = i_PerfVariable.Decimals
                    s_NewRow(A.j.gc(92023)) = i_PerfVariable.SignDependsOnTack
                    s_NewRow(A.j.gc(92040)) = i_PerfVariable.IsGhost
                    s_NewRow(A.j.gc(2983)) = i_PerfVariable.Units
                    s_NewRow(A.j.gc(4684)) = i_PerfVariable.Comments
                    s_NewRow(A.j.gc(40123)) = A.j.gc(30343)
                    bkd.Rows.Add(s_NewRow)
                Catch ex As Exception
                    Stop
                End Try
            Next
            dgOtherVars.ResumeLayout(False)
        Catch ex As Exception
            Stop
        End Try
        ' Binding is suspended while every row is reformatted, so each cell change does not
        ' rebind. The tab is switched so the visibility and read-only changes are made on the
        ' shown grid. The previous tab is restored at the end.
        dgOtherVars.SuspendLayout()
        currencyManagerO_dgOtherVars = CType(Me.BindingContext(dgOtherVars.DataSource), CurrencyManager)
        currencyManagerO_dgOtherVars.SuspendBinding()
        CurrentTab = tbcTabControl.SelectedTab
        tbcTabControl.SelectedTab = tabPerfVars

        ' Rows whose label is in this list are forced unselected and hidden by the per-row
        ' formatting below.
        l_MerdeIlYADesDoublons = blp()
        'Formatting rows (showing or hidden/ locked)
        If dgOtherVars.RowCount > 0 Then
            dgOtherVars.SuspendLayout()
            For i_indexRow As Integer = 0 To dgOtherVars.RowCount - 1
                blo(i_indexRow, l_MerdeIlYADesDoublons)
            Next i_indexRow
            dgOtherVars.ResumeLayout(False)
        End If

        currencyManagerO_dgOtherVars.ResumeBinding()
        dgOtherVars.ResumeLayout()

        blq()
        Me.Cursor = Cursors.Default
        tbcTabControl.SelectedTab = CurrentTab
    End Sub

    ''' <summary>
    ''' Turns on/off the vars that are not selected in frmPerfVars.. visible/not + readonly true/false
    ''' </summary>
    ''' <param name="i_RowIndex">row Index in the dgOtherVars</param>
    Private Sub blo(ByVal i_RowIndex As Integer, ByVal i_ListOfDuplicates As List(Of String))
        ' bld must hold a key for every column name of dgOtherVars, because a selected row looks
        ' up each column in it.
        Dim bIsSelected As Boolean
        Dim bIsTheRowVisible As Boolean
        Try
            If dgOtherVars.RowCount = 0 Then Exit Sub
            ' No cell is current while this row's values and read-only flags are rewritten.
            dgOtherVars.CurrentCell = Nothing
            bIsSelected = CType(dgOtherVars.Rows(i_RowIndex).Cells()(A.j.gc(58922)).Value, Boolean)
            bIsTheRowVisible = True
            If Not IsNothing(i_ListOfDuplicates) Then
                If i_ListOfDuplicates.Contains(CStr(dgOtherVars.Rows(i_RowIndex).Cells()(A.j.gc(92004)).Value)) Then
                    dgOtherVars.Rows(i_RowIndex).Cells()(A.j.gc(58922)).Value = False
                    bIsSelected = False
                    bIsTheRowVisible = False 'not selected so not visible
                End If
            End If
            If bIsSelected Then
                For iColInd As Integer = 0 To dgOtherVars.ColumnCount - 1
                    dgOtherVars.Rows(i_RowIndex).Cells(iColInd).ReadOnly = bld(dgOtherVars.Columns(iColInd).Name)
                Next iColInd
                ' Defaults for selected rows: an empty name takes the trimmed log label, an empty
                ' type takes the default type, and empty or non-numeric decimals take the default
                ' decimals.
                If dgOtherVars.Rows(i_RowIndex).Cells(A.j.gc(4006)).Value = "" Then dgOtherVars.Rows(i_RowIndex).Cells(A.j.gc(4006)).Value = Trim(CStr(dgOtherVars.Rows(i_RowIndex).Cells(A.j.gc(92004)).Value))
                If dgOtherVars.Rows(i_RowIndex).Cells(A.j.gc(27329)).Value = "" Then dgOtherVars.Rows(i_RowIndex).Cells(A.j.gc(27329)).Value = A.j.gc(30343)
                If dgOtherVars.Rows(i_RowIndex).Cells(A.j.gc(2939)).Value = "" OrElse Not CommonFilesUtil.modUtilities.IsNumeric(CStr(dgOtherVars.Rows(i_RowIndex).Cells(A.j.gc(2939)).Value)) Then dgOtherVars.Rows(i_RowIndex).Cells(A.j.gc(2939)).Value = A.j.gc(30392)
                ' The True here makes these cells editable with normal colours. See the cell
                ' helper below.
                blo(dgOtherVars.Rows(i_RowIndex).Cells(A.j.gc(2939)), True)
                blo(dgOtherVars.Rows(i_RowIndex).Cells(A.j.gc(2983)), True)
                blo(dgOtherVars.Rows(i_RowIndex).Cells(A.j.gc(92023)), True)
                blo(dgOtherVars.Rows(i_RowIndex).Cells(A.j.gc(92040)), True)
                ' Text variables have decimals, units, tack sign and ghost cleared and then
                ' locked.
                If dgOtherVars.Rows(i_RowIndex).Cells(A.j.gc(27329)).Value = A.j.gc(3261) Then
                    dgOtherVars.Rows(i_RowIndex).Cells(A.j.gc(2939)).Value = ""
                    dgOtherVars.Rows(i_RowIndex).Cells(A.j.gc(2983)).Value = ""
                    dgOtherVars.Rows(i_RowIndex).Cells(A.j.gc(92023)).Value = False
                    dgOtherVars.Rows(i_RowIndex).Cells(A.j.gc(92040)).Value = False
                    blo(dgOtherVars.Rows(i_RowIndex).Cells(A.j.gc(2939)), False)
                    blo(dgOtherVars.Rows(i_RowIndex).Cells(A.j.gc(2983)), False)
                    blo(dgOtherVars.Rows(i_RowIndex).Cells(A.j.gc(92023)), False)
                    blo(dgOtherVars.Rows(i_RowIndex).Cells(A.j.gc(92040)), False)
                End If
            Else 'row unselected that will show up in the row that was reading all data... we want then to be empty! and not in R/O

                ' Unselected rows keep only the selection column editable, and their values are
                ' reset to empty or default.
                For iColInd As Integer = 0 To dgOtherVars.ColumnCount - 1
                    If dgOtherVars.Columns(iColInd).Name <> A.j.gc(58922) Then dgOtherVars.Rows(i_RowIndex).Cells(iColInd).ReadOnly = True
                Next iColInd

                dgOtherVars.Rows(i_RowIndex).Cells(A.j.gc(4006)).Value = ""
                dgOtherVars.Rows(i_RowIndex).Cells(A.j.gc(27329)).Value = A.j.gc(30343)
                dgOtherVars.Rows(i_RowIndex).Cells(A.j.gc(2983)).Value = ""
                dgOtherVars.Rows(i_RowIndex).Cells(A.j.gc(2939)).Value = A.j.gc(30392)
                dgOtherVars.Rows(i_RowIndex).Cells(A.j.gc(92023)).Value = False
                dgOtherVars.Rows(i_RowIndex).Cells(A.j.gc(92040)).Value = False
                dgOtherVars.Rows(i_RowIndex).Cells(A.j.gc(4684)).Value = ""
                dgOtherVars.Rows(i_RowIndex).Cells(A.j.gc(40123)).Value = ""
            End If
            dgOtherVars.CurrentCell = Nothing 'because optherwise when we declare as ghosts some row previously unghosted... then it goes yellow
            dgOtherVars.Rows(i_RowIndex).Visible = bIsTheRowVisible
        Catch ex As Exception
            Stop
        End Try
    End Sub

    ''' <summary>
    ''' The cell's ReadOnly becomes the opposite of i_bReadOnly. True gives an editable cell in
    ''' window colours; False gives a read-only cell in grey. Each style property is written only
    ''' when it differs, so repeated calls on an unchanged cell do nothing.
    ''' </summary>
    Private Sub blo(ByVal i_Cell As DataGridViewCell, ByVal i_bReadOnly As Boolean)
        If IsNothing(i_Cell) Then Exit Sub
        If i_Cell.ReadOnly <> Not i_bReadOnly Then i_Cell.ReadOnly = Not i_bReadOnly
        If i_bReadOnly Then
            If i_Cell.Style.BackColor <> SystemColors.Window Then i_Cell.Style.BackColor = SystemColors.Window
            If i_Cell.Style.ForeColor <> SystemColors.ControlText Then i_Cell.Style.ForeColor = SystemColors.ControlText
            If i_Cell.Style.SelectionBackColor <> SystemColors.Highlight Then i_Cell.Style.SelectionBackColor = SystemColors.Highlight
            If i_Cell.Style.SelectionForeColor <> SystemColors.HighlightText Then i_Cell.Style.SelectionForeColor = SystemColors.HighlightText
        Else
            If i_Cell.Style.BackColor <> SystemColors.ControlLight Then i_Cell.Style.BackColor = SystemColors.ControlLight
            If i_Cell.Style.ForeColor <> SystemColors.ControlDark Then i_Cell.Style.ForeColor = SystemColors.ControlDark
            If i_Cell.Style.SelectionBackColor <> SystemColors.ControlLight Then i_Cell.Style.SelectionBackColor = SystemColors.ControlLight
            If i_Cell.Style.SelectionForeColor <> SystemColors.ControlDark Then i_Cell.Style.SelectionForeColor = SystemColors.ControlDark
        End If

    End Sub

    ''' <summary>
    ''' Returns False and appends to ir_sError when a row with the same name is already in the
    ''' table. Otherwise it adds one row and accepts the changes.
    ''' </summary>
    Private Function blp(ByVal i_PerfVariable As clPerfVariable, ByRef ir_sError As String) As Boolean
        'This procedure update the table manually entered vars
        'it adds a variable to the list of variables to be input manually (btw also saved in config file)
        Try
            If bke.Rows.Count > 0 Then
                'Check that variable name is not there yet (or already with the same name)
                For Each r As DataRow In bke.Rows
                    If r.Item(A.j.gc(4006)) = i_PerfVariable.Name Then
                        ir_sError = ir_sError & A.j.gc(97564) & i_PerfVariable.LabelInLog & A.j.gc(96736)
                        Return False
                    End If
                Next
            End If
            Dim dataRow As DataRow
            dataRow = bke.Rows.Add()
            dataRow(A.j.gc(27329)) = i_PerfVariable.VariableType.ToString
            dataRow(A.j.gc(4006)) = i_PerfVariable.Name
            ' Calculation order is clamped to 1..500, e.g. 0 becomes 1 and 750 becomes 500.
            dataRow(A.j.gc(27282)) = Math.Min(Math.Max(i_PerfVariable.CalculationOrder, 1), 500)
            dataRow(A.j.gc(53217)) = i_PerfVariable.CalculationFormula
            Try
                dataRow(A.j.gc(2939)) = i_PerfVariable.Decimals
            Catch ex As Exception
                ' Decimals that cannot be stored fall back to the default decimals value.
                dataRow(A.j.gc(2939)) = A.j.gc(30392)
            End Try
            If i_PerfVariable.CalculationType = CalculatedPerfVarType.Average Then
                Try
                    ' The formula is built from the first two text fields. A third field equal to
                    ' the lookup value picks the same-tack form. With fewer than two fields the
                    ' indexing fails and the fallback formula below is used.
                    Dim strTextFields() As String = i_PerfVariable.TextFields()
                    Dim bSameTack As Boolean = False ' like variable name like Avg360 used to discriminate from AVGSameTack(..)
                    If strTextFields.Length >= 3 Then
                        If strTextFields(2) = A.j.gc(53086) Then bSameTack = True
                    End If

                    dataRow(A.j.gc(53217)) = IIf(bSameTack, A.j.gc(91763), A.j.gc(91778)) & A.j.gc(11480) & strTextFields(0) & A.j.gc(3493) & strTextFields(1) & A.j.gc(971)
                Catch ex As Exception
                    dataRow(A.j.gc(53217)) = A.j.gc(97615)
                End Try
            ElseIf i_PerfVariable.CalculationType = CalculatedPerfVarType.Discretize Then
                ' Discretize rows get a fixed type and empty decimals.
                dataRow(A.j.gc(27329)) = A.j.gc(3231)
                dataRow(A.j.gc(2939)) = ""
            ElseIf i_PerfVariable.CalculationType = CalculatedPerfVarType.Crossover Then
                dataRow(A.j.gc(27329)) = i_PerfVariable.CalculationType.ToString
                dataRow(A.j.gc(53217)) = i_PerfVariable.CalculationFormula
                ' Crossover rows get order 0, which overrides the clamp above. They are the only
                ' rows below 1.
                dataRow(A.j.gc(27282)) = 0
            End If
            dataRow(A.j.gc(2983)) = i_PerfVariable.Units
            dataRow(A.j.gc(92040)) = i_PerfVariable.IsGhost
            dataRow(A.j.gc(4684)) = i_PerfVariable.Comments
        Catch ex As Exception
        End Try

        bke.AcceptChanges()

        Return True
    End Function

    Private Sub blo(ByVal s_Dir As String, ByRef i_sError As String)
        Dim sCF As New clConfigFile
        ' i_sError is cleared on entry, so only this read's error is returned.
        i_sError = ""
        Dim strErrIfAny As String = ""
        Dim dblReadTWABins() As Double = sCF.ReadTWABinFromConfigFile(s_Dir, A.j.gc(95777), strErrIfAny)
        If strErrIfAny <> "" Then
            i_sError = IIf(i_sError = "", "", i_sError & A.j.gc(12160)) & A.j.gc(97646) & strErrIfAny
            txtTWABin.Text = ""
        Else
            txtTWABin.Text = ""
            For iIndex As Integer = 0 To UBound(dblReadTWABins)
                ' Bins are joined with the separator, e.g. 45, 60 and 90 give three values with
                ' two separators.
                txtTWABin.Text = txtTWABin.Text & IIf(txtTWABin.Text = "", "", A.j.gc(7612)) & dblReadTWABins(iIndex)
            Next
        End If

        'reading the tolerances
        Dim dblTolerance As Double = 0
        dblTolerance = sCF.ReadUpwindTargetTolerance(s_Dir, A.j.gc(95777))
        ' The value is clamped to the control's range, because NumericUpDown.Value throws
        ' ArgumentOutOfRangeException outside Minimum..Maximum.
        If dblTolerance < numO_UpwindTWATolerance.Minimum Then dblTolerance = numO_UpwindTWATolerance.Minimum
        If dblTolerance > numO_UpwindTWATolerance.Maximum Then dblTolerance = numO_UpwindTWATolerance.Maximum
        numO_UpwindTWATolerance.Value = CDec(dblTolerance)

        dblTolerance = sCF.ReadDownwindTargetTolerance(s_Dir, A.j.gc(95777))
        ' A value below the control's Minimum is raised to it. A value above 60 is replaced by 10.
        If dblTolerance < numO_DownwindTWATolerance.Minimum Then dblTolerance = numO_DownwindTWATolerance.Minimum
        If dblTolerance > 60 Then dblTolerance = 10
        numO_DownwindTWATolerance.Value = CDec(dblTolerance)
    End Sub

    Private Sub blp(ByVal i_sDir As String, ByRef ir_sError As String)
        'read sails in the SailInventoryXMl file:
        'The picture file and the others are set to the to-be-output file
        'THIS WILL CHANGE THE CONFIG FILES BOAT.SAIL.INVENTORY SECTION.
        ir_sError = ""
        ' The directory is lower-cased before the check, so the lookup text only matches if it is
        ' lower case.
        If Not i_sDir.ToLower.Contains(A.j.gc(97683)) Then
            ir_sError = A.j.gc(97692)
            Exit Sub
        End If
        Dim sData As New clData(bjb)
        Dim sAllSailObj As clSailList
        Dim l_asAllSails() As clSail
        Dim strIgnore As String = ""
        ' A colour-read error is ignored. Sails without a colour here fall back to a stored colour
        ' or the sail-type colour.
        Dim dict_SailNamesToColours As Generic.Dictionary(Of String, Drawing.Color) = sData.ReadSailsUpToColour_FromXMLFile(i_sDir, strIgnore)

        'Here we read the Boat.SAIL.inventory from input SailInventory xml file.
        sAllSailObj = New clSailList
        sAllSailObj.ReadSailInventoryFromXMLFile(i_sDir, True, bkr, ir_sError)
        If IsNothing(sAllSailObj.AllSails) And ir_sError = "" Then ir_sError = A.j.gc(97729)

        'dict up to date sails
        strIgnore = ""
        ' Existing sails are keyed by lower-case name, so their names must be unique ignoring case
        ' or the Add throws.
        l_asAllSails = ebp(strIgnore)
        Dim _dictUpToDateSails As New Generic.Dictionary(Of String, clSail)
        If Not IsNothing(l_asAllSails) Then
            For Each sail As clSail In l_asAllSails
                _dictUpToDateSails.Add(sail.SailName.ToLower, sail)
            Next
        End If

        'Update the sails table
        '----------------------
        Dim bDeleteCustomizedSails As Boolean = False
        Dim bKeepCustomizedSails As Boolean = False

        If Not IsNothing(sAllSailObj.AllSails) Then

            For iIndexSailName As Integer = 0 To UBound(sAllSailObj.AllSails)
                If _dictUpToDateSails.ContainsKey(sAllSailObj.AllSails(iIndexSailName).SailName.ToLower) Then
                    ' The user is asked once, at the first imported sail that already exists, and
                    ' the answer applies to all later ones. Yes overwrites type, weight and colour
                    ' of existing rows. No leaves them as they are. Cancel leaves the rows already
                    ' added for earlier new sails, and skips the refresh calls at the end.
                    If Not bDeleteCustomizedSails And Not bKeepCustomizedSails Then
                        Dim s As MsgBoxResult
                        s = MsgBox(A.j.gc(97760), _
                          MsgBoxStyle.Information + MsgBoxStyle.YesNoCancel, A.j.gc(98246))
                        If s = MsgBoxResult.Yes Then
                            bDeleteCustomizedSails = True
                        ElseIf s = MsgBoxResult.No Then
                            bKeepCustomizedSails = True
                        Else
                            bjb.Message(A.j.gc(98279), clErrorHandling.MessageTypeEnum.ExpectedError)
                            Exit Sub
                        End If

                    End If
                    If bDeleteCustomizedSails Then
                        'Update col 1 and 2(colour but col2 read only) of the corresponding row of sailinventory attribute
                        Dim bRowUpdated As Boolean = False
                        Dim s_Row As DataRow
                        For Each s_Row In bkg.Rows
                            If s_Row(A.j.gc(4006)).ToString.ToLower = sAllSailObj.AllSails(iIndexSailName).SailName.ToLower Then
                                s_Row(A.j.gc(27329)) = sAllSailObj.AllSails(iIndexSailName).SailType.Name
                                ' The larger of the two weights is stored, e.g. 12 and 14.5 give
                                ' 14.5.
                                s_Row(A.j.gc(25691)) = Math.Max(sAllSailObj.AllSails(iIndexSailName).Weight, sAllSailObj.AllSails(iIndexSailName).WeightWhenOnboard) 'in KGS!!!
                                Dim s_ObjName As String = s_Row(A.j.gc(4006)).ToString
                                Dim color As Drawing.Color
                                ' Colour priority: the XML colour by lower-case name, then the
                                ' colour already stored for the row, then the sail-type colour.
                                If dict_SailNamesToColours.ContainsKey(sAllSailObj.AllSails(iIndexSailName).SailName.ToLower) Then
                                    color = dict_SailNamesToColours.Item(sAllSailObj.AllSails(iIndexSailName).SailName.ToLower)
                                ElseIf bks.ContainsKey(s_ObjName) Then
                                    color = bks.Item(s_ObjName)
                                Else
                                    color = sAllSailObj.AllSails(iIndexSailName).SailType.ColourCode
                                End If

                                ' Remove then Add replaces any existing colour for this key.
                                If bks.ContainsKey(s_ObjName) Then
                                    bks.Remove(s_ObjName)
                                End If
                                bks.Add(s_ObjName, color)
                                bRowUpdated = True
                                Exit For
                            End If
                        Next
                        ' An existing sail with no matching table row falls through and gets a new
                        ' row.
                        If bRowUpdated Then Continue For
                    ElseIf bKeepCustomizedSails Then
                        Continue For
                    End If
                End If
                'New Sail in inventory was read in the sailInventory xml file:
                'Create a new row in bkg
                Dim dataRow As DataRow
                dataRow = bkg.Rows.Add()
                ' The cleaned name is written back to the sail object. It is then used for the row
                ' and as the colour key.
                sAllSailObj.AllSails(iIndexSailName).SailName = RemoveIllegalCharacters(sAllSailObj.AllSails(iIndexSailName).SailName, A.j.gc(98322))
                dataRow(A.j.gc(4006)) = sAllSailObj.AllSails(iIndexSailName).SailName
                dataRow(A.j.gc(27329)) = sAllSailObj.AllSails(iIndexSailName).SailType.Name
                dataRow(A.j.gc(25691)) = Math.Max(sAllSailObj.AllSails(iIndexSailName).Weight, sAllSailObj.AllSails(iIndexSailName).WeightWhenOnboard) 'in KGS!!!
                Dim s_Key As String = sAllSailObj.AllSails(iIndexSailName).SailName

                Dim col As Drawing.Color
                ' This lookup uses the cleaned name as it is, without lower-casing.
                If dict_SailNamesToColours.ContainsKey(s_Key) Then
                    col = dict_SailNamesToColours.Item(s_Key)
                Else
                    col = sAllSailObj.AllSails(iIndexSailName).SailType.ColourCode
                End If
                If bks.ContainsKey(s_Key) Then
                    bks.Remove(s_Key)
                End If
                bks.Add(s_Key, col)
            Next
            ' The crossover-element column and ebj run only when sails were read.
            blu()
            ebj()
        End If
    End Sub

    ''' <summary>Called when changing config file directory while AN EXISTING config file is asked for!!</summary>
    ''' <returns></returns>
    ''' <remarks>'Sets up the open file dialog to locate the existing config file</remarks>
    Private Function ebl() As Boolean

        ofdOpenFile.FileName = txtConfigFileName.Text
        ofdOpenFile.ReadOnlyChecked = True
        ofdOpenFile.Filter = A.j.gc(27159)
        ofdOpenFile.InitialDirectory = txtConfigFileDir.Text
        ofdOpenFile.Title = A.j.gc(98462)
        If ofdOpenFile.ShowDialog = Windows.Forms.DialogResult.Cancel Then
            Return False
        Else
            'Get pathname and filename
            'Ensure that it is a config file (we read XOEs)
            Dim sError As String = ""
            ' A file counts as a config file only if it gives at least one crossover element and
            ' no error.
            If CommonFilesUtil.modCrossoverUtilities.ReadXOElementsFromXMLFile(ofdOpenFile.FileName, sError).Count = 0 OrElse sError <> "" Then
                bjb.Message(A.j.gc(98515) & sError, clErrorHandling.MessageTypeEnum.ExpectedError Or clErrorHandling.MessageTypeEnum.ImproperConfigFile)
                Return False
            End If
            bjk = ofdOpenFile.FileName
            Return True
        End If
    End Function

    ''' <summary>
    ''' Fills, for each sail, the list of crossover elements that use it
    ''' </summary>
    Private Sub blu() Handles mnuNew.Click, dgSailInventory.CellValidated
        If dgSailInventory.RowCount = 0 Then Exit Sub

        ' bjf is set for the duration and then restored to its earlier value, so a nested call
        ' does not reset the outer state.
        Dim bFormInvalidated As Boolean = bjf
        bjf = True
        Dim i_strDum As String = ""
        Dim cElements As New Generic.List(Of clCrossoverElement)

        If bjm Then
            If IO.File.Exists(bjk) Then cElements = ReadXOElementsFromXMLFile(bjk, i_strDum)
            If i_strDum <> "" Then bjb.Message(A.j.gc(98622) & i_strDum, clErrorHandling.MessageTypeEnum.ErreurDev)

        End If
        For iRowIndex As Integer = 0 To dgSailInventory.RowCount - 1
            Dim s_SailsUsedInXOE As String = ""
            'Get value from cell cell and set if accordingly.
            Dim s_SailName As String = CStr(dgSailInventory.Rows(iRowIndex).Cells(A.j.gc(4006)).Value)
            For iIndex As Integer = 0 To cElements.Count - 1
                If cElements(iIndex).HasAlias(s_SailName) Then
                    ' Names of elements with an alias for this sail are joined with the separator.
                    ' A sail with no such element gets an empty cell.
                    s_SailsUsedInXOE &= IIf(s_SailsUsedInXOE = "", "", A.j.gc(7612)) & cElements(iIndex).ElementName
                End If
            Next
            dgSailInventory.Rows(iRowIndex).Cells(A.j.gc(27186)).Value = s_SailsUsedInXOE
        Next
        bjf = bFormInvalidated
    End Sub
End Class
