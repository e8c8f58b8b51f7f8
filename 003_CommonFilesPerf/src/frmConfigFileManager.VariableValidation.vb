' Validates user-entered variable definitions in two grids and returns readable error text, where
' an empty string means no problem was found. ValidateOtherVariables checks one row of dgOtherVars
' at a time: first its name, then, on request, whether that name collides with calculated
' variables or other rows. ValidateMathVars walks every row of dgCalcVars in two passes. The first
' pass fills blank cells with defaults and builds a map from each name to its depth. The second
' pass checks each name and formula against that map and the imported names, then marks each row
' through its Tag and back colour. Both methods do nothing until their display flags are set, and
' both read the optional predetermined-name arrays held as fields.
Imports CommonFilesUtil
Imports CommonFilesPerf.PerformanceObjects

Partial Public Class frmConfigFileManager
    Inherits System.Windows.Forms.Form

#Region "Members"
    ''' <summary>
    ''' Gate for ValidateOtherVariables: while False, every row validates as "" because the grid
    ''' columns are not ready to be checked.
    ''' </summary>
    Private mblnColsAreDisplayedForUserFacingSaving As Boolean
    ''' <summary>
    ''' Gate for ValidateMathVars: while False, it returns "" without touching dgCalcVars.
    ''' </summary>
    Private mblnColsAreDisplayedForEditing As Boolean

    ''' <summary>dictionary of Combo boxes lstMathVar0-14 programmatically variable populated.</summary>
    Private mobjMathVarComboBoxes As Dictionary(Of String, ComboBox)

    ''' <summary>
    ''' Used if one needs to check the names against a predetermined list
    ''' i.e. discretized ranges, this is used for the AWS & variable files
    ''' </summary>
    Private mstrListOfPreDeterminedVariableNames() As String
    ''' <summary>
    ''' Used if one needs to check the names against a predetermined list
    ''' i.e. discretized ranges, this is used for the AWS & variable files
    ''' </summary>
    Private mstrListOfPreDeterminedPerfVariableNames() As String

    ''' <summary>
    ''' When True, ValidateOtherVariables looks up mstrListOfPreDeterminedVariableNames without a
    ''' null check, so that array must be assigned before the flag is set. Lookups use the
    ''' upper-cased label, so only upper-case entries can match.
    ''' </summary>
    Private mblnDoCheckForPreDeterminedVariableNames As Boolean

    ''' <summary>
    ''' Returns the accumulated error text for row pintRow of dgOtherVars. It returns "" when the
    ''' grid is not ready, is empty or the index is out of range, and ANY_ERROR when the name cell
    ''' holds DBNull.
    ''' </summary>
    Private Function ValidateOtherVariables(pintRow As Integer,
                                               pblnCheckDuplicates As Boolean) As String

        Dim s As String = ""

        'other variables grid not initialized
        If Not mblnColsAreDisplayedForUserFacingSaving = True Then Return ""

        ' An empty grid has no row to check, so the row index is not tested at all.
        If dgOtherVars.RowCount = 0 Then Return ""

        ' A negative or too-large index is treated as nothing to validate rather than as an error.
        If pintRow < 0 Or pintRow >= dgOtherVars.RowCount Then Return ""

        s = ""

        Dim cls As Boolean = dgOtherVars.Rows(pintRow).Cells(C.MinMax).Value

        ' A DBNull name returns at once, so the duplicate checks below never run for that row.
        If IsDBNull(dgOtherVars.Rows(pintRow).Cells(C.VarName).Value) Then Return ANY_ERROR

        Dim lstr As String = dgOtherVars.Rows(pintRow).Cells(C.VarName).Value

        ' An empty name and a name made only of spaces give the same message; for example "   "
        ' becomes "" after Replace and takes the branch below.
        If lstr = "" Then
            s = s & ERR_VARIABLE_NAME_MISSING
        Else
            If lstr.Replace(" ", "") = "" Then
                s = s & ERR_VARIABLE_NAME_MISSING
            Else
                ' An illegal character ends name checking for this row; the reserved-name and
                ' predetermined-name lookups in the Else branch are skipped.
                If HasIllegalCharacter(lstr, constANY_VARIABLE_FORBIDDEN_CHARACTERS) Then
                    s =
                        s & "The label " & lstr & " contains illegal character(s): " &
                        GetIllegalCharactersForDisplay(lstr, constANY_VARIABLE_FORBIDDEN_CHARACTERS) & vbNewLine
                Else
                    ' The next three lookups run in order: operational levels, reserved names,
                    ' then performance names. The first match jumps to XitHere, so at most one of
                    ' them is reported.
                    If mblnDoCheckForPreDeterminedVariableNames Then
                        If mstrListOfPreDeterminedVariableNames.Contains(lstr.ToUpper) Then
                            s =
                                s & "The label " & lstr &
                                " is forbidden as it duplicates an operational level generically named as such."
                            GoTo XitHere
                        End If
                    End If

                    If PerfConstants.RESERVED_VARIABLE_NAMES.Contains(lstr.ToUpper) = True Then
                        s =
                            s & "The label " & lstr &
                            " is forbidden as it is used by internal facilities and cannot be re-used as a custom variable name."

                        GoTo XitHere
                    End If

                    ' The performance-name array is optional; when it is Nothing, this lookup is
                    ' skipped instead of failing.
                    If Not IsNothing(mstrListOfPreDeterminedPerfVariableNames) Then
                        If mstrListOfPreDeterminedPerfVariableNames.Contains(lstr.ToUpper) = True Then
                            s =
                                s & "The label " & lstr &
                                " is forbidden as it is a predetermined performance variable name."

                            GoTo XitHere
                        End If
                    End If

                    ' Each combo key is a variable name. If the combo is at index 1, that name
                    ' plus PERF_VAR_SUFFIX_FOR_TEXT_COMBO becomes a forbidden label; the
                    ' comparison is case-sensitive, and every matching key appends its own
                    ' message.
                    For Each pstrVariableName As String In mobjMathVarComboBoxes.Keys
                        If Not mobjMathVarComboBoxes(pstrVariableName).SelectedIndex = 1 Then Continue For

                        'combo toggle val of variable name + PERF_VAR_SUFFIX_FOR_TEXT_COMBO indicates variable type is text
                        If lstr = pstrVariableName & PERF_VAR_SUFFIX_FOR_TEXT_COMBO Then
                            s =
                                s & "The label " & lstr & " is forbidden as it duplicates the variable name '" &
                                pstrVariableName & "'."
                        End If
                    Next

