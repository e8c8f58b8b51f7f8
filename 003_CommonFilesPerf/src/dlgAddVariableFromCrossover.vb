Imports CommonFilesUtil
Imports CommonFilesPerf.PerformanceObjects

''' <summary>
''' Adds a variable that takes, at each point, the crossover element holding its wind (the
''' configuration manager's "add crossover variable" button): its name and the group of elements of
''' the crossover chart file. No file of the repository held this dialog; it has the members its
''' caller uses. The formula is the group's name, then "-" and its elements (the variable's values).
''' </summary>
Public Class dlgAddVariableFromCrossover
    Inherits Form

    Private ReadOnly txtVarName As New TextBox With {.Name = "txtVarName", .Left = 120, .Top = 12, .Width = 240}
    Private ReadOnly cboGroup As New ComboBox With {.Name = "cboGroup", .Left = 120, .Top = 42, .Width = 240, .DropDownStyle = ComboBoxStyle.DropDownList}
    Private WithEvents btnOk As New Button With {.Name = "btnOk", .Text = "OK", .Left = 170, .Top = 80, .Width = 90}
    Private ReadOnly Cancel_Button As New Button With {.Name = "Cancel_Button", .Text = "Cancel", .Left = 270, .Top = 80, .Width = 90, .DialogResult = DialogResult.Cancel}
    Private mElements As New List(Of clCrossoverElement)
    Private mNamesInUse As List(Of String)

    Public Sub New()
        Text = "Variable from crossover chart"
        ClientSize = New Size(380, 115)
        FormBorderStyle = FormBorderStyle.FixedDialog
        AcceptButton = btnOk
        CancelButton = Cancel_Button
        Controls.AddRange({New Label With {.Text = "Name", .Left = 12, .Top = 15}, txtVarName,
                           New Label With {.Text = "Element group", .Left = 12, .Top = 45}, cboGroup, btnOk, Cancel_Button})
    End Sub

    ''' <summary>
    ''' xoFile: the crossover chart file (relative to folder_ when not rooted); namesInUse: names a
    ''' new variable may not take.
    ''' </summary>
    Public Sub Initialize(ByVal xoFile As String, ByVal folder_ As String, ByVal namesInUse As List(Of String), ByVal allowGhost As Boolean)
        mNamesInUse = namesInUse
        Dim sErr As String = ""
        If xoFile <> "" Then mElements = modCrossoverUtilities.ReadXOElementsFromXMLFile(IO.Path.Combine(folder_, xoFile), sErr)
        cboGroup.Items.AddRange(mElements.Select(Function(x) x.GroupName).Distinct.ToArray)
        If cboGroup.Items.Count > 0 Then cboGroup.SelectedIndex = 0
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Dim sMsg As String = ""
        If txtVarName.Text = "" OrElse HasIllegalCharacter(txtVarName.Text, PerfConstants.PERFVAR_VALID_CHARS) Then
            sMsg = "Enter a name made of letters, digits, '_' and '%'."
        ElseIf mNamesInUse.Contains(txtVarName.Text) Then
            sMsg = "Variable name already exists."
        ElseIf cboGroup.Text = "" Then
            sMsg = "The crossover chart has no elements."
        End If
        If sMsg <> "" Then
            MsgBox(sMsg, MsgBoxStyle.Critical, Text)
            Exit Sub
        End If
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Public ReadOnly Property PerfVariable As clPerfVariable
        Get
            Dim elementNames = mElements.Where(Function(x) x.GroupName = cboGroup.Text).Select(Function(x) x.ElementName)
            Return New clPerfVariable With {.Name = txtVarName.Text, .CalculationType = CalculatedPerfVarType.Crossover, .VariableType = PerfVarTypeEnum.FromList,
                                            .CalculationFormula = cboGroup.Text & "-" & String.Join(clPerformanceLog.XML_TEXTFIELD_SEPARATOR, elementNames)}
        End Get
    End Property
End Class
