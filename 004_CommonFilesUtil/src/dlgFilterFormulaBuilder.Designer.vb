<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgFilterFormulaBuilder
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgFilterFormulaBuilder))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.txtFormula = New System.Windows.Forms.TextBox()
        Me.cboAddVariable = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtFormulaFolder = New System.Windows.Forms.TextBox()
        Me.cboOperator = New System.Windows.Forms.ComboBox()
        Me.numValue = New System.Windows.Forms.NumericUpDown()
        Me.btnCheckFormula = New System.Windows.Forms.Button()
        Me.btnAddOR = New System.Windows.Forms.Button()
        Me.btnAddVariable = New System.Windows.Forms.Button()
        Me.imlFormulaCheck = New System.Windows.Forms.ImageList(Me.components)
        Me.epErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.ofdOpenFile = New System.Windows.Forms.OpenFileDialog()
        Me.sfdSaveFile = New System.Windows.Forms.SaveFileDialog()
        Me.btnTestFormula = New System.Windows.Forms.Button()
        Me.btnApply = New System.Windows.Forms.Button()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.btnSaveFormula = New System.Windows.Forms.Button()
        Me.btnLoadFormula = New System.Windows.Forms.Button()
        Me.btnAddAND = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        CType(Me.numValue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.epErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.CausesValidation = False
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(453, 189)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(88, 30)
        Me.btnCancel.TabIndex = 14
        Me.btnCancel.Text = "Cancel"
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.CausesValidation = False
        Me.btnOk.Location = New System.Drawing.Point(265, 189)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(88, 30)
        Me.btnOk.TabIndex = 12
        Me.btnOk.Text = "OK"
        '
        'txtFormula
        '
        Me.txtFormula.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFormula.Location = New System.Drawing.Point(7, 38)
        Me.txtFormula.Multiline = True
        Me.txtFormula.Name = "txtFormula"
        Me.txtFormula.Size = New System.Drawing.Size(537, 77)
        Me.txtFormula.TabIndex = 3
        '
        'cboAddVariable
        '
        Me.cboAddVariable.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboAddVariable.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAddVariable.FormattingEnabled = True
        Me.cboAddVariable.Location = New System.Drawing.Point(283, 141)
        Me.cboAddVariable.Name = "cboAddVariable"
        Me.cboAddVariable.Size = New System.Drawing.Size(121, 21)
        Me.cboAddVariable.Sorted = True
        Me.cboAddVariable.TabIndex = 6
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(4, 14)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(47, 13)
        Me.Label11.TabIndex = 40
        Me.Label11.Text = "Folder:"
        '
        'txtFormulaFolder
        '
        Me.txtFormulaFolder.Location = New System.Drawing.Point(75, 12)
        Me.txtFormulaFolder.Name = "txtFormulaFolder"
        Me.txtFormulaFolder.Size = New System.Drawing.Size(194, 20)
        Me.txtFormulaFolder.TabIndex = 118
        Me.txtFormulaFolder.Visible = False
        '
        'cboOperator
        '
        Me.cboOperator.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboOperator.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOperator.FormattingEnabled = True
        Me.cboOperator.Items.AddRange(New Object() {"=", "<>", "<", "<=", ">", ">="})
        Me.cboOperator.Location = New System.Drawing.Point(410, 141)
        Me.cboOperator.Name = "cboOperator"
        Me.cboOperator.Size = New System.Drawing.Size(34, 21)
        Me.cboOperator.TabIndex = 7
        '
        'numValue
        '
        Me.numValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numValue.DecimalPlaces = 1
        Me.numValue.Location = New System.Drawing.Point(452, 142)
        Me.numValue.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.numValue.Minimum = New Decimal(New Integer() {100000, 0, 0, -2147483648})
        Me.numValue.Name = "numValue"
        Me.numValue.Size = New System.Drawing.Size(56, 20)
        Me.numValue.TabIndex = 8
        Me.numValue.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'btnCheckFormula
        '
        Me.btnCheckFormula.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCheckFormula.CausesValidation = False
        Me.btnCheckFormula.Location = New System.Drawing.Point(19, 189)
        Me.btnCheckFormula.Name = "btnCheckFormula"
        Me.btnCheckFormula.Size = New System.Drawing.Size(108, 30)
        Me.btnCheckFormula.TabIndex = 10
        Me.btnCheckFormula.Text = "Check Formula"
        Me.btnCheckFormula.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'btnAddOR
        '
        Me.btnAddOR.Image = CType(resources.GetObject("btnAddOR.Image"), System.Drawing.Image)
        Me.btnAddOR.Location = New System.Drawing.Point(74, 136)
        Me.btnAddOR.Name = "btnAddOR"
        Me.btnAddOR.Size = New System.Drawing.Size(61, 28)
        Me.btnAddOR.TabIndex = 5
        Me.btnAddOR.Text = " OR "
        Me.btnAddOR.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnAddOR.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnAddOR.UseVisualStyleBackColor = True
        '
        'btnAddVariable
        '
        Me.btnAddVariable.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAddVariable.Image = CType(resources.GetObject("btnAddVariable.Image"), System.Drawing.Image)
        Me.btnAddVariable.Location = New System.Drawing.Point(515, 139)
        Me.btnAddVariable.Name = "btnAddVariable"
        Me.btnAddVariable.Size = New System.Drawing.Size(29, 26)
        Me.btnAddVariable.TabIndex = 9
        Me.btnAddVariable.UseVisualStyleBackColor = True
        '
        'imlFormulaCheck
        '
        Me.imlFormulaCheck.ImageStream = CType(resources.GetObject("imlFormulaCheck.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlFormulaCheck.TransparentColor = System.Drawing.Color.Transparent
        Me.imlFormulaCheck.Images.SetKeyName(0, "check-icon.png")
        '
        'epErrorProvider
        '
        Me.epErrorProvider.ContainerControl = Me
        '
        'ofdOpenFile
        '
        Me.ofdOpenFile.FileName = "OpenFileDialog1"
        '
        'btnTestFormula
        '
        Me.btnTestFormula.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnTestFormula.CausesValidation = False
        Me.btnTestFormula.Enabled = False
        Me.btnTestFormula.Location = New System.Drawing.Point(133, 189)
        Me.btnTestFormula.Name = "btnTestFormula"
        Me.btnTestFormula.Size = New System.Drawing.Size(88, 30)
        Me.btnTestFormula.TabIndex = 11
        Me.btnTestFormula.Text = "Test"
        '
        'btnApply
        '
        Me.btnApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnApply.CausesValidation = False
        Me.btnApply.Location = New System.Drawing.Point(359, 189)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(88, 30)
        Me.btnApply.TabIndex = 13
        Me.btnApply.Text = "Apply"
        '
        'btnHelp
        '
        Me.btnHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnHelp.CausesValidation = False
        Me.btnHelp.Image = CType(resources.GetObject("btnHelp.Image"), System.Drawing.Image)
        Me.btnHelp.Location = New System.Drawing.Point(343, 8)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(63, 24)
        Me.btnHelp.TabIndex = 0
        Me.btnHelp.Text = "Help"
        Me.btnHelp.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnHelp.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'btnSaveFormula
        '
        Me.btnSaveFormula.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveFormula.Image = CType(resources.GetObject("btnSaveFormula.Image"), System.Drawing.Image)
        Me.btnSaveFormula.Location = New System.Drawing.Point(481, 8)
        Me.btnSaveFormula.Name = "btnSaveFormula"
        Me.btnSaveFormula.Size = New System.Drawing.Size(63, 24)
        Me.btnSaveFormula.TabIndex = 2
        Me.btnSaveFormula.Text = "Save"
        Me.btnSaveFormula.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSaveFormula.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'btnLoadFormula
        '
        Me.btnLoadFormula.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLoadFormula.Image = CType(resources.GetObject("btnLoadFormula.Image"), System.Drawing.Image)
        Me.btnLoadFormula.Location = New System.Drawing.Point(412, 8)
        Me.btnLoadFormula.Name = "btnLoadFormula"
        Me.btnLoadFormula.Size = New System.Drawing.Size(63, 24)
        Me.btnLoadFormula.TabIndex = 1
        Me.btnLoadFormula.Text = "Load"
        Me.btnLoadFormula.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnLoadFormula.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'btnAddAND
        '
        Me.btnAddAND.Image = CType(resources.GetObject("btnAddAND.Image"), System.Drawing.Image)
        Me.btnAddAND.Location = New System.Drawing.Point(7, 136)
        Me.btnAddAND.Name = "btnAddAND"
        Me.btnAddAND.Size = New System.Drawing.Size(61, 28)
        Me.btnAddAND.TabIndex = 4
        Me.btnAddAND.Text = " AND "
        Me.btnAddAND.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnAddAND.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnAddAND.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(5, 120)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(86, 13)
        Me.Label1.TabIndex = 119
        Me.Label1.Text = "Insert Variable:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(280, 120)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(99, 13)
        Me.Label2.TabIndex = 120
        Me.Label2.Text = "Then / Insert Value:"
        '
        'dlgFilterFormulaBuilder
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(553, 228)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnApply)
        Me.Controls.Add(Me.btnTestFormula)
        Me.Controls.Add(Me.btnCheckFormula)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.numValue)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.cboOperator)
        Me.Controls.Add(Me.txtFormulaFolder)
        Me.Controls.Add(Me.btnSaveFormula)
        Me.Controls.Add(Me.btnLoadFormula)
        Me.Controls.Add(Me.btnAddAND)
        Me.Controls.Add(Me.btnAddOR)
        Me.Controls.Add(Me.btnAddVariable)
        Me.Controls.Add(Me.txtFormula)
        Me.Controls.Add(Me.cboAddVariable)
        Me.Controls.Add(Me.Label11)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgFilterFormulaBuilder"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Filter Formula Builder"
        CType(Me.numValue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.epErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents txtFormula As System.Windows.Forms.TextBox
    Friend WithEvents cboAddVariable As System.Windows.Forms.ComboBox
    Friend WithEvents btnAddVariable As System.Windows.Forms.Button
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents btnAddOR As System.Windows.Forms.Button
    Friend WithEvents btnAddAND As System.Windows.Forms.Button
    Friend WithEvents btnSaveFormula As System.Windows.Forms.Button
    Friend WithEvents btnLoadFormula As System.Windows.Forms.Button
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents txtFormulaFolder As TextBox
    Friend WithEvents cboOperator As ComboBox
    Friend WithEvents numValue As NumericUpDown
    Friend WithEvents btnCheckFormula As Button
    Friend WithEvents imlFormulaCheck As ImageList
    Friend WithEvents epErrorProvider As ErrorProvider
    Friend WithEvents ofdOpenFile As OpenFileDialog
    Friend WithEvents sfdSaveFile As SaveFileDialog
    Friend WithEvents btnTestFormula As Button
    Friend WithEvents btnApply As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
End Class