' All three early exits land here, so the duplicate checks below still run after a forbidden-name
' error.
XitHere:
                End If
            End If
        End If

        ' The duplicate messages start with " duplicates…" and are appended to whatever the name
        ' checks produced; the final Trim removes the leading space when they are the only text.
        If pblnCheckDuplicates Then
            Dim plstrCalculatedVariableNames As List(Of String) = FormatVariableNamesForCheck()

            ' Calculated-variable names are lower-cased here, so "Speed" collides with a
            ' calculated "SPEED".
            If (From ipstrTest In plstrCalculatedVariableNames Select ipstrTest.ToLower()) _
                    .ToList().Contains(lstr.ToLower()) = True Then _
                s = s & " duplicates the name of a calculated variable."

            ' Every other row is compared case-insensitively, and each matching row appends the
            ' message again, so two clashes give two copies. DBNull names in other rows are
            ' skipped.
            For ipInt As Integer = 0 To dgOtherVars.RowCount - 1
                If Not ipInt = pintRow Then
                    If IsDBNull(dgOtherVars.Rows(ipInt).Cells(C.VarName).Value) Then Continue For
                    If lstr.ToLower = CStr(dgOtherVars.Rows(ipInt).Cells(C.VarName).Value).ToLower Then
                        s = s & " duplicates the name of a row below."
                    End If
                End If
            Next
        End If

        ' Trimming makes a row with no errors return exactly "", which callers can test for
        ' emptiness.
        s = s.Trim
        Return s
    End Function


    ''' <summary>
    ''' Create error messages inside dgcalcVatrs
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ValidateMathVars() As String
        ' Columns not set up for editing mean there is nothing to validate yet, so an empty
        ' message is returned.
        If Not mblnColsAreDisplayedForEditing Then Return ""

        Dim lstrCalcTerm As String = ""
        Dim lclrBackColor As Color
        Dim lstrMsg As String = ""

        ' Names gathered by AllVariableNames with this flag pattern count as known references.
        ' They are lower-cased once so that each row can test membership case-insensitively.
        Dim lstrListOfWavesThatCouldBeMisunderstood As List(Of String) =
                AllVariableNames(False, True, False, True, True, False, False, False)

        Dim plstrListofTableNamesThaCoulddBeMissunderstood As List(Of String) =
                (From istr In lstrListOfWavesThatCouldBeMisunderstood Select istr.ToLower()).ToList()
        ' A second AllVariableNames call with a different flag pattern yields the names declared
        ' as text. These are also lower-cased and are later used only to reject clashing
        ' calculated names.
        Dim lstrListOfVariableNamesDeclaredAsTextInVariableGrid As List(Of String) =
                AllVariableNames(False, False, False, False, False, False, False, True)
        Dim plstrListOfTextVariableNames As List(Of String) =
                (From ipstrText In lstrListOfVariableNamesDeclaredAsTextInVariableGrid
                    Select ipstrText.ToLower()).ToList()

        ' Maps each calculated variable name to its depth. A variable may only reference a
        ' calculated variable of strictly lower depth; for example, depth 2 may use depth 1 but
        ' not depth 2 or 3.
        Dim plngVariables As New Dictionary(Of String, Integer)

        ' An empty grid yields "" without touching any row.
        If dgCalcVars.Rows.Count = 0 Then Return lstrMsg

        ' First pass. It writes defaults into DBNull cells of the grid itself, so the second pass
        ' can call ToString and compare with "" safely. It must finish before the second pass
        ' because a formula may reference a row further down.
        For Each lrow As DataGridViewRow In dgCalcVars.Rows
            If lrow.Index = dgCalcVars.NewRowIndex Then Continue For

            lstrCalcTerm = ""
            If IsDBNull(lrow.Cells(C.VarName).Value) Then lrow.Cells(C.VarName).Value = ""
            If IsDBNull(lrow.Cells(C.CalcFormula).Value) Then lrow.Cells(C.CalcFormula).Value = ""
            If IsDBNull(lrow.Cells(C.CalcType).Value) Then lrow.Cells(C.CalcType).Value = DEF_CALCULATED_PERF_VAR_TYPE
            If IsDBNull(lrow.Cells(C.DefaultValue).Value) Then lrow.Cells(C.DefaultValue).Value = DEF_DEPTH_IN_SPEED_GRID
            If IsDBNull(lrow.Cells(C.Depth).Value) Then lrow.Cells(C.Depth).Value = DEF_DEPTH_IN_SPEED_GRID

            ' Discretize formulas always get the fixed depth
            ' PerfConstants.DEF_DEPTH_IN_SPEED_GRID_DISCRETIZE_FORMULA, overriding whatever depth
            ' the user typed.
            If lrow.Cells(C.CalcFormula).Value.ToString.StartsWith(FORMULA_PREFIX_DISCRETIZE) Then _
                lrow.Cells(C.Depth).Value = PerfConstants.DEF_DEPTH_IN_SPEED_GRID_DISCRETIZE_FORMULA
            ' Only the first row with a given name records its depth; later rows with the same
            ' name are reported by the duplicate loop further down.
            If Not lrow.Cells(C.VarName).Value = "" AndAlso
                Not plngVariables.ContainsKey(lrow.Cells(C.VarName).Value.ToString) Then _
                plngVariables.Add(lrow.Cells(C.VarName).Value.ToString, CInt(lrow.Cells(C.Depth).Value))

            If IsDBNull(lrow.Cells(C.Unit).Value) Then lrow.Cells(C.Unit).Value = ""
            If IsDBNull(lrow.Cells(C.Description).Value) Then lrow.Cells(C.Description).Value = ""
        Next

        ' Second pass: builds one message per row, then stores it and colours the row.
        For Each lrow As DataGridViewRow In dgCalcVars.Rows
            If lrow.Index = dgCalcVars.NewRowIndex Then Continue For
            lstrCalcTerm = ""
            Dim lstrVariableName As String = lrow.Cells(C.VarName).Value.ToString()

            ' Forbidden characters are appended without stopping, so the name and formula checks
            ' below still run for this row.
            If HasIllegalCharacter(lstrVariableName, constANY_VARIABLE_FORBIDDEN_CHARACTERS) Then _
                lstrCalcTerm =
                    lstrCalcTerm & lstrVariableName & " contains forbidden character(s): " &
                    GetIllegalCharactersForDisplay(
                        lstrVariableName, constANY_VARIABLE_FORBIDDEN_CHARACTERS) & vbNewLine


            If lstrVariableName = "" Then
                lstrCalcTerm = lstrCalcTerm & "The name of the variable is missing."
            ElseIf lstrVariableName.Replace(" ", "") = "" Then
                lstrCalcTerm = lstrCalcTerm & "The name of the variable is missing."
            ElseIf PerfConstants.RESERVED_VARIABLE_NAMES.Contains(lstrVariableName.ToUpper) Then
                lstrCalcTerm =
                    lstrCalcTerm & lstrVariableName &
                    " is forbidden as it is used by internal facilities and cannot be re-used as a custom calculated variable name."

            Else
                ' A predetermined performance name jumps straight to ReturnHere, which skips the
                ' formula, duplicate and number-format checks.
                If Not IsNothing(mstrListOfPreDeterminedPerfVariableNames) Then

                    If mstrListOfPreDeterminedPerfVariableNames.Contains(lstrVariableName.ToUpper) = True Then
                        lstrCalcTerm =
                            lstrCalcTerm & lstrVariableName &
                            " is forbidden as it is a predetermined performance variable name and cannot be re-used."

                        GoTo ReturnHere
                    End If
                End If
                ' A name matching an imported column is rejected unless it is one of the two
                ' discretize bin names, which stay allowed.
                If plstrListofTableNamesThaCoulddBeMissunderstood.Count > 0 Then
                    If plstrListofTableNamesThaCoulddBeMissunderstood.Contains(lstrVariableName.ToLower) Then _
                        If Not lstrVariableName.ToString.ToUpper = DISCRETIZE_FORMULA_SPEED_IN_ANGLE_BIN Then _
                        If Not lstrVariableName.ToString.ToUpper = DISCRETIZE_FORMULA_SPEED_IN_SPEED_BIN Then _
                            lstrCalcTerm =
                                lstrCalcTerm & lstrVariableName &
                                " duplicates the name of a column variable in an imported file."
                End If
                If plstrListOfTextVariableNames.Count > 0 Then
                    If plstrListOfTextVariableNames.Contains(lstrVariableName.ToLower) = True Then _
                        lstrCalcTerm =
                            lstrCalcTerm & lstrVariableName & " duplicates the name of an imported table header."
                End If

                ' For table conversions the formula must contain "." and the text after the first
                ' "." is split on ","; for example "Tbl.A,B" gives the parts "A" and "B".
                If lrow.Cells(C.CalcType).Value.ToString = constCONVERSION_TYPE_TABLE Then

                    Dim plstrTableName As String = lrow.Cells(C.CalcFormula).Value

                    If plstrTableName = "" Then
                        lstrCalcTerm = lstrCalcTerm & ANY_TABLE_NAME_NOT_SET
                    ElseIf Not plstrTableName.Contains(".") Then
                        lstrCalcTerm = lstrCalcTerm & ANY_TABLE_NAME_NOT_SET
                    Else
                        Dim plstrSplit As String()
                        Try
                            plstrSplit = Split(Split(plstrTableName, ".")(1), ",")
                            If IsNothing(plstrSplit) OrElse plstrSplit.Length = 0 Then _
                                lstrCalcTerm = lstrCalcTerm & ANY_TABLE_NAME_NOT_SET
                        Catch ex As Exception
                            lstrCalcTerm = lstrCalcTerm & ANY_TABLE_NAME_NOT_SET
                        End Try
                    End If
                ElseIf IsDBNull(lrow.Cells(C.CalcFormula).Value) OrElse lrow.Cells(C.CalcFormula).Value = "" Then
                    lstrCalcTerm = lstrCalcTerm & "The calculation formula is missing."
                Else
                    ' MIN/MAX formulas drop both prefixes and every ")", and turn the add operator
                    ' into ",". For example "MAX(a,b)" becomes "a,b"; without a comma the format
                    ' is rejected.
                    If lrow.Cells(C.CalcFormula).Value.ToString.StartsWith(constCONVERSION_FUNCTION_MIN & "(") _
                        Or lrow.Cells(C.CalcFormula).Value.ToString.StartsWith(constCONVERSION_FUNCTION_MAX & "(") Then
                        'this is the special case of max/min

                        Dim lstrSplitted As String =
                                lrow.Cells(C.CalcFormula).Value.ToString.Replace(constCONVERSION_FUNCTION_MIN & "(",
                                                                     "").Replace(constCONVERSION_FUNCTION_MAX & "(",
                                                                                 "").Replace(")", "") _
                                    .Replace(constMATH_OPERATOR_ADD, ",")
                        If Not lstrSplitted.Contains(",") Then
                            lstrCalcTerm = lstrCalcTerm & "Invalid format for MAX/MIN function"
                            GoTo ReturnHere
                        End If

                        ' Only the first term is validated, and it must be an imported name or a
                        ' calculated variable; later terms are not checked here.
                        Dim lstrFirstTerm As String = Split(lstrSplitted, ",")(0)

                        If Not (plstrListofTableNamesThaCoulddBeMissunderstood.Contains(lstrFirstTerm.ToLower) Or
                                plngVariables.ContainsKey(lstrFirstTerm)) Then
                            lstrCalcTerm = lstrCalcTerm & "The first term of the MAX/MIN function is not a valid variable."
                            GoTo ReturnHere
                        End If
                        ' With the first term at depth 2 and this variable also at depth 2, the
                        ' check fails with the self-use message.
                        If plngVariables.ContainsKey(lstrFirstTerm) Then
                            If plngVariables(lstrFirstTerm) >= plngVariables(lstrVariableName) Then
                                lstrCalcTerm = lstrCalcTerm & "Variable uses itself to calculate."
                                GoTo ReturnHere
                            End If
                        End If

                    ElseIf lrow.Cells(C.CalcFormula).Value.ToString.StartsWith(constCONVERSION_FUNCTION_WAYPOINT & "(") Then

                        ' The text from the seventh character onward, with any trailing ")"
                        ' removed, is taken as the single waypoint variable. It must be known and,
                        ' if calculated, of lower depth.
                        Dim lstrSplit As String = Mid(CStr(lrow.Cells(C.CalcFormula).Value), 7)
                        lstrSplit = lstrSplit.TrimEnd(")"c)
                        If Not (plstrListofTableNamesThaCoulddBeMissunderstood.Contains(lstrSplit.ToLower) _
                            Or plngVariables.ContainsKey(lstrSplit)) Then
                            lstrCalcTerm = lstrCalcTerm & "Invalid waypoint variable '" & lstrSplit & "'."
                            GoTo ReturnHere
                        End If
                        If plngVariables.ContainsKey(lstrSplit) Then
                            If plngVariables(lstrSplit) >= plngVariables(lstrVariableName) Then
                                lstrCalcTerm = lstrCalcTerm & "The waypoint variable has the same or a higher order than the variable."
                                GoTo ReturnHere
                            End If
                        End If

                    ElseIf lrow.Cells(C.CalcFormula).Value.ToString.StartsWith(FORMULA_PREFIX_DISCRETIZE) Then
                        ' A temporary variable is built so that clPerfVarDiscretize can parse the
                        ' formula. A parse failure is appended, but the target variable is still
                        ' checked afterwards.
                        Dim lobjvar As New clPerfVariable
                        lobjvar.Name = lstrVariableName.ToString
                        lobjvar.CalculationType = CalculatedPerfVarType.Discretize
                        lobjvar.CalculationFormula = lrow.Cells(C.CalcFormula).Value.ToString
                        Dim lobjCalc As New clPerfVarDiscretize
                        Dim lstrDiscretize As String = ""
                        If Not lobjCalc.FromPerfVar(lobjvar, lstrDiscretize) Then _
                            lstrCalcTerm = lstrCalcTerm & lstrDiscretize & vbNewLine

                        If String.IsNullOrEmpty(lobjCalc.DiscretizedVar) Then
                            lstrCalcTerm =
                                lstrCalcTerm & String.Format(
                                    "Could not identify the variable on which the discretization formula acts upon.{0}", vbNewLine)
                            GoTo ReturnHere

                        ElseIf Not (plstrListofTableNamesThaCoulddBeMissunderstood.Contains(lobjCalc.DiscretizedVar.ToLower) Or
                                      plngVariables.ContainsKey(lobjCalc.DiscretizedVar)) Then
                            lstrCalcTerm =
                                lstrCalcTerm & String.Format("The variable '{0}' is not a valid variable.{1}",
                                                             lobjCalc.DiscretizedVar, vbNewLine)
                            GoTo ReturnHere
                        End If
                    ElseIf IsImportTableDBStructCalcMatrixFormula(lrow.Cells(C.CalcFormula).Value.ToString) Then
                        Dim lstrImportTableMatrixDBStructMsg As String = ""
                        Dim lobjVar As New clPerfVarFromTable
                        If lobjVar.FromText(lrow.Cells(C.CalcFormula).Value.ToString, lstrImportTableMatrixDBStructMsg) Then
                            If IsNothing(lobjVar.PredictVarNames) Then
                                lstrCalcTerm = lstrCalcTerm & "No predict variable listed for variable."
                                GoTo ReturnHere
                            Else
                                If lobjVar.TableType = clPerfVarFromTable.TableTypeEnum.Table2D AndAlso
                                    lobjVar.PredictVarNames.Length <= 1 Then
                                    lstrCalcTerm =
                                        lstrCalcTerm &
                                        "The table related to the variable should be a 2D table with more than one predict variable."
                                    GoTo ReturnHere
                                End If

                                ' Unknown predict names are appended and the loop continues; only
                                ' the names found in the depth map are compared by depth, and the
                                ' first depth failure stops the row.
                                For i As Integer = 0 To UBound(lobjVar.PredictVarNames)
                                    If Not (plstrListofTableNamesThaCoulddBeMissunderstood.Contains(lobjVar.PredictVarNames(i).ToLower) Or
                                              plngVariables.ContainsKey(lobjVar.PredictVarNames(i))) Then _
                                        lstrCalcTerm =
                                            lstrCalcTerm & ("The variable " & lobjVar.PredictVarNames(i) &
                                                            " is not a valid variable.")

                                    If Not plngVariables.ContainsKey(lobjVar.PredictVarNames(i)) Then Continue For

                                    If plngVariables(lobjVar.PredictVarNames(i)) >= plngVariables(lstrVariableName) Then
                                        lstrCalcTerm =
                                            lstrCalcTerm & String.Format(
                                                "The variable '{0}' has the same or a higher order than the variable '{1}'.",
                                                lobjVar.PredictVarNames(i), lstrVariableName)
                                        GoTo ReturnHere
                                    End If
                                Next
                            End If
                        Else
                            lstrCalcTerm = lstrCalcTerm & lstrImportTableMatrixDBStructMsg
                            GoTo ReturnHere
                        End If
                    Else
                        ' For any other formula, the parser lists the variables it uses. Each must
                        ' be known and must not be the variable itself. The formula is then
                        ' evaluated once with test values, so that syntax or evaluation errors
                        ' show up; every exception becomes one "Problem with formula" message.
                        Dim lobjMathFunctionParser As New CommonFilesUtil.JalneRel.clMathFunctionParser
                        Try
                            lobjMathFunctionParser.Formula = CStr(lrow.Cells(C.CalcFormula).Value)
                            Dim lstrMathVariables() As String = lobjMathFunctionParser.GetAllVariables
                            Dim lstrMathError As String
                            If Not IsNothing(lstrMathVariables) Then
                                For ipInt As Integer = 0 To UBound(lstrMathVariables)
                                    If Not (plstrListofTableNamesThaCoulddBeMissunderstood.Contains(lstrMathVariables(ipInt).ToLower) _
                                        Or plngVariables.ContainsKey(lstrMathVariables(ipInt))) Then
                                        lstrCalcTerm =
                                            lstrCalcTerm & String.Format(
                                                    "'{0}' is not a valid variable",
                                                lstrMathVariables(ipInt)) & vbNewLine
                                        GoTo ReturnHere
                                    ElseIf lstrMathVariables.Contains(lstrVariableName.ToString) Then
                                        lstrCalcTerm =
                                            lstrCalcTerm &
                                            "Variable that calculates itself is not allowed, please change the formula."
                                        GoTo ReturnHere
                                    Else
                                        If plngVariables.ContainsKey(lstrMathVariables(ipInt)) Then
                                            If plngVariables(lstrMathVariables(ipInt)) >= plngVariables(lstrVariableName) Then
                                                lstrCalcTerm =
                                                    lstrCalcTerm & String.Format(
                                                        "The variable '{0}' has the same or a higher order than the variable '{1}'.",
                                                    lstrMathVariables(ipInt), lstrVariableName)
                                                GoTo ReturnHere
                                            End If
                                        End If
                                    End If
                                Next
                            End If
                            ' Test values are 1.1 times the position, so three variables get 0,
                            ' 1.1 and 2.2. This gives each variable a distinct value for the trial
                            ' Calculate.
                            If Not IsNothing(lstrMathVariables) Then
                                For ipInt As Integer = 0 To UBound(lstrMathVariables)
                                    lobjMathFunctionParser.Value(lstrMathVariables(ipInt)) = 1.1 * ipInt
                                Next
                            End If
                            lstrMathError = ""
                            Dim plngMathTest As Double = lobjMathFunctionParser.Calculate(lstrMathError)

                            ' A parser error message is turned into an exception so that the Catch
                            ' below formats it the same way as parse failures.
                            If Not lstrMathError = "" Then Throw New Exception(lstrMathError)
                        Catch ex As Exception
                            ' An exception with an empty message produces "Problem with formula.";
                            ' otherwise the message follows a colon.
                            lstrCalcTerm =
                                lstrCalcTerm & "Problem with formula" &
                                IIf(ex.Message = "", ".", ": " & ex.Message) & vbNewLine
                        End Try
                    End If
                End If

                ' Names are compared case-sensitively here, unlike ValidateOtherVariables. Each
                ' other row with the same name appends the message once more.
                For Each lrowOtherCalculturVariableGridRow As DataGridViewRow In dgCalcVars.Rows
                    If lrowOtherCalculturVariableGridRow Is lrow Then Continue For
                    If lrowOtherCalculturVariableGridRow.Index = dgCalcVars.NewRowIndex Then Continue For

                    If IsDBNull(lrowOtherCalculturVariableGridRow.Cells(C.VarName).Value) Then Continue For

                    If Not lrowOtherCalculturVariableGridRow.Cells(C.VarName).Value = "" Then
                        If lstrVariableName = lrowOtherCalculturVariableGridRow.Cells(C.VarName).Value Then _
                            lstrCalcTerm = lstrCalcTerm & "Duplicate name on row below."
                    End If
                Next

                ' The calculation type must not be empty once the first pass has filled in
                ' defaults.
                If lrow.Cells(C.CalcType).Value = "" Then _
                    lstrCalcTerm = lstrCalcTerm & "Calculation method must be set."

                ' For numeric-family types, a non-empty default value must parse as a number
                ' according to modUtilities.IsNumeric.
                If (lrow.Cells(C.CalcType).Value = PerfVarType_Numeric Or lrow.Cells(C.CalcType).Value = PerfVarType_Vessel Or
                    lrow.Cells(C.CalcType).Value = PerfVarType_Integer Or lrow.Cells(C.CalcType).Value = PerfVarType_Double) _
                    AndAlso Not IsDBNull(lrow.Cells(C.DefaultValue).Value) _
                    AndAlso Not lrow.Cells(C.DefaultValue).Value = "" _
                    AndAlso Not modUtilities.IsNumeric(CStr(lrow.Cells(C.DefaultValue).Value)) Then _
                    lstrCalcTerm = lstrCalcTerm & "Check the number format."
            End If
