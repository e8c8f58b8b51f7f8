' Lets the user define a new calculated performance variable as a time average, a formula or a
' time derivative of variables already in a dictionary supplied by the caller. Initialize must run
' first: it stores that dictionary, fills every combo box and only then clears
' mbSuspendEventHandlers. Until then the selection handlers return at once. HandlerDoCalc is the
' shared step that keeps the group boxes, units and variable type in line with the chosen mode.
' The caller reads the PerfVariable getter after an OK result; the setter preloads the controls to
' edit an existing variable.
Imports CommonFilesUtil
Imports CommonFilesUtil.JalneRel

Imports CommonFilesPerf.PerformanceObjects

Public Class dlgAddCalculatedVariable
    ''' <summary>
    ''' Dictionary passed to Initialize, keyed by variable name; later code uses it to find source
    ''' variables and to reject a new name that is already taken.
    ''' </summary>
    Dim mdcPV As Dictionary(Of String, clPerfVariable)
    ''' <summary>
    ''' Values typed into the formula tester, kept between runs of HandlerTestFormula so they need
    ''' not be re-entered each time.
    ''' </summary>
    Dim mdValues As New Dictionary(Of String, Double)

    ''' <summary>
    ''' Starts True so that SelectedIndexChanged and CheckedChanged events raised while Initialize
    ''' fills the controls do not run the handlers before mdcPV and the lists are ready.
    ''' </summary>
    Dim mbSuspendEventHandlers As Boolean = True
    ''' <summary>
    ''' Must be called before the dialog is shown; allowGhost False hides and disables the ghost
    ''' checkbox, which also forces IsGhost to False in the PerfVariable getter.
    ''' </summary>
    Public Sub Initialize(ByVal dcPV_ As Dictionary(Of String, clPerfVariable), calcVarType As CalculatedPerfVarType, allowGhost As Boolean)
        mdcPV = dcPV_

        'Get the variable names from the dictionary
        Dim nPVs As Integer = mdcPV.Count - 1
        ' With n keys the upper bound is n - 1, so the array holds exactly n names.
        Dim sPVName(nPVs) As String
        Dim iIndex As Integer = 0
        For Each sKey As String In mdcPV.Keys
            sPVName(iIndex) = sKey
            iIndex = iIndex + 1
        Next

        'Sort the variable names and remove any duplicates
        sPVName = StringArray_ReorderAlphabetically(sPVName)
        sPVName = StringArray_RemoveDuplicates(sPVName)

        cboAvg_ValueToAverage.Items.Clear()
        cboCalc_AddVariable.Items.Clear()
        cboDeriv_ValueToDerive.Items.Clear()

        nPVs = 0
        For k As Int16 = 0 To UBound(sPVName)
            Dim TempPV As clPerfVariable = mdcPV.Item(sPVName(k))
            ' Only non-manual numeric variables can be averaged, derived or used in a formula, so
            ' the other variables never appear in the three source lists.
            If Not TempPV.IsManualEntry AndAlso TempPV.IsNumeric Then
                cboCalc_AddVariable.Items.Add(sPVName(k))
                Dim iItemNum As Integer = cboAvg_ValueToAverage.Items.Add(sPVName(k))
                cboDeriv_ValueToDerive.Items.Add(sPVName(k))
            End If
        Next

        cboAvg_Type.SelectedIndex = cboAvg_Type.Items.IndexOf("Previous")
        nPVs = nPVs + 1

        AutosizeComboBoxDropDown(cboCalc_AddVariable)
        AutosizeComboBoxDropDown(cboAvg_ValueToAverage)
        AutosizeComboBoxDropDown(cboDeriv_ValueToDerive)

        cboAvg_ValueToAverage.SelectedIndex = 0
        cboCalc_AddVariable.SelectedIndex = 0
        cboDeriv_ValueToDerive.SelectedIndex = 0

        ' set the comboboxes
        Dim nIndex As Integer = cboVarType.Items.Add("Scalar")
        nIndex = cboVarType.Items.Add("Angle (180)")
        cboVarType.Items.Add("Angle (360)")

        cboVarType.SelectedIndex = 0

        cboDecimals.Items.Clear()
        nIndex = cboDecimals.Items.Add("0")
        nIndex = cboDecimals.Items.Add("0.0")
        nIndex = cboDecimals.Items.Add("0.00")
        cboDecimals.Items.Add("0.000")
        nIndex = cboDecimals.Items.Add("0.0000")
        nIndex = cboDecimals.Items.Add("0.00000")
        nIndex = cboDecimals.Items.Add("0.000000")
        nIndex = cboDecimals.Items.Add("0.0000000")
        cboDecimals.Items.Add("0.00000000")
        ' Index 3 is "0.000", so a new variable defaults to three decimal places.
        cboDecimals.SelectedIndex = 3

        ' add some units
        cboUnits.Items.Clear()
        For u As Integer = 0 To UBound(PerfConstants.UNITS_CONST)
            nIndex = cboUnits.Items.Add(PerfConstants.UNITS_CONST(u))
        Next

        cboUnits.SelectedIndex = 0

        Dim sFunctionSyntax() As String = (New clMathFunctionParser.clEvalFunctions()).AllFunctionSyntax
        cboCalc_AddFormula.Items.Clear()
        For i As Integer = 0 To UBound(sFunctionSyntax)
            cboCalc_AddFormula.Items.Add(sFunctionSyntax(i))
        Next
        cboCalc_AddFormula.SelectedIndex = 0

        If calcVarType = CalculatedPerfVarType.Average Then
            rdbAvg.Checked = True
        ElseIf calcVarType = CalculatedPerfVarType.Derivative Then
            rdbDeriv.Checked = True
        Else
            rdbCalc.Checked = True
        End If

        If Not allowGhost Then
            chkGhostVariable.Checked = False
            chkGhostVariable.Enabled = False
            chkGhostVariable.Visible = False
        End If

        ' Handlers are enabled only once every list is filled; HandlerDoCalc then sets the group
        ' boxes and units for the mode chosen above.
        mbSuspendEventHandlers = False
        HandlerDoCalc()

        ' Makes closing the dialog any way other than OK report Cancel to the caller.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
    ''' <summary>
    ''' Forces formula mode and greys out the average and derivative options together with their
    ''' group boxes.
    ''' </summary>
    Sub DisableAverageAndDerivVar()
        rdbCalc.Checked = True

        rdbAvg.Enabled = False
        gpAvg.Enabled = False

        rdbDeriv.Enabled = False
        gpDeriv.Enabled = False

    End Sub
    Public WriteOnly Property CalculationOrder() As Integer
        Set(ByVal value As Integer)
            ' NumericUpDown throws when the value is outside its Minimum and Maximum; such a value
            ' is ignored and the previous order stays.
            Try
                numCalcOrder.Value = value
            Catch ex As Exception

            End Try
        End Set
    End Property
    ''' <summary>
    ''' Enables only the group for the checked mode. Derivative units are the source units plus
    ''' "/s", so "m" gives "m/s"; a source with no units leaves them empty. Average reuses the
    ''' source units unchanged. Units are not touched in formula mode. Average and derivative are
    ''' always Scalar, so the type combo is locked outside formula mode.
    ''' </summary>
    Private Sub HandlerDoCalc()
        gpAvg.Enabled = rdbAvg.Checked
        gpCalc.Enabled = rdbCalc.Checked
        gpDeriv.Enabled = rdbDeriv.Checked

        Dim sUnits As String = ""
        If Not rdbCalc.Checked Then
            If rdbDeriv.Checked Then
                If mdcPV.ContainsKey(cboDeriv_ValueToDerive.Text) Then
                    If Not String.IsNullOrEmpty(mdcPV.Item(cboDeriv_ValueToDerive.Text).Units) Then
                        sUnits = mdcPV.Item(cboDeriv_ValueToDerive.Text).Units & "/s"
                    End If
                End If
            ElseIf rdbAvg.Checked Then
                If mdcPV.ContainsKey(cboAvg_ValueToAverage.Text) Then
                    sUnits = mdcPV.Item(cboAvg_ValueToAverage.Text).Units
                End If
            End If
            SetUnits(sUnits)
        End If

        If (rdbDeriv.Checked Or rdbAvg.Checked) Then
            cboVarType.SelectedIndex = cboVarType.Items.IndexOf("Scalar")
        End If

        cboVarType.Enabled = rdbCalc.Checked

    End Sub
    ''' <summary>
    ''' Name checks come first and return at the first failure: an empty name or one of only
    ''' underscores such as "___", illegal file characters, a reserved word compared in upper case,
    ''' or a name already in mdcPV. Mode checks follow. In formula mode the type and parser messages
    ''' are joined with line breaks, and True is returned only when no message was gathered.
    ''' </summary>
    Private Function ValidateSettings(ByRef sMsg As String) As Boolean
        ' Give an error message for invalid settings

        epErrorProvider.SetError(lblFormula, "")
        epErrorProvider.SetIconAlignment(lblFormula, ErrorIconAlignment.MiddleLeft)

        If txtVarName.Text = "" OrElse txtVarName.Text.Replace("_", "") = "" Then
            sMsg = "You must enter a name for the Variable"
            Return False
        ElseIf HasIllegalCharacter(txtVarName.Text, ILLEGAL_WINFILE_CHARACTER) Then
            sMsg = "The Variable name can not have the following characters: " & GetIllegalCharactersForDisplay(txtVarName.Text, ILLEGAL_WINFILE_CHARACTER)
            Return False

        ElseIf PerfConstants.RESERVED_VARIABLE_NAMES.Contains(txtVarName.Text.ToUpper) Then
            sMsg = "Variable Name is a reserved word. Please, try a different name."
            Return False

        ElseIf Me.mdcPV.ContainsKey(txtVarName.Text) Then
            sMsg = "Variable name already exists. Please, enter a new name."
            Return False
        End If

        If rdbAvg.Checked Then
            If cboAvg_ValueToAverage.Text = "" Then
                sMsg = "You must select a Variable to Average"
                Return False
            ElseIf ucAvgTime.DurationSeconds <= 1 Then
                sMsg = "The Averaging period must be longer than 1 second."
                Return False
            End If

        ElseIf rdbCalc.Checked Then
            If txtCalc_Formula.Text = "" Then
                sMsg = "You must enter a formula"
                Return False
            End If

            If cboVarType.Text = "" Then
                sMsg = sMsg & IIf(sMsg = "", "", vbCrLf) & "You must select a Variable Type"
            End If

            Dim sResult As String
            Dim bFormulaValid As Boolean = CheckFormula(sResult)
            If sResult <> "" Then
                sMsg = sMsg & IIf(sMsg = "", "", vbCrLf) & sResult
            End If
        ElseIf rdbDeriv.Checked Then
            ' Implicit success

        End If

        Return sMsg = ""

    End Function
    ''' <summary>
    ''' Succeeds only when the text is not empty, does not begin with "=" after leading spaces, and
    ''' passes the parser with the formula combo's variable names as the allowed names. Success
    ''' shows the tick and enables Test; any failure clears the tick, disables Test and puts the
    ''' message on the error icon beside lblFormula.
    ''' </summary>
    Private Function CheckFormula(ByRef sMsg As String) As Boolean
        ' check that the formula is not empty and is parseable
        sMsg = ""

        epErrorProvider.SetError(lblFormula, "")
        epErrorProvider.SetIconAlignment(lblFormula, ErrorIconAlignment.MiddleLeft)

        Try
            If txtCalc_Formula.Text = "" Then
                Throw New Exception("No formula defined")
            End If

            If txtCalc_Formula.Text.TrimStart(" "c).StartsWith("=") Then
                Throw New Exception("Does not require starting with '=' code.")
            End If

            ' test parse the formula
            Dim eval As New clMathFunctionParser
            eval.Formula = txtCalc_Formula.Text
            ' The allowed names are the same numeric, non-manual variables listed in the formula
            ' combo box.
            Dim sVariables(cboCalc_AddVariable.Items.Count - 1) As String
            For j As Integer = 0 To cboCalc_AddVariable.Items.Count - 1
                sVariables(j) = cboCalc_AddVariable.Items(j)
            Next

            If Not eval.CheckFormula(sVariables, sMsg) Then
                Throw New Exception(sMsg)
            Else
                btnCheckFormula.Image = imlFormulaCheck.Images("Tick.ico")
                btnTestFormula.Enabled = True

            End If

        Catch ex As Exception
            btnCheckFormula.Image = Nothing
            btnTestFormula.Enabled = False
            sMsg = ex.Message
            epErrorProvider.SetError(lblFormula, sMsg)
            Return False
        End Try

        ' The parser can report success yet leave a message, in which case this still returns
        ' False.
        Return sMsg = ""
    End Function
    ''' <summary>
    ''' Builds a new variable from the controls each time it is read. Average and derivative start
    ''' from a copy of the source variable with LabelInLog cleared. The shared fields set after the
    ''' mode branch overwrite what was copied, including Units, which comes from cboUnits as
    ''' HandlerDoCalc set it.
    ''' </summary>
    Public Property PerfVariable() As clPerfVariable
        Get
            Dim PerfVar As New clPerfVariable
            If rdbAvg.Checked Then
                PerfVar = mdcPV(cboAvg_ValueToAverage.Text).Copy
                PerfVar.LabelInLog = ""
                PerfVar.CalculationType = CalculatedPerfVarType.Average
                ' For source "BSP" and 30 seconds this gives BSP, the delimiter, then 30, and
                ' ";CENTERED" or ";PREVIOUS" is added next; the setter splits it again through
                ' TextFields.
                PerfVar.CalculationFormula = cboAvg_ValueToAverage.Text & PerfTextFields.C_MATH_FX_DEL & CStr(ucAvgTime.DurationSeconds)

                If cboAvg_Type.SelectedIndex = cboAvg_Type.Items.IndexOf("Centered") Then
                    PerfVar.CalculationFormula = PerfVar.CalculationFormula & ";CENTERED"
                Else
                    PerfVar.CalculationFormula = PerfVar.CalculationFormula & ";PREVIOUS"
                End If
            ElseIf rdbCalc.Checked Then
                PerfVar.CalculationType = CalculatedPerfVarType.Formula
                ' Line breaks become underscores, the same separator the Add buttons put between
                ' parts, so a multi-line formula is stored as one line.
                PerfVar.CalculationFormula = txtCalc_Formula.Text.Replace(vbCrLf, "_")
            ElseIf rdbDeriv.Checked Then
                Dim tempPerfVar As clPerfVariable
                tempPerfVar = Me.mdcPV(cboDeriv_ValueToDerive.Text)
                PerfVar = tempPerfVar.Copy
                PerfVar.LabelInLog = ""

                If Not String.IsNullOrEmpty(tempPerfVar.Units) Then
                    PerfVar.Units = tempPerfVar.Units & "/s"
                End If
                PerfVar.CalculationType = CalculatedPerfVarType.Derivative
                ' For source "BSP" this stores "DERIV(BSP)", which the setter strips back to
                ' "BSP".
                PerfVar.CalculationFormula = String.Format("DERIV({0})", cboDeriv_ValueToDerive.Text)
            End If
            PerfVar.Name = txtVarName.Text

            Select Case cboVarType.Text
                Case "Angle (180)"
                    PerfVar.VariableType = PerfVarTypeEnum.Angle180
                Case "Angle (360)"
                    PerfVar.VariableType = PerfVarTypeEnum.Angle360
                Case Else
                    PerfVar.VariableType = PerfVarTypeEnum.Scalar
            End Select

            PerfVar.CalculationOrder = numCalcOrder.Value
            PerfVar.Units = cboUnits.Text
            PerfVar.Decimals = cboDecimals.Text
            PerfVar.SignDependsOnTack = False
            ' A ghost flag is kept only if the checkbox was enabled, so it is always False when
            ' Initialize was given allowGhost False.
            PerfVar.IsGhost = chkGhostVariable.Enabled And chkGhostVariable.Checked
            PerfVar.InvertSign = False

            PerfVar.Comments = txtComments.Text
            Return PerfVar
        End Get
        Set(ByVal value As clPerfVariable)
            ' Handlers are suspended while the mode is set below, so the name and decimals set above
            ' are kept. HandlerDoCalc at the end can still replace the units.
            txtVarName.Text = value.Name
            Try
                numCalcOrder.Value = value.CalculationOrder
            Catch ex As Exception

            End Try

            Select Case value.VariableType
                Case PerfVarTypeEnum.Angle180
                    cboVarType.SelectedIndex = cboVarType.Items.IndexOf("Angle (180)")
                Case PerfVarTypeEnum.Angle360
                    cboVarType.SelectedIndex = cboVarType.Items.IndexOf("Angle (360)")
                Case Else
                    cboVarType.SelectedIndex = cboVarType.Items.IndexOf("Scalar")
            End Select

            ' A decimals value that is not in the list gives index -1, which leaves no decimals
            ' selected.
            cboDecimals.SelectedIndex = cboDecimals.Items.IndexOf(CStr(value.Decimals))


            ' Adds the units to the list first if they are not there, so the stored units stay
            ' selectable.
            SetUnits(value.Units)

            chkGhostVariable.Checked = chkGhostVariable.Enabled And value.IsGhost

            ' The previous state is saved and put back, so the setter works both before and after
            ' Initialize has cleared the flag.
            Dim bWasSuspended As Boolean = mbSuspendEventHandlers
            mbSuspendEventHandlers = True

            If value.CalculationType = CalculatedPerfVarType.Average Then
                rdbAvg.Checked = True
                ' Field 0 is the source name, field 1 the period in seconds and the optional field
                ' 2 the centred or previous choice.
                Dim sField() As String = value.TextFields
                cboAvg_ValueToAverage.SelectedIndex = cboAvg_ValueToAverage.Items.IndexOf(sField(0))
                ucAvgTime.DurationSeconds = CInt(sField(1))

                If UBound(sField) >= 2 Then
                    Try
                        If sField(2).ToLower = "centered" Then
                            cboAvg_Type.SelectedIndex = cboAvg_Type.Items.IndexOf("Centered")
                        Else
                            cboAvg_Type.SelectedIndex = cboAvg_Type.Items.IndexOf("Previous")
                        End If
                    Catch ex As Exception

                    End Try
                End If
            ElseIf value.CalculationType = CalculatedPerfVarType.Formula Then
                rdbCalc.Checked = True
                txtCalc_Formula.Text = value.CalculationFormula
            ElseIf value.CalculationType = CalculatedPerfVarType.Derivative Then
                rdbDeriv.Checked = True
                ' "DERIV(BSP)" becomes "BSP"; a name that is not in the list gives index -1 and
                ' clears the selection.
                Dim sTemp As String = value.CalculationFormula.Replace("DERIV(", "").TrimEnd(")"c)
                Try
                    cboDeriv_ValueToDerive.SelectedIndex = cboDeriv_ValueToDerive.Items.IndexOf(sTemp)
                Catch ex As Exception

                End Try
            End If

            mbSuspendEventHandlers = bWasSuspended

            txtComments.Text = value.Comments

            HandlerDoCalc()

        End Set
    End Property
    ''' <summary>
    ''' Unknown units such as "kn/s" are appended to the list so that selecting them never gives
    ''' index -1.
    ''' </summary>
    Private Sub SetUnits(ByVal sUnits As String)
        If Not cboUnits.Items.Contains(sUnits) Then
            cboUnits.Items.Add(sUnits)
        End If
        cboUnits.SelectedIndex = cboUnits.Items.IndexOf(sUnits)
    End Sub
