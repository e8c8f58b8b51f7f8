<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class CalcEditorForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents btnOk As Button
    Friend WithEvents Cancel_Button As Button
    Friend WithEvents cboCalc_Decimals As ComboBox
    Friend WithEvents Label4 As Label
    Friend WithEvents txtCalc_Name As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents cboCalc_Type As ComboBox
    Friend WithEvents Label7 As Label
    Friend WithEvents txtCalc_Formula As TextBox
    Friend WithEvents lblFormula As Label
    Friend WithEvents cboCalc_AddVariable As ComboBox
    Friend WithEvents Label10 As Label
    Friend WithEvents btnCalc_AddVariable As Button
    Friend WithEvents Label11 As Label
    Friend WithEvents cboCalc_AddFormula As ComboBox
    Friend WithEvents btnCalc_AddFormula As Button
    Friend WithEvents btnTestFormula As Button
    Friend WithEvents btnCheckFormula As Button
    Friend WithEvents imlFormulaCheck As ImageList
    Friend WithEvents epErrorProvider As ErrorProvider
    Friend WithEvents btnExplaniFormula As Button
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.TableLayoutPanel1 = New TableLayoutPanel()
        Me.btnOk = New Button()
        Me.Cancel_Button = New Button()
        Me.cboCalc_Decimals = New ComboBox()
        Me.Label4 = New Label()
        Me.txtCalc_Name = New TextBox()
        Me.Label5 = New Label()
        Me.cboCalc_Type = New ComboBox()
        Me.Label7 = New Label()
        Me.txtCalc_Formula = New TextBox()
        Me.lblFormula = New Label()
        Me.cboCalc_AddVariable = New ComboBox()
        Me.Label10 = New Label()
        Me.btnCalc_AddVariable = New Button()
        Me.Label11 = New Label()
        Me.cboCalc_AddFormula = New ComboBox()
        Me.btnCalc_AddFormula = New Button()
        Me.btnTestFormula = New Button()
        Me.btnCheckFormula = New Button()
        Me.imlFormulaCheck = New ImageList(Me.components)
        Me.epErrorProvider = New ErrorProvider(Me.components)
        Me.btnExplaniFormula = New Button()
        Me.SuspendLayout()
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Text = "OK"
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Text = "Cancel"
        Me.cboCalc_Decimals.Name = "cboCalc_Decimals"
        Me.Label4.Name = "Label4"
        Me.Label4.Text = "Name"
        Me.Label4.AutoSize = True
        Me.txtCalc_Name.Name = "txtCalc_Name"
        Me.Label5.Name = "Label5"
        Me.Label5.Text = "Type"
        Me.Label5.AutoSize = True
        Me.cboCalc_Type.Name = "cboCalc_Type"
        Me.Label7.Name = "Label7"
        Me.Label7.Text = "Decimals"
        Me.Label7.AutoSize = True
        Me.txtCalc_Formula.Name = "txtCalc_Formula"
        Me.lblFormula.Name = "lblFormula"
        Me.lblFormula.Text = "Formula"
        Me.lblFormula.AutoSize = True
        Me.cboCalc_AddVariable.Name = "cboCalc_AddVariable"
        Me.Label10.Name = "Label10"
        Me.Label10.Text = "Variable"
        Me.Label10.AutoSize = True
        Me.btnCalc_AddVariable.Name = "btnCalc_AddVariable"
        Me.btnCalc_AddVariable.Text = "Add"
        Me.Label11.Name = "Label11"
        Me.Label11.Text = "Function"
        Me.Label11.AutoSize = True
        Me.cboCalc_AddFormula.Name = "cboCalc_AddFormula"
        Me.btnCalc_AddFormula.Name = "btnCalc_AddFormula"
        Me.btnCalc_AddFormula.Text = "Add"
        Me.btnTestFormula.Name = "btnTestFormula"
        Me.btnTestFormula.Text = "Test Formula"
        Me.btnCheckFormula.Name = "btnCheckFormula"
        Me.btnCheckFormula.Text = "Check Formula"
        Me.btnExplaniFormula.Name = "btnExplaniFormula"
        Me.btnExplaniFormula.Text = "Explain Formula"
        Me.Label4.Location = New System.Drawing.Point(8, 8)
        Me.Label4.Size = New System.Drawing.Size(110, 20)
        Me.Controls.Add(Me.Label4)
        Me.txtCalc_Name.Location = New System.Drawing.Point(124, 8)
        Me.txtCalc_Name.Size = New System.Drawing.Size(200, 22)
        Me.Controls.Add(Me.txtCalc_Name)
        Me.Label5.Location = New System.Drawing.Point(330, 8)
        Me.Label5.Size = New System.Drawing.Size(110, 20)
        Me.Controls.Add(Me.Label5)
        Me.cboCalc_Type.Location = New System.Drawing.Point(446, 8)
        Me.cboCalc_Type.Size = New System.Drawing.Size(160, 22)
        Me.Controls.Add(Me.cboCalc_Type)
        Me.Label7.Location = New System.Drawing.Point(612, 8)
        Me.Label7.Size = New System.Drawing.Size(110, 20)
        Me.Controls.Add(Me.Label7)
        Me.cboCalc_Decimals.Location = New System.Drawing.Point(8, 36)
        Me.cboCalc_Decimals.Size = New System.Drawing.Size(160, 22)
        Me.Controls.Add(Me.cboCalc_Decimals)
        Me.lblFormula.Location = New System.Drawing.Point(174, 36)
        Me.lblFormula.Size = New System.Drawing.Size(110, 20)
        Me.Controls.Add(Me.lblFormula)
        Me.txtCalc_Formula.Location = New System.Drawing.Point(290, 36)
        Me.txtCalc_Formula.Size = New System.Drawing.Size(400, 80)
        Me.txtCalc_Formula.Multiline = True
        Me.txtCalc_Formula.ScrollBars = ScrollBars.Vertical
        Me.Controls.Add(Me.txtCalc_Formula)
        Me.Label10.Location = New System.Drawing.Point(8, 122)
        Me.Label10.Size = New System.Drawing.Size(110, 20)
        Me.Controls.Add(Me.Label10)
        Me.cboCalc_AddVariable.Location = New System.Drawing.Point(124, 122)
        Me.cboCalc_AddVariable.Size = New System.Drawing.Size(160, 22)
        Me.Controls.Add(Me.cboCalc_AddVariable)
        Me.btnCalc_AddVariable.Location = New System.Drawing.Point(290, 122)
        Me.btnCalc_AddVariable.Size = New System.Drawing.Size(110, 26)
        Me.Controls.Add(Me.btnCalc_AddVariable)
        Me.Label11.Location = New System.Drawing.Point(406, 122)
        Me.Label11.Size = New System.Drawing.Size(110, 20)
        Me.Controls.Add(Me.Label11)
        Me.cboCalc_AddFormula.Location = New System.Drawing.Point(522, 122)
        Me.cboCalc_AddFormula.Size = New System.Drawing.Size(160, 22)
        Me.Controls.Add(Me.cboCalc_AddFormula)
        Me.btnCalc_AddFormula.Location = New System.Drawing.Point(8, 154)
        Me.btnCalc_AddFormula.Size = New System.Drawing.Size(110, 26)
        Me.Controls.Add(Me.btnCalc_AddFormula)
        Me.btnCheckFormula.Location = New System.Drawing.Point(124, 154)
        Me.btnCheckFormula.Size = New System.Drawing.Size(110, 26)
        Me.Controls.Add(Me.btnCheckFormula)
        Me.btnTestFormula.Location = New System.Drawing.Point(240, 154)
        Me.btnTestFormula.Size = New System.Drawing.Size(110, 26)
        Me.Controls.Add(Me.btnTestFormula)
        Me.btnExplaniFormula.Location = New System.Drawing.Point(356, 154)
        Me.btnExplaniFormula.Size = New System.Drawing.Size(110, 26)
        Me.Controls.Add(Me.btnExplaniFormula)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.GrowStyle = TableLayoutPanelGrowStyle.AddRows
        Me.TableLayoutPanel1.AutoSize = True
        Me.btnOk.Size = New System.Drawing.Size(110, 26)
        Me.TableLayoutPanel1.Controls.Add(Me.btnOk)
        Me.Cancel_Button.Size = New System.Drawing.Size(110, 26)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(472, 154)
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(260, 40)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.cboCalc_Type.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cboCalc_Type.Items.AddRange(New Object() {StringTable.GetString(1068), StringTable.GetString(1081), StringTable.GetString(1098)})
        Me.cboCalc_Decimals.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cboCalc_Decimals.Items.AddRange(New Object() {"0", "1", "2", "3", "4", "5", "6"})
        Me.btnOk.DialogResult = DialogResult.OK
        Me.Cancel_Button.DialogResult = DialogResult.Cancel
        Me.ClientSize = New System.Drawing.Size(738, 204)
        Me.AutoScroll = True
        Me.Text = "Calculated Variable"
        Me.Name = "CalcEditorForm"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
