Imports CommonFilesUtil
Imports CommonFilesPerf.PerformanceObjects

''' <summary>
''' Adds a variable read from a table file (frmConfigFileManager's "add table variable" button): its
''' name, the variable the table is looked up with, and the file, which stays linked (the data is
''' read from it when the variable is computed). No file of the repository held this dialog; it has
''' the members its caller uses.
''' </summary>
Public Class dlgAddVariableFromTable
    Inherits Form

    Private ReadOnly txtVarName As New TextBox With {.Name = "txtVarName", .Left = 120, .Top = 12, .Width = 240}
    Private ReadOnly cboPredictVar As New ComboBox With {.Name = "cboPredictVar", .Left = 120, .Top = 42, .Width = 240, .DropDownStyle = ComboBoxStyle.DropDownList}
    Private ReadOnly txtTableFile As New TextBox With {.Name = "txtTableFile", .Left = 120, .Top = 72, .Width = 240}
    Private WithEvents btnBrowse As New Button With {.Name = "btnBrowse", .Text = "...", .Left = 366, .Top = 70, .Width = 30}
    Private WithEvents btnOk As New Button With {.Name = "btnOk", .Text = "OK", .Left = 200, .Top = 110, .Width = 90}
    Private ReadOnly Cancel_Button As New Button With {.Name = "Cancel_Button", .Text = "Cancel", .Left = 300, .Top = 110, .Width = 90, .DialogResult = DialogResult.Cancel}
    Private mdcPV As Dictionary(Of String, clPerfVariable)
    Private meh As clErrorHandling

    Public Property CalculationOrder As Integer
    ''' <summary>
    ''' The folder of the last table file chosen.
    ''' </summary>
    Public Property DefaultFolder As String = ""

    Public Sub New()
        Text = "Variable from table"
        ClientSize = New Size(410, 145)
        FormBorderStyle = FormBorderStyle.FixedDialog
        AcceptButton = btnOk
        CancelButton = Cancel_Button
        Controls.AddRange({New Label With {.Text = "Name", .Left = 12, .Top = 15}, txtVarName,
                           New Label With {.Text = "Look up with", .Left = 12, .Top = 45}, cboPredictVar,
                           New Label With {.Text = "Table file", .Left = 12, .Top = 75}, txtTableFile, btnBrowse, btnOk, Cancel_Button})
    End Sub

    ''' <summary>
    ''' dcPV_: the variables the table may be looked up with; folder_: where the file dialog opens.
    ''' </summary>
    Public Sub Initialize(ByVal dcPV_ As Dictionary(Of String, clPerfVariable), ByVal folder_ As String, ByVal allowGhost As Boolean, ByVal eh_ As clErrorHandling)
        mdcPV = dcPV_
        meh = eh_
        DefaultFolder = folder_
        cboPredictVar.Items.AddRange(mdcPV.Keys.OrderBy(Function(k) k).ToArray)
        If cboPredictVar.Items.Count > 0 Then cboPredictVar.SelectedIndex = 0
    End Sub

    Private Sub btnBrowse_Click(sender As Object, e As EventArgs) Handles btnBrowse.Click
        Using ofd As New OpenFileDialog With {.InitialDirectory = DefaultFolder}
            If ofd.ShowDialog() = DialogResult.Cancel Then Exit Sub
            txtTableFile.Text = ofd.FileName
        End Using
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Dim sMsg As String = ""
        If txtVarName.Text = "" OrElse HasIllegalCharacter(txtVarName.Text, PerfConstants.PERFVAR_VALID_CHARS) Then
            sMsg = "Enter a name made of letters, digits, '_' and '%'."
        ElseIf mdcPV.ContainsKey(txtVarName.Text) Then
            sMsg = "Variable name already exists."
        ElseIf cboPredictVar.Text = "" Then
            sMsg = "Choose the variable the table is looked up with."
        ElseIf Not IO.File.Exists(txtTableFile.Text) Then
            sMsg = "The table file does not exist."
        End If
        If sMsg <> "" Then
            MsgBox(sMsg, MsgBoxStyle.Critical, Text)
            Exit Sub
        End If
        DefaultFolder = IO.Path.GetDirectoryName(txtTableFile.Text)
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Public ReadOnly Property PerfVariable As clPerfVariable
        Get
            Dim table As New clPerfVarFromTable With {.TableType = clPerfVarFromTable.TableTypeEnum.Table1D, .PredictVarNames = {cboPredictVar.Text},
                                                      .FileName = txtTableFile.Text, .HardLinkFile = True}
            Return New clPerfVariable With {.Name = txtVarName.Text, .CalculationType = CalculatedPerfVarType.FromTable, .CalculationFormula = table.ToText,
                                            .CalculationOrder = CalculationOrder, .VariableType = PerfVarTypeEnum.Scalar, .PerfVarFromTable = table}
        End Get
    End Property
End Class