#Region " Handlers for Validation "
    Private Sub HandlerValidate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub
#End Region


    ''' <summary>
    ''' On a failed check the message is shown and the dialog stays open with DialogResult still
    ''' Cancel.
    ''' </summary>
    Private Sub HandlerOk(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Dim sMsg As String = ""

        ' validate for all settings
        If Not ValidateSettings(sMsg) Then
            MsgBox(sMsg, MsgBoxStyle.Critical, "New Variable")
            Exit Sub
        End If

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub Handlerclosing(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click

        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


    ''' <summary>
    ''' CheckedChanged fires on the button being cleared as well as the one being set; only the
    ''' newly checked one acts. Calling its fill handler makes the name and decimals follow the
    ''' current source.
    ''' </summary>
    Private Sub HandlersExpandingAndCollapsing(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdbAvg.CheckedChanged, rdbCalc.CheckedChanged, rdbDeriv.CheckedChanged
        If mbSuspendEventHandlers Then Exit Sub

        If DirectCast(sender, RadioButton).Checked Then
            If sender Is rdbAvg Then
                HandlerFillAvgVar(cboAvg_ValueToAverage, Nothing)
            ElseIf sender Is rdbDeriv Then
                HandlerFillDerivVar(cboDeriv_ValueToDerive, Nothing)
            End If
            HandlerDoCalc()
        End If

    End Sub
#Region " formula handlers "
    Private Sub HandlerAddVariable(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCalc_AddVariable.Click
        ' Parts are joined with "_", so adding "BSP" to "A" gives "A_BSP".
        txtCalc_Formula.Text = txtCalc_Formula.Text & "_" & cboCalc_AddVariable.Text
    End Sub

    Private Sub HandlerAddFormula(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCalc_AddFormula.Click
        Dim sFunction As String = cboCalc_AddFormula.Text
        If sFunction.Contains(PerfConstants.C_VARIABLEHOLDER) Then
            ' The function template's placeholder is replaced with the variable currently chosen
            ' in the add-variable combo.
            sFunction = sFunction.Replace(PerfConstants.C_VARIABLEHOLDER, PerfConstants.C_MATH_FXCOMMAVARNAME & cboCalc_AddVariable.Text)
        End If
        txtCalc_Formula.Text = txtCalc_Formula.Text & "_" & sFunction
    End Sub

    Private Sub HandlerCheckFormula(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCheckFormula.Click
        Dim sMsg As String = ""
        If CheckFormula(sMsg) Then

            Dim result As MsgBoxResult
            result = MsgBox("Formula is valid!", MsgBoxStyle.Information, "Test Formula")
            Exit Sub
        Else
            Dim result As MsgBoxResult
            result = MsgBox("Formula is invalid,3" & vbCrLf & "Reason: " & sMsg, MsgBoxStyle.Exclamation, "Test Formula")
            Exit Sub
        End If
    End Sub
    Private Sub Handlerkeyup(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCalc_Formula.KeyUp
        Dim sMsg As String = ""
        ' Rechecking on each key release keeps the tick, the Test button and the error icon in
        ' step with the text as it is typed.
        Dim bIsValid As Boolean = CheckFormula(sMsg)

    End Sub
    Private Sub HandlerTestFormula(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTestFormula.Click

        Dim frmTest As New CommonFilesUtil.dlgCalculationFormulaTester
        With frmTest
            .StartPosition = FormStartPosition.CenterParent

            Dim eval As New CommonFilesUtil.JalneRel.clMathFunctionParser
            eval.Formula = txtCalc_Formula.Text
            .Initialize(eval, mdValues)
            .ShowDialog()
            ' The tester's value table is kept so the next test starts from the values last
            ' entered.
            mdValues = .ValuesTable
            .Dispose()
        End With
    End Sub

    Private Sub HandlerExplainFormula(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExplaniFormula.Click
        If cboCalc_AddFormula.Text = "" Then Exit Sub

        Dim eval As New CommonFilesUtil.JalneRel.clMathFunctionParser.clEvalFunctions
        If eval.AllFunctionSyntax.Contains(cboCalc_AddFormula.Text) Then
            ' The help text is read from the same position as the syntax, so the two arrays are
            ' used as parallel lists.
            Dim nIndex As Integer = Array.IndexOf(eval.AllFunctionSyntax, cboCalc_AddFormula.Text)
            MsgBox(cboCalc_AddFormula.Text & ": " & eval.AllFunctionHelp(nIndex), MsgBoxStyle.Information, "Function Help")

        End If
    End Sub
#End Region

#Region " Derivative handler "
    Private Sub HandlerFillDerivVar(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDeriv_ValueToDerive.SelectedIndexChanged
        If mbSuspendEventHandlers Then Exit Sub

        ' The suggested name is the source name plus "_DERIV", so "BSP" gives "BSP_DERIV" and any
        ' name typed earlier is overwritten.
        txtVarName.Text = cboDeriv_ValueToDerive.Text & "_DERIV"

        If mdcPV.ContainsKey(cboDeriv_ValueToDerive.Text) Then
            Try
                ' Decimals are copied from the source variable; a value not in the list gives
                ' index -1 and clears the selection.
                Dim i As Integer = cboDecimals.Items.IndexOf(mdcPV.Item(cboDeriv_ValueToDerive.Text).Decimals.ToString)
                cboDecimals.SelectedIndex = i
            Catch ex As Exception

            End Try
        End If

        ' call modifications/adjustments that occur as a result of the selection
        HandlerDoCalc()
    End Sub

#End Region

#Region " Average handlers "

    Private Sub HandlerFillAvgVar(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboAvg_ValueToAverage.SelectedIndexChanged
        If mbSuspendEventHandlers Then Exit Sub

        ' Unlike the derivative handler this copies only the decimals and keeps the name the user
        ' typed.
        If mdcPV.ContainsKey(cboAvg_ValueToAverage.Text) Then
            Try
                Dim i As Integer = cboDecimals.Items.IndexOf(mdcPV.Item(cboAvg_ValueToAverage.Text).Decimals.ToString)
                cboDecimals.SelectedIndex = i
            Catch ex As Exception

            End Try
        End If

        ' call modifications/adjustments that occur as a result of the selection
        HandlerDoCalc()
    End Sub

#End Region




End Class
