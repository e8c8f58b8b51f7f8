' Runs a modal dialog where the user builds a formula from a fixed list of variable names and the
' parser's function templates, and checks it with the math function parser as they edit.
' Initialize fills both combo boxes and loads the starting formula. Validate_Formula runs on each
' key release, when Formula is set and from the check button, and it switches the tick image and
' the test button on or off. OK closes with DialogResult.OK only after Validate_Input passes. The
' test button opens a tester dialog and keeps its value table for the next test run.
Imports CommonFilesUtil.JalneRel.clMathFunctionParser

Public Class dlgCalculationFormulaBuilder
    Dim mAllVars As String()
    ''' <summary>
    ''' Test values shared across tester runs; replaced by the table each tester dialog hands back.
    ''' </summary>
    Dim mtblFunctionTestValues As New Dictionary(Of String, Double)

    Public Sub Initialize(ByVal AllVars_ As String(), ByVal formula As String)
        mAllVars = AllVars_
        Call Me.cboCalc_AddVariable.Items.Clear()
        For i As Short = 0 To UBound(mAllVars)
            Call Me.cboCalc_AddVariable.Items.Add(mAllVars(i))
        Next i
        Call AutosizeComboBoxDropDown(Me.cboCalc_AddVariable)
        ' Selecting index 0 needs at least one entry, so AllVars_ must not be empty.
        Me.cboCalc_AddVariable.SelectedIndex = 0

        Dim ParserFunctions = New clEvalFunctions
        Dim allFuncs = ParserFunctions.AllFunctionSyntax
        Me.cboCalc_AddFormula.Items.Clear()
        For i = 0 To UBound(allFuncs)
            Call Me.cboCalc_AddFormula.Items.Add(allFuncs(i))
        Next
        Me.cboCalc_AddFormula.SelectedIndex = 0

        Me.txtCalc_Formula.Text = formula
        ' Run only to refresh the error icon, tick image and test button; the result is ignored.
        If formula <> "" Then
            Dim errmsg As String = ""
            Dim bRes As Boolean = Validate_Formula(errmsg)
        End If

        ' Preset so that leaving by any path other than a successful OK reports Cancel.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub


    Private Function Validate_Input(ByRef msg As String) As Boolean
        Call Me.epErrorProvider.SetError(Me.lblFormula, "")
        Call Me.epErrorProvider.SetIconAlignment(Me.lblFormula, ErrorIconAlignment.MiddleLeft)
        ' An empty formula is rejected here even though Validate_Formula accepts it.
        If Me.txtCalc_Formula.Text = "" Then
            msg = "Formula cannot be empty!"
            Return False
        Else
            Dim errmsg As String = ""
            Dim bRes As Boolean = Validate_Formula(errmsg)
            If errmsg <> "" Then
                msg = msg & IIf(msg = "", "", vbNewLine) & errmsg
            End If
            ' Success means no message was collected; btnOK_Click passes an empty msg, so this
            ' reflects only the parser check.
            Return msg = ""
        End If
    End Function

    Private Function Validate_Formula(ByRef msg As String) As Boolean
        msg = ""
        Call Me.epErrorProvider.SetError(Me.lblFormula, "")
        Call Me.epErrorProvider.SetIconAlignment(Me.lblFormula, ErrorIconAlignment.MiddleLeft)

        If Me.txtCalc_Formula.Text = "" Then
            ' Returns early without changing the tick image or the test button.
            Return True
        End If

        Dim pr As New JalneRel.clMathFunctionParser
        Try
            pr.Formula = Me.txtCalc_Formula.Text
            Dim vars As String() = pr.GetAllVariables
            If IsNothing(vars) Then
            Else
                ' Each variable the parser finds must appear in the variable combo box; the first
                ' unknown one throws and is handled by the Catch below.
                For i = 0 To UBound(vars)
                    If Not Me.cboCalc_AddVariable.Items.Contains(vars(i)) Then
                        Throw New Exception("The formula variable [" & vars(i) & "] is not attached to any predictor. Please fix or add the missing variable.")
                    End If
                Next
            End If

            'provide a test value for each variable
            If Not IsNothing(vars) Then
                For i = 0 To UBound(vars)
                    ' Dummy values by position: three variables get 0, 1.1 and 2.2. They only show
                    ' that the formula evaluates; the result is discarded.
                    pr(vars(i)) = 1.1 * i
                Next
            End If

            ' Execute the parser.
            Dim errmsg = ""
            Dim result As Double = pr.Calculate(errmsg)
            If (errmsg <> "") Then
                Throw New Exception(errmsg)
            End If

            btnCheckFormula.Image = (imlFormulaCheck.Images("bullet_tick"))
            btnTestFormula.Enabled = True
        Catch e As Exception
            btnCheckFormula.Image = Nothing
            btnTestFormula.Enabled = False
            msg = e.Message
            Call Me.epErrorProvider.SetError(Me.lblFormula, msg)
            Return False
        End Try
        Return msg = ""
    End Function

    Public Property Formula As String
        Get
            ' Line breaks become semicolons, so text "a", newline, "b" returns "a;b".
            Return Me.txtCalc_Formula.Text.Replace(vbNewLine, ";")
        End Get
        Set(ByVal value As String)
            Me.txtCalc_Formula.Text = value
            Dim msg As String = Nothing
            ' Called only to refresh the indicators for the new text.
            Dim bRes = Validate_Formula(msg)
        End Set
    End Property

    '----------------------END PROPERTY-------------------

    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOk.Click
        Dim errmsg As String = ""
        If Not Validate_Input(errmsg) Then
            Dim ret = MsgBox(errmsg, vbCritical, "Critical Error")
        Else
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub Cancel_Button_Click(sender As System.Object, e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnCalc_AddVariable_Click(sender As Object, e As EventArgs) Handles btnCalc_AddVariable.Click
        ' Always appends a separator first, so an empty box becomes ";name".
        Me.txtCalc_Formula.Text = (Me.txtCalc_Formula.Text & ";" & Me.cboCalc_AddVariable.Text)
    End Sub

    Private Sub btnCalc_AddFormula_Click(sender As Object, e As EventArgs) Handles btnCalc_AddFormula.Click
        Dim f As String = Me.cboCalc_AddFormula.Text
        If f.Contains("_") Then
            ' Every underscore in the template becomes "{" plus the selected variable; a template
            ' "f(_)" with variable x gives "f({x)".
            f = f.Replace("_", "{" & Me.cboCalc_AddVariable.Text)
        End If
        Me.txtCalc_Formula.Text = (Me.txtCalc_Formula.Text & ";" & f)
    End Sub

    Private Sub btnCheckFormula_Click(sender As Object, e As EventArgs) Handles btnCheckFormula.Click
        Dim msg As String = ""
        If Validate_Formula(msg) Then
            MsgBox("Formula Syntax is OK", vbInformation, "Formula Result")
        Else
            Dim ret = MsgBox("" & msg, vbExclamation, "Formula Result")
        End If
    End Sub

    Private Sub txtCalc_Formula_KeyUp(sender As Object, e As KeyEventArgs) Handles txtCalc_Formula.KeyUp
        Dim errmsg As String = ""
        ' Revalidates on each key release so the indicators follow typing.
        Dim ret = Validate_Formula(errmsg)
    End Sub

    Private Sub btnTestFormula_Click(sender As Object, e As EventArgs) Handles btnTestFormula.Click
        Dim dlgFunctionTest = New dlgCalculationFormulaTester
        Dim parser = New JalneRel.clMathFunctionParser
        ' Uses the raw text, so line breaks are not turned into semicolons as the Formula getter
        ' does.
        parser.Formula = Me.txtCalc_Formula.Text

        dlgFunctionTest.Initialize(parser, mtblFunctionTestValues)
        Dim result = dlgFunctionTest.ShowDialog()
        ' The table is read back however the tester was closed, and only then is the dialog
        ' disposed.
        mtblFunctionTestValues = dlgFunctionTest.ValuesTable
        dlgFunctionTest.Dispose()
    End Sub


End Class