' Every early exit jumps here, so trimming, tagging and colouring happen for each row whatever
' error was hit.
ReturnHere:
            lstrCalcTerm = lstrCalcTerm.Trim
            ' The row's Tag keeps its trimmed message; an empty Tag marks the row as valid.
            lrow.Tag = lstrCalcTerm

            If Not lrow.Tag = "" Then
                ' Failing rows turn Salmon and valid rows go back to the window colour, which
                ' clears highlighting left by a previous run.
                lclrBackColor = Color.Salmon
            Else
                lclrBackColor = SystemColors.Window
            End If

            For ipInt As Integer = 0 To lrow.DataGridView.ColumnCount - 1
                lrow.Cells(ipInt).Style.BackColor = lclrBackColor
            Next

            ' Rows with errors add "Variable name: message" to the result, followed by a blank
            ' line between entries.
            If Not lrow.Tag = "" And Not IsNothing(lstrVariableName) Then _
                lstrMsg = lstrMsg & "Variable " & lstrVariableName.ToString & ": " & lrow.Tag & vbNewLine & vbNewLine

            ' Forces the row to repaint so the new back colour shows immediately.
            dgCalcVars.InvalidateRow(lrow.Index)
        Next

        Return lstrMsg
    End Function

    ''' <summary>
    ''' True only when the text contains both "ImportTable(" and "DBStruct"; the check is
    ''' case-sensitive, and the order of the two parts does not matter.
    ''' </summary>
    Private Function IsImportTableDBStructCalcMatrixFormula(pstrText As String) As Boolean

        Return pstrText.Contains("ImportTable(") And pstrText.Contains("DBStruct")

    End Function

#End Region

End Class
