<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class VariableEditorForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If components IsNot Nothing Then
                    components.Dispose()
                End If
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
    Friend WithEvents txtName As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents cboVariable As ComboBox
    Friend WithEvents Label10 As Label
    Friend WithEvents epErrorProvider As ErrorProvider
    Friend WithEvents Label1 As Label
    Friend WithEvents txtDefaultValue As TextBox
    Friend WithEvents lblMapping As Label
    Friend WithEvents igMap As TenTec.Windows.iGridLib.iGrid
    Friend WithEvents txtComments As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents btnAddRow As Button
    Friend WithEvents btnCleanUp As Button
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.TableLayoutPanel1 = New TableLayoutPanel()
        Me.btnOk = New Button()
        Me.Cancel_Button = New Button()
        Me.txtName = New TextBox()
        Me.Label5 = New Label()
        Me.cboVariable = New ComboBox()
        Me.Label10 = New Label()
        Me.epErrorProvider = New ErrorProvider(Me.components)
        Me.Label1 = New Label()
        Me.txtDefaultValue = New TextBox()
        Me.lblMapping = New Label()
        Me.igMap = New TenTec.Windows.iGridLib.iGrid()
        Me.txtComments = New TextBox()
        Me.Label3 = New Label()
        Me.btnAddRow = New Button()
        Me.btnCleanUp = New Button()
        Me.SuspendLayout()
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Text = "OK"
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Text = "Cancel"
        Me.txtName.Name = "txtName"
        Me.Label5.Name = "Label5"
        Me.Label5.Text = "Name"
        Me.Label5.AutoSize = True
        Me.cboVariable.Name = "cboVariable"
        Me.Label10.Name = "Label10"
        Me.Label10.Text = "Text variable"
        Me.Label10.AutoSize = True
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Default value"
        Me.Label1.AutoSize = True
        Me.txtDefaultValue.Name = "txtDefaultValue"
        Me.lblMapping.Name = "lblMapping"
        Me.lblMapping.Text = "Text → number"
        Me.lblMapping.AutoSize = True
        Me.igMap.Name = "igMap"
        Me.txtComments.Name = "txtComments"
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "Comments"
        Me.Label3.AutoSize = True
        Me.btnAddRow.Name = "btnAddRow"
        Me.btnAddRow.Text = "Add Row"
        Me.btnCleanUp.Name = "btnCleanUp"
        Me.btnCleanUp.Text = "Clear"
        Me.Label5.Location = New System.Drawing.Point(8, 8)
        Me.Label5.Size = New System.Drawing.Size(110, 20)
        Me.Controls.Add(Me.Label5)
        Me.txtName.Location = New System.Drawing.Point(124, 8)
        Me.txtName.Size = New System.Drawing.Size(200, 22)
        Me.Controls.Add(Me.txtName)
        Me.Label10.Location = New System.Drawing.Point(330, 8)
        Me.Label10.Size = New System.Drawing.Size(110, 20)
        Me.Controls.Add(Me.Label10)
        Me.cboVariable.Location = New System.Drawing.Point(446, 8)
        Me.cboVariable.Size = New System.Drawing.Size(160, 22)
        Me.Controls.Add(Me.cboVariable)
        Me.Label1.Location = New System.Drawing.Point(612, 8)
        Me.Label1.Size = New System.Drawing.Size(110, 20)
        Me.Controls.Add(Me.Label1)
        Me.txtDefaultValue.Location = New System.Drawing.Point(8, 36)
        Me.txtDefaultValue.Size = New System.Drawing.Size(200, 22)
        Me.Controls.Add(Me.txtDefaultValue)
        Me.lblMapping.Location = New System.Drawing.Point(214, 36)
        Me.lblMapping.Size = New System.Drawing.Size(110, 20)
        Me.Controls.Add(Me.lblMapping)
        Me.btnAddRow.Location = New System.Drawing.Point(330, 36)
        Me.btnAddRow.Size = New System.Drawing.Size(110, 26)
        Me.Controls.Add(Me.btnAddRow)
        Me.btnCleanUp.Location = New System.Drawing.Point(446, 36)
        Me.btnCleanUp.Size = New System.Drawing.Size(110, 26)
        Me.Controls.Add(Me.btnCleanUp)
        Me.igMap.Location = New System.Drawing.Point(8, 68)
        Me.igMap.Size = New System.Drawing.Size(400, 200)
        Me.Controls.Add(Me.igMap)
        Me.Label3.Location = New System.Drawing.Point(414, 68)
        Me.Label3.Size = New System.Drawing.Size(110, 20)
        Me.Controls.Add(Me.Label3)
        Me.txtComments.Location = New System.Drawing.Point(8, 274)
        Me.txtComments.Size = New System.Drawing.Size(400, 60)
        Me.txtComments.Multiline = True
        Me.txtComments.ScrollBars = ScrollBars.Vertical
        Me.Controls.Add(Me.txtComments)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.GrowStyle = TableLayoutPanelGrowStyle.AddRows
        Me.TableLayoutPanel1.AutoSize = True
        Me.btnOk.Size = New System.Drawing.Size(110, 26)
        Me.TableLayoutPanel1.Controls.Add(Me.btnOk)
        Me.Cancel_Button.Size = New System.Drawing.Size(110, 26)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(414, 274)
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(260, 40)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.igMap.Cols.Add(StringTable.GetString(2293), "Text", 200)
        Me.igMap.Cols.Add(StringTable.GetString(1068), "Number", 120)
        Me.btnOk.DialogResult = DialogResult.OK
        Me.Cancel_Button.DialogResult = DialogResult.Cancel
        Me.ClientSize = New System.Drawing.Size(728, 344)
        Me.AutoScroll = True
        Me.Text = "Text to Number Variable"
        Me.Name = "VariableEditorForm"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
