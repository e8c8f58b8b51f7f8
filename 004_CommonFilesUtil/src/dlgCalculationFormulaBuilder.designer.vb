<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgCalculationFormulaBuilder
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgCalculationFormulaBuilder))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.txtCalc_Formula = New System.Windows.Forms.TextBox()
        Me.lblFormula = New System.Windows.Forms.Label()
        Me.cboCalc_AddVariable = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.btnCalc_AddVariable = New System.Windows.Forms.Button()
        Me.imlFormulaCheck = New System.Windows.Forms.ImageList(Me.components)
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cboCalc_AddFormula = New System.Windows.Forms.ComboBox()
        Me.btnTestFormula = New System.Windows.Forms.Button()
        Me.btnCheckFormula = New System.Windows.Forms.Button()
        Me.epErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.btnCalc_AddFormula = New System.Windows.Forms.Button()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.epErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.btnOk, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(252, 120)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(210, 36)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'btnOk
        '
        Me.btnOk.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnOk.Location = New System.Drawing.Point(3, 3)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(99, 30)
        Me.btnOk.TabIndex = 0
        Me.btnOk.Text = "&OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Cancel_Button.Location = New System.Drawing.Point(108, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(99, 30)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'txtCalc_Formula
        '
        Me.txtCalc_Formula.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCalc_Formula.Location = New System.Drawing.Point(62, 8)
        Me.txtCalc_Formula.Multiline = True
        Me.txtCalc_Formula.Name = "txtCalc_Formula"
        Me.txtCalc_Formula.Size = New System.Drawing.Size(391, 50)
        Me.txtCalc_Formula.TabIndex = 22
        '
        'lblFormula
        '
        Me.lblFormula.AutoSize = True
        Me.lblFormula.Location = New System.Drawing.Point(12, 9)
        Me.lblFormula.Name = "lblFormula"
        Me.lblFormula.Size = New System.Drawing.Size(44, 13)
        Me.lblFormula.TabIndex = 21
        Me.lblFormula.Text = "Formula"
        '
        'cboCalc_AddVariable
        '
        Me.cboCalc_AddVariable.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCalc_AddVariable.FormattingEnabled = True
        Me.cboCalc_AddVariable.Location = New System.Drawing.Point(297, 68)
        Me.cboCalc_AddVariable.Name = "cboCalc_AddVariable"
        Me.cboCalc_AddVariable.Size = New System.Drawing.Size(121, 21)
        Me.cboCalc_AddVariable.TabIndex = 35
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(246, 71)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(45, 13)
        Me.Label10.TabIndex = 36
        Me.Label10.Text = "Variable"
        '
        'btnCalc_AddVariable
        '
        Me.btnCalc_AddVariable.ImageKey = "bullet_tick"
        Me.btnCalc_AddVariable.ImageList = Me.imlFormulaCheck
        Me.btnCalc_AddVariable.Location = New System.Drawing.Point(424, 66)
        Me.btnCalc_AddVariable.Name = "btnCalc_AddVariable"
        Me.btnCalc_AddVariable.Size = New System.Drawing.Size(26, 26)
        Me.btnCalc_AddVariable.TabIndex = 37
        Me.btnCalc_AddVariable.UseVisualStyleBackColor = True
        '
        'imlFormulaCheck
        '
        Me.imlFormulaCheck.ImageStream = CType(resources.GetObject("imlFormulaCheck.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlFormulaCheck.TransparentColor = System.Drawing.Color.Transparent
        Me.imlFormulaCheck.Images.SetKeyName(0, "bullet_tick")
        Me.imlFormulaCheck.Images.SetKeyName(1, "bullet_error")
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(59, 71)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(44, 13)
        Me.Label11.TabIndex = 40
        Me.Label11.Text = "Formula"
        '
        'cboCalc_AddFormula
        '
        Me.cboCalc_AddFormula.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCalc_AddFormula.FormattingEnabled = True
        Me.cboCalc_AddFormula.Location = New System.Drawing.Point(109, 68)
        Me.cboCalc_AddFormula.Name = "cboCalc_AddFormula"
        Me.cboCalc_AddFormula.Size = New System.Drawing.Size(80, 21)
        Me.cboCalc_AddFormula.TabIndex = 39
        '
        'btnTestFormula
        '
        Me.btnTestFormula.CausesValidation = False
        Me.btnTestFormula.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnTestFormula.Enabled = False
        Me.btnTestFormula.Location = New System.Drawing.Point(108, 3)
        Me.btnTestFormula.Name = "btnTestFormula"
        Me.btnTestFormula.Size = New System.Drawing.Size(99, 30)
        Me.btnTestFormula.TabIndex = 47
        Me.btnTestFormula.Text = "Test Formula"
        '
        'btnCheckFormula
        '
        Me.btnCheckFormula.CausesValidation = False
        Me.btnCheckFormula.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnCheckFormula.Location = New System.Drawing.Point(3, 3)
        Me.btnCheckFormula.Name = "btnCheckFormula"
        Me.btnCheckFormula.Size = New System.Drawing.Size(99, 30)
        Me.btnCheckFormula.TabIndex = 46
        Me.btnCheckFormula.Text = "Check Formula"
        Me.btnCheckFormula.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'epErrorProvider
        '
        Me.epErrorProvider.ContainerControl = Me
        '
        'btnCalc_AddFormula
        '
        Me.btnCalc_AddFormula.ImageKey = "bullet_tick"
        Me.btnCalc_AddFormula.ImageList = Me.imlFormulaCheck
        Me.btnCalc_AddFormula.Location = New System.Drawing.Point(195, 66)
        Me.btnCalc_AddFormula.Name = "btnCalc_AddFormula"
        Me.btnCalc_AddFormula.Size = New System.Drawing.Size(26, 26)
        Me.btnCalc_AddFormula.TabIndex = 41
        Me.btnCalc_AddFormula.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.btnCheckFormula, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.btnTestFormula, 1, 0)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(12, 120)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(210, 36)
        Me.TableLayoutPanel2.TabIndex = 48
        '
        'dlgCalculationFormulaBuilder
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(474, 168)
        Me.Controls.Add(Me.TableLayoutPanel2)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.lblFormula)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.btnCalc_AddFormula)
        Me.Controls.Add(Me.cboCalc_AddVariable)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.txtCalc_Formula)
        Me.Controls.Add(Me.cboCalc_AddFormula)
        Me.Controls.Add(Me.btnCalc_AddVariable)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgCalculationFormulaBuilder"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Calculation Formula Builder"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.epErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents txtCalc_Formula As System.Windows.Forms.TextBox
    Friend WithEvents lblFormula As System.Windows.Forms.Label
    Friend WithEvents cboCalc_AddVariable As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents btnCalc_AddVariable As System.Windows.Forms.Button
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents cboCalc_AddFormula As System.Windows.Forms.ComboBox
    Friend WithEvents btnCalc_AddFormula As System.Windows.Forms.Button
    Friend WithEvents btnTestFormula As System.Windows.Forms.Button
    Friend WithEvents btnCheckFormula As System.Windows.Forms.Button
    Friend WithEvents imlFormulaCheck As ImageList
    Friend WithEvents epErrorProvider As ErrorProvider
    Friend WithEvents TableLayoutPanel2 As TableLayoutPanel
End Class
