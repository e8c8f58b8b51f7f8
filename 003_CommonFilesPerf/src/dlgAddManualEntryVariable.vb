''' <summary>
''' Dialog for creating or editing a manual-entry performance variable: the caller runs
''' InitializeNew or InitializeUpdate before showing it, then reads PerfVariable once the dialog
''' result is OK. Initialization fills the type, decimals and units combos, loads any existing
''' variable into the controls, and keeps change handlers idle until setup ends. Changing the type
''' or decimals re-applies numeric ranges and control visibility through setVariableGroupVisibilty.
''' For list-type variables, the lsvField list holds the selectable items and cboDefaultValue is
''' rebuilt from it by setDefaultValue after each add, remove or reset. OK runs checkInputs and
''' closes only when no messages were gathered.
''' </summary>
Public Class dlgAddManualEntryVariable
    ''' <summary>
    ''' Names of the other variables, used only for the uniqueness check; when updating, the edited
    ''' variable's own name is left out so keeping the same name passes.
    ''' </summary>
    Private allVars As New List(Of String)
    Private _isUpdate As Boolean = False
    ''' <summary>
    ''' Stays True until InitializeUpdate finishes, so the SelectedIndexChanged handler ignores the
    ''' combo changes made during setup and does not replace loaded list items with the default
    ''' item.
    ''' </summary>
    Private _initializing As Boolean = True

    ''' <summary>
    ''' A new variable is just an update with no source variable, which turns off _isUpdate and the
    ''' name exclusion.
    ''' </summary>
    Public Sub InitializeNew(allVars_ As String())
        InitializeUpdate(Nothing, allVars_)
    End Sub

    Public Sub InitializeUpdate(pv_ As PerformanceObjects.clPerfVariable, allVars_ As String())
        allVars = New List(Of String)
        ' The update mode is decided only by whether a source variable was passed in.
        _isUpdate = Not IsNothing(pv_)

        If Not IsNothing(allVars_) Then
            If allVars_.Count > 0 Then
                For i = 0 To UBound(allVars_)
                    If _isUpdate Then
                        ' Skips the edited variable's own name so that checkInputs does not report
                        ' it as a duplicate of itself.
                        If allVars_(i) = pv_.Name Then Continue For
                    End If
                    allVars.Add(allVars_(i))
                Next
            End If
        End If

        cboVarType.Items.Clear()
        cboVarType.Items.Add(My.Resources.ENTER_VALUE_MANUALLY_AT_TIME_OF_PER)  'Scalar
        cboVarType.Items.Add(My.Resources.ENTER_VALUE_IN_DEGREES_180_TO_180_A) 'Angle 180
        cboVarType.Items.Add(My.Resources.ENTER_VALUE_IN_DEGREES_0_TO_360_ONL) 'Angle 360
        cboVarType.Items.Add(My.Resources.ENTER_VALUE_BY_SELECTING_ITEM_FROM) 'From List
        ' Selecting index 0 here does not reach the change handler because _initializing is still
        ' True.
        cboVarType.SelectedIndex = 0

        cboDecimals.Items.Clear()
        cboDecimals.Items.Add(My.Resources.FORMAT__1_NO_DECIMALS___1)
        cboDecimals.Items.Add(My.Resources.FORMAT__2_ONE_DECIMAL__1_0__)
        cboDecimals.Items.Add(My.Resources.FORMAT__3_TWO_DECIMALS__1_00_)
        cboDecimals.Items.Add(My.Resources.FORMAT__4_THREE_DECIMALS__1_000)
        cboDecimals.Items.Add(My.Resources.FORMAT__5_FOUR_DECIMALS__1_0000)
        cboDecimals.Items.Add(My.Resources.FORMAT__6_FIVE_DECIMALS__1_00000)
        cboDecimals.Items.Add(My.Resources.FORMAT__7_SIX_DECIMALS__1_000000)

        cboDecimals.SelectedIndex = 0

        cboUnits.Items.Clear()
        ' Every entry of UNITS_CONST is offered; displayVarInfo appends a stored unit that is not
        ' in this list.
        For i = 0 To UBound(PerfConstants.UNITS_CONST)
            cboUnits.Items.Add(PerfConstants.UNITS_CONST(i))
        Next
        cboUnits.SelectedIndex = 0

        lsvField.AllowDrop = True
        lsvField.View = System.Windows.Forms.View.Details
        lsvField.Columns.Add(My.Resources.OPTIONS)
        ' A width of -1 sizes the column to the widest item.
        lsvField.Columns(0).Width = -1
        lsvField.Sorting = SortOrder.None

        If _isUpdate Then
            ' This runs while _initializing is still True, so the type combo set inside it does
            ' not clear the loaded list items.
            displayVarInfo(pv_)
            btnOk.Text = My.Resources.UPDATE
        Else
            btnOk.Text = My.Resources.ADD
        End If

        ' The numeric box is laid exactly over the default-value combo, so whichever one
        ' setVariableGroupVisibilty shows appears in the same place.
        numDefaultValue.Top = cboDefaultValue.Top
        numDefaultValue.Left = cboDefaultValue.Left
        numDefaultValue.Width = cboDefaultValue.Width
        numDefaultValue.Height = cboDefaultValue.Height


        setVariableGroupVisibilty()

        ' Closing by any route other than OK leaves the result as Cancel, so the caller reads
        ' PerfVariable only after an explicit OK.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel

        _initializing = False
    End Sub

    Private Sub setVariableGroupVisibilty()
        ' List items are text choices, so the decimals setting applies only to numeric types.
        cboDecimals.Enabled = Not cboVarType.Text.Contains(My.Resources.LIST_TYPE_TEXT)
        txtNewVal.Visible = True
        txtNote.Visible = cboVarType.Text.Contains(My.Resources.LIST_TYPE_TEXT)

        If cboVarType.Text.Contains(My.Resources.LIST_TYPE_TEXT) Then
            txtNewVal.BackColor = Color.PeachPuff
            numDefaultValue.Visible = False
            cboDefaultValue.Visible = True
        Else
            txtNewVal.BackColor = SystemColors.Window
            numDefaultValue.Visible = True
            cboDefaultValue.Visible = False
        End If
        ' After this line the note is shown for every type; the Scalar case below is the only one
        ' that hides it again.
        txtNote.Visible = True


        Select Case cboVarType.Text
            Case My.Resources.ENTER_VALUE_MANUALLY_AT_TIME_OF_PER 'Scalar
                txtNote.Visible = False
                numDefaultValue.Minimum = -100000
                numDefaultValue.Maximum = 100000
            Case My.Resources.ENTER_VALUE_IN_DEGREES_180_TO_180_A 'Angle 180
                txtNote.Text = My.Resources.ENTER_VALUE_AS_A_COMPASS_BEARING_N_0__N18
                ' The value is reset before the bounds are narrowed. Otherwise the control would
                ' clamp it to an edge: a value of 270 moving to this type becomes 0, not 180.
                If numDefaultValue.Value < -180 Or numDefaultValue.Value > 180 Then numDefaultValue.Value = 0


                numDefaultValue.Minimum = -180
                numDefaultValue.Maximum = 180

            Case My.Resources.ENTER_VALUE_IN_DEGREES_0_TO_360_ONL 'Angle 360
                txtNote.Text = My.Resources.A_COMPASS_BEARING_BETWEEN_0_AND_360_DEGR
                ' Same reset-before-narrowing step: a value of -90 moving to the 0 to 360 type
                ' becomes 0 rather than being clamped to 0 by the new minimum, and 400 becomes 0
                ' rather than 360.
                If numDefaultValue.Value < 0 Or numDefaultValue.Value > 360 Then numDefaultValue.Value = 0

                numDefaultValue.Minimum = 0
                numDefaultValue.Maximum = 360


            Case My.Resources.ENTER_VALUE_BY_SELECTING_ITEM_FROM 'From List
                txtNote.Text = My.Resources.ENTER_VALUES_FOR_EACH_ITEM_THEN_SELECT_T
        End Select
        ' The decimals combo text is parsed as a count of decimal places.
        numDefaultValue.DecimalPlaces = CInt(cboDecimals.Text)
        ' The spin step is one unit in the last shown place: 2 decimals give 10^-2 = 0.01.
        numDefaultValue.Increment = 10 ^ (-CInt(cboDecimals.Text))


        ' The field editing group is usable only for list-type variables.
        gpFields.Enabled = cboVarType.Text.Contains(My.Resources.LIST_TYPE_TEXT)
    End Sub

    ''' <summary>
    ''' display the calc variable on the form
    ''' </summary>
    ''' <param name="var_"></param>
    ''' <remarks></remarks>
    Private Sub displayVarInfo(ByVal var_ As PerformanceObjects.clPerfVariable)
        lsvField.Items.Clear()    'reset list of fields
        txtVarName.Text = var_.Name
        ' A unit stored on the variable but missing from the standard list is appended, so it can
        ' still be selected and saved unchanged.
        If Not cboUnits.Items.Contains(var_.Units) Then cboUnits.Items.Add(var_.Units)
        cboUnits.SelectedIndex = cboUnits.Items.IndexOf(var_.Units)

        txtComments.Text = var_.Comments
        If var_.VariableType = PerformanceObjects.PerfVarTypeEnum.Angle180 Then  'Angle 180
            cboVarType.SelectedIndex = cboVarType.Items.IndexOf(My.Resources.ENTER_VALUE_IN_DEGREES_180_TO_180_A)
        ElseIf var_.VariableType = PerformanceObjects.PerfVarTypeEnum.Angle360 Then    'Angle 360
            cboVarType.SelectedIndex = cboVarType.Items.IndexOf(My.Resources.ENTER_VALUE_IN_DEGREES_0_TO_360_ONL)
        ElseIf var_.VariableType = PerformanceObjects.PerfVarTypeEnum.Scalar Then    'scalar
            cboVarType.SelectedIndex = cboVarType.Items.IndexOf(My.Resources.ENTER_VALUE_MANUALLY_AT_TIME_OF_PER)
        ElseIf var_.VariableType = PerformanceObjects.PerfVarTypeEnum.FromList Then

            cboVarType.SelectedIndex = cboVarType.Items.IndexOf(My.Resources.ENTER_VALUE_BY_SELECTING_ITEM_FROM)

            ' Stored items are cleaned the same way as newly typed ones: duplicates and empty
            ' strings are dropped, non-alphanumeric characters are stripped, and items that end up
            ' empty are skipped.
            Dim strFields = var_.TextFields()
            strFields = CommonFilesUtil.modUtilities.StringArray_RemoveDuplicates(strFields)
            strFields = CommonFilesUtil.modUtilities.StringArray_RemoveEmptyString(strFields)
            For i = 0 To UBound(strFields)
                Dim fieldNoIllegal = CommonFilesUtil.modUtilities.RemoveIllegalCharacters(strFields(i), "", CommonFilesUtil.modUtilities.AllowableCharacterType.pAlphaNumeric)
                If fieldNoIllegal <> "" Then
                    lsvField.Items.Add(fieldNoIllegal)
                End If
            Next

            lsvField.Columns(0).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
        End If

        ' The decimals combo is matched by the variable's decimal count written as text.
        cboDecimals.SelectedIndex = cboDecimals.Items.IndexOf(CType(var_.Decimals, String))

        numOrder.Value = var_.CalculationOrder
        ' Called directly because the type change above did not go through the change handler
        ' during initialization. It must run before setDefaultValue so that the numeric bounds for
        ' the type are in place when the default is assigned.
        setVariableGroupVisibilty()

        setDefaultValue(var_.DefaultValue)

    End Sub


    ''' <summary>
    ''' This overload keeps the current default: an empty input makes the list branch reuse whatever
    ''' is already shown in cboDefaultValue.
    ''' </summary>
    Private Sub setDefaultValue()
        setDefaultValue("")
    End Sub
    Private Sub setDefaultValue(inputVal_ As String)


        ' List branch: the combo is rebuilt from the current list items, and the method always
        ' exits before the numeric assignment below.
        If cboVarType.Text.Contains(My.Resources.LIST_TYPE_TEXT) Then
            If inputVal_ = "" Then
                inputVal_ = cboDefaultValue.Text
            End If
            cboDefaultValue.Items.Clear()
            If lsvField.Items.Count > 0 Then

                For i = 0 To lsvField.Items.Count - 1
                    cboDefaultValue.Items.Add(lsvField.Items(i).Text)
                Next

                If inputVal_ <> "" Then
                    ' The requested default is kept only if it is still one of the items, so a
                    ' removed item falls back to the first item in the list.
                    If cboDefaultValue.Items.Contains(inputVal_) Then
                        cboDefaultValue.SelectedIndex = cboDefaultValue.Items.IndexOf(inputVal_)
                        Exit Sub
                    End If
                End If

                cboDefaultValue.SelectedIndex = cboDefaultValue.Items.IndexOf(lsvField.Items(0).Text)
            Else
                ' An empty list leaves a single blank choice so the combo still has a selection.
                cboDefaultValue.Items.Add("")
                cboDefaultValue.SelectedIndex = cboDefaultValue.Items.IndexOf("")
            End If
            Exit Sub

        Else
            ' An empty or non-numeric input sets the numeric default to 0.
            If inputVal_ = "" OrElse Not CommonFilesUtil.modUtilities.IsNumeric(inputVal_) Then
                numDefaultValue.Value = 0
                Exit Sub
            End If
        End If

        Try
            ' A value outside the current Minimum or Maximum makes the numeric control throw, and
            ' that error ends in 0. For example, "400" for a 0 to 360 angle gives 0.
            numDefaultValue.Value = CDbl(inputVal_)
        Catch ex As Exception
            numDefaultValue.Value = 0
        End Try

    End Sub

    ''' <summary>
    ''' return the populated performance variable
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property PerfVariable() As PerformanceObjects.clPerfVariable
        Get


            ' Each read builds a fresh variable object from the current control values; nothing is
            ' cached between reads.
            Dim var As New PerformanceObjects.clPerfVariable
            var.Name = txtVarName.Text
            var.CalculationType = PerformanceObjects.CalculatedPerfVarType.ManualEntry
            var.DefaultValue = ""
            var.Decimals = CInt(cboDecimals.Text)
            var.CalculationFormula = "" 'populated in case below
            ' The numeric box supplies the default for all numeric types; the list case below
            ' replaces it with the selected item text.
            var.DefaultValue = numDefaultValue.Value

            Select Case cboVarType.Text
                Case My.Resources.ENTER_VALUE_IN_DEGREES_180_TO_180_A 'Angle 180
                    var.VariableType = PerformanceObjects.PerfVarTypeEnum.Angle180
                Case My.Resources.ENTER_VALUE_IN_DEGREES_0_TO_360_ONL 'Angle 360
                    var.VariableType = PerformanceObjects.PerfVarTypeEnum.Angle360
                Case My.Resources.ENTER_VALUE_MANUALLY_AT_TIME_OF_PER 'Scalar
                    var.VariableType = PerformanceObjects.PerfVarTypeEnum.Scalar
                Case My.Resources.ENTER_VALUE_BY_SELECTING_ITEM_FROM
                    var.VariableType = PerformanceObjects.PerfVarTypeEnum.FromList
                    var.CalculationFormula = ""
                    If lsvField.Items.Count > 0 Then
                        For i = 0 To lsvField.Items.Count - 1
                            ' The items are joined in list order with the SEMICOLON resource
                            ' between them and none before the first, so items A, B, C give A,
                            ' then the separator, B, the separator, C.
                            var.CalculationFormula = var.CalculationFormula & IIf(var.CalculationFormula = "", "", My.Resources.SEMICOLON) & lsvField.Items(i).Text
                        Next
                    End If
                    var.DefaultValue = cboDefaultValue.Text

            End Select
            var.Units = cboUnits.Text
            var.SignDependsOnTack = False   'assumed false
            var.IsGhost = False
            var.InvertSign = False
            var.CalculationOrder = numOrder.Value

            var.Comments = txtComments.Text
            Return var
        End Get
    End Property


    ''' <summary>
    ''' gets or sets the names of all selected variables
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SelectedVariables() As String()
        Get
            ' Returns Nothing rather than an empty array when the list has no items.
            Dim vars As String() = Nothing
            If lsvField.Items.Count > 0 Then
                For i = 0 To lsvField.Items.Count - 1
                    If IsNothing(vars) Then
                        ReDim vars(0)
                    Else
                        ' Each pass raises the upper bound by one and keeps the existing entries,
                        ' so the array length always equals the number of items copied so far.
                        ReDim Preserve vars(vars.Length)
                    End If

                    vars(UBound(vars)) = lsvField.Items(i).Text
                Next
            End If
            Return vars
        End Get
        Set(value As String())
            lsvField.Items.Clear()
            If Not IsNothing(value) Then
                For i = 0 To UBound(value)
                    lsvField.Items.Add(value(i))
                Next
            End If
            ' The column is resized to fit the new items.
            lsvField.Columns(0).Width = -1
        End Set
    End Property
    ''' <summary>
    ''' get the selected variables in a semi-colon delimited format
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property SelectedVariablesSingleString() As String
        Get
            Dim vars As String = ""
            If lsvField.Items.Count > 0 Then
                For i = 0 To lsvField.Items.Count - 1
                    ' A separator is appended after every item, including the last one.
                    vars = vars & lsvField.Items(i).Text & My.Resources.SEMICOLON

                Next
            End If
            ' Mid keeps all but the last character of the joined text. An empty list returns an
            ' empty string.
            If vars.Length > 0 Then vars = Mid(vars, 1, vars.Length - 1)
            Return vars
        End Get

    End Property

    ''' <summary>
    ''' Each failed rule adds a message to msg_, with a NEW_LINE resource between messages, so all
    ''' problems are reported at once. The result is True only when no message was added, so callers
    ''' must pass in an empty string.
    ''' </summary>
    Private Function checkInputs(ByRef msg_ As String) As Boolean
        ' A name that is empty once SPACE resource characters are removed counts as blank.
        If txtVarName.Text = "" OrElse txtVarName.Text.Replace(My.Resources.SPACE, "") = "" Then
            msg_ = msg_ & IIf(msg_ = "", "", My.Resources.NEW_LINE) & My.Resources.NAME_CANNOT_BE_BLANK
        End If
        If CommonFilesUtil.modUtilities.HasIllegalCharacter(txtVarName.Text, CommonFilesUtil.modUtilities.AllowableCharacterType.pAlphaNumeric_RestrictedNames) Then
            msg_ = msg_ & IIf(msg_ = "", "", My.Resources.NEW_LINE) & My.Resources.NAME_HAS_ILLEGAL_CHARACTERS & CommonFilesUtil.modUtilities.GetIllegalCharactersForDisplay(txtVarName.Text, CommonFilesUtil.modUtilities.AllowableCharacterType.pAlphaNumeric_RestrictedNames)
        End If
        ' Reserved names are compared in upper case, so differences in letter case do not get
        ' around this check.
        If PerfConstants.RESERVED_VARIABLE_NAMES.Contains(txtVarName.Text.ToUpper) Then
            msg_ = msg_ & IIf(msg_ = "", "", My.Resources.NEW_LINE) & My.Resources.NAME_IS_A_RESERVED_NAME
        End If

        ' The uniqueness check is a case-sensitive match against the names gathered in
        ' InitializeUpdate.
        If allVars.Contains(txtVarName.Text) Then
            msg_ = msg_ & IIf(msg_ = "", "", My.Resources.NEW_LINE) & My.Resources.NAME_MUST_BE_UNIQUE
        End If

        If cboVarType.Text.Contains(My.Resources.ENTER_VALUE_BY_SELECTING_ITEM_FROM) Then
            ' A list variable needs at least two items for a selection to make sense.
            If lsvField.Items.Count < 2 Then
                msg_ = msg_ & IIf(msg_ = "", "", My.Resources.NEW_LINE) & My.Resources.MUST_HAVE_AT_LEAST_2_ITEMS
            End If
        End If

        Return msg_ = ""

    End Function
    Private Sub btnOk_Click(sender As System.Object, e As System.EventArgs) Handles btnOk.Click
        Dim msg As String = ""
        If Not checkInputs(msg) Then
            MsgBox(msg, MsgBoxStyle.Critical, My.Resources.CANNOT_SAVE_VARIABLE)
            Exit Sub
        End If

        ' Setting OK before Close is what tells the caller to read PerfVariable.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As System.Object, e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


    ''' <summary>
    ''' One handler serves both the type and decimals combos; sender tells which one changed.
    ''' </summary>
    Private Sub cboVarType_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboVarType.SelectedIndexChanged, cboDecimals.SelectedIndexChanged
        If _initializing Then Exit Sub

        If sender Is cboVarType Then
            If cboVarType.Text.Contains(My.Resources.ENTER_VALUE_BY_SELECTING_ITEM_FROM) Then
                ' Switching to the list type throws away any existing items and starts over with a
                ' single default item, which then becomes the default value.
                lsvField.Items.Clear()
                lsvField.Items.Add(My.Resources.DEFAULT_ITEM1)     'adds the first item
                lsvField.Columns(0).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
                setDefaultValue()
            End If
        End If

        If sender Is cboVarType Then
            Select Case cboVarType.Text
                Case My.Resources.ENTER_VALUE_IN_DEGREES_180_TO_180_A,
                My.Resources.ENTER_VALUE_IN_DEGREES_0_TO_360_ONL,
                My.Resources.ENTER_VALUE_MANUALLY_AT_TIME_OF_PER
                    ' Any numeric type starts again from a default of 0 when the type changes.
                    numDefaultValue.Value = 0
                Case My.Resources.ENTER_VALUE_BY_SELECTING_ITEM_FROM
                    If lsvField.Items.Count > 0 Then
                        cboDefaultValue.SelectedIndex = cboDefaultValue.Items.IndexOf(lsvField.Items(0).Text)
                    Else
                        cboDefaultValue.SelectedIndex = 0
                    End If
            End Select
        ElseIf sender Is cboDecimals Then
            Try
                numDefaultValue.DecimalPlaces = CInt(cboDecimals.Text)
                ' Same step rule as setVariableGroupVisibilty: 3 places give 1/10^3 = 0.001. If
                ' the text does not parse, the control falls back to whole numbers with a step of
                ' 1.
                numDefaultValue.Increment = CType(1 / (10 ^ numDefaultValue.DecimalPlaces), Decimal)
            Catch ex As Exception
                numDefaultValue.DecimalPlaces = 0
                numDefaultValue.Increment = 1
            End Try

        End If

        ' Ranges, visibility and the decimals setting are re-applied after every change.
        setVariableGroupVisibilty()

    End Sub

    ''' <summary>
    '''  add the new value from the text box to the list
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnAddField_Click(sender As System.Object, e As System.EventArgs) Handles btnAddField.Click
        If txtNewVal.Text = "" Then Exit Sub
        ' Input is rejected rather than silently cleaned: if stripping non-alphanumeric characters
        ' changes the text, the offending characters are shown and nothing is added.
        Dim newVal As String = CommonFilesUtil.modUtilities.RemoveIllegalCharacters(txtNewVal.Text, "", CommonFilesUtil.modUtilities.AllowableCharacterType.pAlphaNumeric)
        If newVal <> txtNewVal.Text Then
            Dim msg = MsgBox(My.Resources.INVALID_CHARACTERS_ARE + CommonFilesUtil.modUtilities.GetIllegalCharactersForDisplay2(txtNewVal.Text, CommonFilesUtil.modUtilities.AllowableCharacterType.pAlphaNumeric), MsgBoxStyle.Critical)
            Exit Sub
        End If
        If newVal = "" Then Exit Sub
        'check for existing entry
        If lsvField.Items.Count > 0 Then
            For i = 0 To lsvField.Items.Count - 1
                ' Duplicates are matched on exact, case-sensitive text.
                If lsvField.Items(i).Text = newVal Then
                    Dim msg = MsgBox(My.Resources.THAT_ENTRY_ALREADY_EXISTS, MsgBoxStyle.Critical)
                    Exit Sub
                End If
            Next
        End If

        Dim item = lsvField.Items.Add(newVal)

        lsvField.Columns(0).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
        ' The default combo is rebuilt while keeping the current default if it is still present.
        setDefaultValue()
        txtNewVal.Text = ""
    End Sub

    Private Sub btnRemove_Click(sender As System.Object, e As System.EventArgs) Handles btnRemove.Click
        If lsvField.SelectedItems.Count = 0 Then Exit Sub
        For Each item As ListViewItem In lsvField.SelectedItems
            lsvField.Items.Remove(item)
        Next
        lsvField.SelectedItems.Clear()
        lsvField.Columns(0).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
        ' If the removed item was the default, setDefaultValue falls back to the first remaining
        ' item, or to a blank choice when none remain.
        setDefaultValue()

    End Sub

    ''' <summary>
    ''' returns the listviewitem with the text or nothing
    ''' </summary>
    ''' <param name="s"></param>
    ''' <param name="lsv"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function FindItemFromText(s As String, lsv As ListView) As ListViewItem
        For Each li As ListViewItem In lsv.Items
            If li.Text = s Then Return li
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' find the item for the one above
    ''' </summary>
    ''' <param name="li"></param>
    ''' <param name="lsv"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function FindItemUp(li As ListViewItem, lsv As ListView) As ListViewItem
        ' Returns Nothing for the first item, so it has nowhere to move up to.
        If li.Index = 0 Then Return Nothing
        Return lsv.Items(li.Index - 1)
    End Function

    ''' <summary>
    ''' find the item below
    ''' </summary>
    ''' <param name="li"></param>
    ''' <param name="lsv"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function FindItemDown(li As ListViewItem, lsv As ListView) As ListViewItem
        ' Returns Nothing for the last item.
        If li.Index = lsvField.Items.Count - 1 Then Return Nothing
        Return lsv.Items(li.Index + 1)
    End Function

    Private Sub btnMoveUp_Click(sender As System.Object, e As System.EventArgs) Handles btnMoveUp.Click
        If lsvField.SelectedItems.Count = 0 Then Exit Sub
        ' When every item is selected there is no unselected item to swap with, so the order stays
        ' as it is.
        If lsvField.SelectedItems.Count = lsvField.Items.Count Then Exit Sub
        ' Selected items are handled top to bottom. An item moves only when the item above it is
        ' not selected, so a selected block already at the top stays in place.
        For i = 0 To lsvField.SelectedItems.Count - 1
            Dim t = FindItemUp(lsvField.SelectedItems(i), lsvField)

            If Not IsNothing(t) Then
                If Not lsvField.SelectedItems.Contains(t) Then
                    ' A selected clone is put in at the neighbour's index and the original is
                    ' removed. For items A, B, C with C selected, B is at index 1, and the result
                    ' is A, C, B.
                    Dim l = CType(lsvField.SelectedItems(i).Clone, ListViewItem)
                    lsvField.Items.Remove(lsvField.SelectedItems(i))
                    l.Selected = True
                    lsvField.Items.Insert(t.Index, l)
                End If
            End If
        Next
        ' Focus goes back to the list so the moved selection stays highlighted.
        lsvField.Select()
    End Sub

    Private Sub btnMoveDown_Click(sender As System.Object, e As System.EventArgs) Handles btnMoveDown.Click
        If lsvField.SelectedItems.Count = 0 Then Exit Sub
        If lsvField.SelectedItems.Count = lsvField.Items.Count Then Exit Sub
        ' Selected items are handled bottom to top so that the lowest ones move first and do not
        ' block the ones above them.
        For i = lsvField.SelectedItems.Count - 1 To 0 Step -1
            Dim t = FindItemDown(lsvField.SelectedItems(i), lsvField)
            If Not IsNothing(t) Then
                If Not lsvField.SelectedItems.Contains(t) Then
                    Dim l = CType(lsvField.SelectedItems(i).Clone, ListViewItem)
                    lsvField.Items.Remove(lsvField.SelectedItems(i))
                    l.Selected = True
                    ' Removing the original moves the neighbour up by one, so inserting at its new
                    ' index plus one puts the clone just after it. For A, B, C with A selected,
                    ' the result is B, A, C.
                    lsvField.Items.Insert(t.Index + 1, l)
                End If

            End If
        Next
        lsvField.Select()

    End Sub

    Private Sub btnReset_Click(sender As System.Object, e As System.EventArgs) Handles btnReset.Click

        ' Confirmation is asked only when more than two items would be lost.
        If lsvField.Items.Count > 2 Then
            Dim b = MsgBox(My.Resources.THIS_WILL_DELETE_THE_CURRENT_FIELD_INFORM, MsgBoxStyle.OkCancel Or MsgBoxStyle.Question)
            If b = MsgBoxResult.Cancel Then Exit Sub
        End If
        lsvField.Items.Clear()
        lsvField.Columns(0).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
        ' With the list empty, setDefaultValue leaves a single blank default.
        setDefaultValue()
    End Sub


#Region " lsvField  - itemOrdering "
    Private Sub lsvField_ItemDrag(sender As System.Object, e As System.Windows.Forms.ItemDragEventArgs) Handles lsvField.ItemDrag
        ' Convert the item being dragged into an array of Listviewitems
        Dim items(sender.SelectedItems.Count - 1) As ListViewItem

        Dim i As Integer = 0
        For Each item As ListViewItem In sender.SelectedItems
            items(i) = item
            i = i + 1
        Next

        ' Start drag and drop.
        Dim dragSource = sender.DoDragDrop(New DataObject(My.Resources.SELECTED_ITEMS, items), DragDropEffects.Move)

    End Sub

    Private Sub lsvField_DragEnter(sender As System.Object, e As System.Windows.Forms.DragEventArgs) Handles lsvField.DragEnter
        ' Only drags that carry this dialog's item format are accepted, and only as a move.
        If e.Data.GetDataPresent(My.Resources.SELECTED_ITEMS) Then
            e.Effect = DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub lsvField_DragDrop(sender As System.Object, e As System.Windows.Forms.DragEventArgs) Handles lsvField.DragDrop
        Dim items() As ListViewItem = CType(e.Data.GetData(My.Resources.SELECTED_ITEMS), ListViewItem())
        Dim x As Integer = 0

        ' Returns the location of the mouse pointer in the ListView control.
        Dim p As Point = lsvField.PointToClient(New Point(e.X, e.Y))

        ' Obtain the item that is located at the specified location of the mouse pointer.
        Dim dragToItem As ListViewItem = lsvField.GetItemAt(5, p.Y)
        Dim dragIndex As Integer
        Dim i As Integer

        ' Dropping onto one of the dragged items leaves the list unchanged.
        If items.Contains(dragToItem) Then
            Exit Sub
        End If
        ' Obtain the index of the item at the mouse pointer.
        dragIndex = lsvField.Items.IndexOf(dragToItem)
        For i = 0 To items.Length - 1
            lsvField.Items.Remove(items(i))
        Next
        If items.Count > 0 Then
            ' The loop count runs down while x runs up, so the items are inserted in their
            ' original order. Each insert goes in front of the same target, which pushes it down:
            ' dragging A and B onto D in A, B, C, D, E gives C, A, B, D, E.
            For i = items.Count - 1 To 0 Step -1
                If dragIndex = -1 Then
                    lsvField.Items.Add(items(x).Text)
                Else
                    ' New items are made from the text only, so any other item properties are not
                    ' carried over.
                    lsvField.Items.Insert(lsvField.Items.IndexOf(dragToItem), items(x).Text)
                End If

                x = x + 1
            Next

        End If
        lsvField.SelectedItems.Clear()
        If items.Count > 0 And lsvField.Items.Count > 0 Then
            ' The moved items are selected again by matching text. This works because the add
            ' button keeps item texts unique.
            For Each item In items
                For Each litem As ListViewItem In lsvField.Items
                    If item.Text = litem.Text Then
                        litem.Selected = True
                    End If
                Next
            Next
        End If

        lsvField.Select()
        lsvField.Columns(0).Width = -1
    End Sub
#End Region

    Private Sub lsvField_DoubleClick(sender As Object, e As EventArgs) Handles lsvField.DoubleClick
        ' Double-clicking removes the selected items, the same as the remove button.
        btnRemove_Click(btnRemove, Nothing)
    End Sub

    Private Sub lsvField_KeyDown(sender As Object, e As KeyEventArgs) Handles lsvField.KeyDown
        ' The Delete key also removes the selected items.
        If e.KeyCode = Keys.Delete Then
            btnRemove_Click(btnRemove, Nothing)
        End If
    End Sub

End Class
