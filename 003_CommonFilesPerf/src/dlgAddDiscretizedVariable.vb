' Builds a clPerfVarDiscretize from a numeric source variable and a comma-separated list of steps.
' The constructor keeps only the numeric entries of the variable dictionary, fills the combo box
' and proposes a unique name; if there is nothing to choose, it disables every control except
' Cancel. The bFirstLoading flag keeps the change handlers quiet while the constructor or the
' PerfVariable setter fills the controls. checkAllInfo validates the steps and shows errors on the
' step label, and OK closes the dialog only once that check passes.
Imports System.Windows.Forms
Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesUtil.modUtilities
Imports CommonFilesUtil

Public Class dlgAddDiscretizedVariable

    ''' <summary>
    ''' Keyed by variable name; it supplies the combo entries, the name collisions and the Decimals
    ''' and VariableType for the auto-step dialog.
    ''' </summary>
    Private PV_dict As Dictionary(Of String, clPerfVariable)
    ''' <summary>
    ''' While True, the SelectedIndexChanged and CheckedChanged handlers return at once, so filling
    ''' controls neither regenerates the name nor revalidates half-set data.
    ''' </summary>
    Private bFirstLoading As Boolean = True
    ''' <summary>
    ''' Extra names the default name must avoid; it stays an empty list when Nothing is passed.
    ''' </summary>
    Dim namesInUse As New List(Of String)

    Public Sub New(ByVal dcPV_ As Dictionary(Of String, clPerfVariable), ByVal namesInUse_ As List(Of String), ByVal ico_ As Icon)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Icon = ico_

        If Not IsNothing(namesInUse_) Then namesInUse = namesInUse_

        PV_dict = dcPV_
        ' A missing or empty dictionary leaves only Cancel enabled, and bFirstLoading stays True.
        If IsNothing(PV_dict) = True OrElse PV_dict.Count = 0 Then
            For Each ctl As Control In Me.Controls
                Try
                    ctl.Enabled = False
                Catch ex As Exception
                End Try
            Next

            Cancel_Button.Enabled = True

            Exit Sub
        End If

        ' Non-numeric variables are removed from a separate copy, so iterating PV_dict.Keys while
        ' removing is allowed.
        Dim PVnames = (From itm In PV_dict Select itm.Key).ToList
        For Each nm As String In PV_dict.Keys
            If PV_dict(nm).IsNumeric = False Then PVnames.Remove(nm)
        Next
        PVnames.Sort()

        If PVnames.Count = 0 Then
            For Each ctl As Control In Me.Controls
                Try
                    ctl.Enabled = False
                Catch ex As Exception
                End Try
            Next

            Cancel_Button.Enabled = True

            Exit Sub

        End If

        cboVar.Items.AddRange(PVnames.ToArray)
        ' This fires SelectedIndexChanged, but bFirstLoading is still True, so the name is created
        ' explicitly below.
        cboVar.SelectedIndex = 0

        createDefaultName()

        bFirstLoading = False

        ' Closing by any route other than OK reports Cancel.
        Me.DialogResult = DialogResult.Cancel

    End Sub

    Public Property PerfVariable() As clPerfVarDiscretize
        Get
            ' Non-numeric entries are skipped, Abs replaces each value by its magnitude, and
            ' duplicates are dropped before sorting, so "3,-1,1" with Abs checked gives 1,3.
            Dim steps As New List(Of Double)
            Try
                Dim sSteps = Split(txtVarStep.Text, ",")
                For ip = 0 To UBound(sSteps)
                    If IsNumeric(sSteps(ip)) Then
                        Dim y As Double = Double.Parse(sSteps(ip), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture)
                        If chkVarAbs.Checked Then y = Math.Abs(y)
                        If steps.Contains(y) = False Then steps.Add(y)
                    End If
                Next
                steps.Sort()
            Catch ex As Exception

            End Try

            Dim PV_ As New clPerfVarDiscretize(txtVariableName.Text, cboVar.Text, steps, chkVarAbs.Checked, txtComments.Text)

            Return PV_
        End Get
        Set(ByVal pv_ As clPerfVarDiscretize)
            ' This stops the combo and checkbox handlers from overwriting pv_.Name with a
            ' generated default.
            bFirstLoading = True

            txtVariableName.Text = pv_.Name

            ' If pv_.DiscretizedVar is not in the list, the first entry stays selected.
            If cboVar.Items.Count > 0 Then cboVar.SelectedIndex = 0
            If cboVar.Items.Contains(pv_.DiscretizedVar) Then cboVar.SelectedIndex = cboVar.Items.IndexOf(pv_.DiscretizedVar)

            chkVarAbs.Checked = pv_.Abs
            txtComments.Text = pv_.comments

            ' The steps are written with the invariant culture, matching the parse in the getter.
            txtVarStep.Text = String.Join(",", pv_.Steps.Select(Function(s) s.ToString(System.Globalization.CultureInfo.InvariantCulture)))

            bFirstLoading = False

            Dim msg_ As String = ""
            ' Validation runs here only to show any error icon at once; its result is ignored.
            checkAllInfo(msg_)

        End Set
    End Property

    ''' <summary>
    ''' Tries "&lt;var&gt; (Discrete)", then "&lt;var&gt; (Discrete)2", "(Discrete)3" and so on
    ''' until the name is in neither PV_dict nor namesInUse.
    ''' </summary>
    Private Sub createDefaultName()
        Dim iID As Integer = 1
        Dim sName As String = cboVar.Text & " (Discrete)"

        Do While (PV_dict.ContainsKey(sName) = True) Or (namesInUse.Contains(sName) = True)
            iID += 1
            sName = cboVar.Text & " (Discrete)" & iID
        Loop

        txtVariableName.Text = sName

    End Sub

    ''' <summary>
    ''' Collects every step problem into msg, each from a resource string given vbNewLine, and
    ''' returns True only when msg stays empty. It also rewrites txtVarStep.Text.
    ''' </summary>
    Private Function checkAllInfo(ByRef msg As String) As Boolean
        msg = ""
        epErrorProvider.Clear()

        ' added 9/18/2018 to remove illegal character (" , " ' ")
        txtVarStep.Text = RemoveIllegalCharacters(txtVarStep.Text)

        '' steps
        If txtVarStep.Text = "" Then
            msg = "Please specify variable steps"

            checkAllInfo = False
            Exit Function
        End If

        Dim steps = Split(txtVarStep.Text, ",")
        ' A single entry such as "5" fails here before any number check.
        If IsNothing(steps) = True OrElse steps.Length <= 1 Then
            msg = "At least two or more steps must be specified. Multiple steps should be separated by commas."

            checkAllInfo = False
            Exit Function
        End If

        Dim lstValues As New List(Of Double)
        For ip = 0 To UBound(steps)
            If IsNumeric(steps(ip)) = False Then
                msg &= String.Format(ResourceManager_PerformanceObjects.GetString("dlgAddDiscretizedVar_checkAllInfo_Err1"), vbNewLine, steps(ip))
            ElseIf lstValues.Contains(steps(ip)) Then
                msg &= String.Format(ResourceManager_PerformanceObjects.GetString("dlgAddDiscretizedVar_checkAllInfo_Err2"), vbNewLine, steps(ip))
            ElseIf (chkVarAbs.Checked = True) AndAlso (steps(ip) < 0) Then
                msg &= String.Format(ResourceManager_PerformanceObjects.GetString("dlgAddDiscretizedVar_checkAllInfo_Err3"), vbNewLine, steps(ip))
            Else
                lstValues.Add(steps(ip))
            End If
        Next

        lstValues.Sort()

        ' Example: "a,b" yields two non-numeric errors plus this one.
        If lstValues.Count <= 1 Then
            msg &= String.Format(ResourceManager_PerformanceObjects.GetString("dlgAddDiscretizedVar_checkAllInfo_Err4"), vbNewLine)
        End If

        ' Leading CR then LF characters are trimmed so a message that begins with the vbNewLine
        ' argument does not open with a blank line.
        msg = msg.TrimStart(vbCr)
        msg = msg.TrimStart(vbLf)
        If msg <> "" Then
            epErrorProvider.SetIconAlignment(lblVarStep, ErrorIconAlignment.MiddleLeft)
            epErrorProvider.SetError(lblVarStep, msg)
        End If

        checkAllInfo = msg = ""

    End Function

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        Dim msg As String = ""
        ' When invalid, the dialog stays open and shows all collected errors.
        If checkAllInfo(msg) = False Then

            MsgBox(msg, MsgBoxStyle.Critical, ResourceManager_CommonFiles.GetString("CaptionAttention"))
            Exit Sub
        End If

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub cboVar_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboVar.SelectedIndexChanged

        If bFirstLoading = True Then Exit Sub

        createDefaultName()
        Dim msg As String = ""
        checkAllInfo(msg)

    End Sub

    Private Sub chkVarAbs_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkVarAbs.CheckedChanged

        If bFirstLoading = True Then Exit Sub
        epErrorProvider.Clear()
        Dim msg As String = ""

        ' Toggling Abs can make negative steps invalid, so the steps are revalidated.
        checkAllInfo(msg)

    End Sub

    Private Sub btnVarStep_Auto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVarStep_Auto.Click

        epErrorProvider.Clear()

        ' The combo text must be a key of PV_dict; the auto dialog gets that variable's Decimals,
        ' whether it is Angle180 or Angle360, and the Abs state.
        Dim dlg As New CommonFilesUtil.dlgDiscretizeNumericValue(PV_dict(cboVar.Text).Decimals, PV_dict(cboVar.Text).VariableType = PerfVarTypeEnum.Angle180, PV_dict(cboVar.Text).VariableType = PerfVarTypeEnum.Angle360, chkVarAbs.Checked)

        dlg.StartPosition = FormStartPosition.CenterParent
        If dlg.ShowDialog <> DialogResult.Cancel Then
            ' The returned values are joined as an invariant-culture comma list and then validated
            ' like typed input.
            txtVarStep.Text = String.Join(",", dlg.Values.Select(Function(v) v.ToString(System.Globalization.CultureInfo.InvariantCulture)))
            Dim msg As String = ""
            checkAllInfo(msg)
        End If

    End Sub

End Class
