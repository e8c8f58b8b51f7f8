<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgDiscretizeNumericValue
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgDiscretizeNumericValue))
    Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
    Me.OK_Button = New System.Windows.Forms.Button()
    Me.Cancel_Button = New System.Windows.Forms.Button()
    Me.numStep4 = New System.Windows.Forms.NumericUpDown()
    Me.Label7 = New System.Windows.Forms.Label()
    Me.numTo4 = New System.Windows.Forms.NumericUpDown()
    Me.chkAndTo4 = New System.Windows.Forms.CheckBox()
    Me.numStep3 = New System.Windows.Forms.NumericUpDown()
    Me.Label5 = New System.Windows.Forms.Label()
    Me.numTo3 = New System.Windows.Forms.NumericUpDown()
    Me.chkAndTo3 = New System.Windows.Forms.CheckBox()
    Me.numStep2 = New System.Windows.Forms.NumericUpDown()
    Me.Label6 = New System.Windows.Forms.Label()
    Me.numTo2 = New System.Windows.Forms.NumericUpDown()
    Me.chkAndTo2 = New System.Windows.Forms.CheckBox()
    Me.numStep = New System.Windows.Forms.NumericUpDown()
    Me.Label8 = New System.Windows.Forms.Label()
    Me.numTo = New System.Windows.Forms.NumericUpDown()
    Me.Label9 = New System.Windows.Forms.Label()
    Me.numFrom = New System.Windows.Forms.NumericUpDown()
    Me.Label10 = New System.Windows.Forms.Label()
    Me.epErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
    Me.txtRes = New System.Windows.Forms.TextBox()
    Me.TableLayoutPanel1.SuspendLayout()
    CType(Me.numStep4, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.numTo4, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.numStep3, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.numTo3, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.numStep2, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.numTo2, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.numStep, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.numTo, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.numFrom, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.epErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'TableLayoutPanel1
    '
    Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.TableLayoutPanel1.ColumnCount = 2
    Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
    Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
    Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
    Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
    Me.TableLayoutPanel1.Location = New System.Drawing.Point(158, 169)
    Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
    Me.TableLayoutPanel1.RowCount = 1
    Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
    Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
    Me.TableLayoutPanel1.TabIndex = 0
    '
    'OK_Button
    '
    Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
    Me.OK_Button.Location = New System.Drawing.Point(3, 3)
    Me.OK_Button.Name = "OK_Button"
    Me.OK_Button.Size = New System.Drawing.Size(67, 23)
    Me.OK_Button.TabIndex = 0
    Me.OK_Button.Text = "OK"
    '
    'Cancel_Button
    '
    Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
    Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
    Me.Cancel_Button.Name = "Cancel_Button"
    Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
    Me.Cancel_Button.TabIndex = 1
    Me.Cancel_Button.Text = "Cancel"
    '
    'numStep4
    '
    Me.numStep4.Enabled = False
    Me.numStep4.Location = New System.Drawing.Point(256, 88)
    Me.numStep4.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
    Me.numStep4.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
    Me.numStep4.Name = "numStep4"
    Me.numStep4.Size = New System.Drawing.Size(41, 20)
    Me.numStep4.TabIndex = 19
    Me.numStep4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
    Me.numStep4.Value = New Decimal(New Integer() {10, 0, 0, 0})
    '
    'Label7
    '
    Me.Label7.AutoSize = True
    Me.Label7.Location = New System.Drawing.Point(223, 90)
    Me.Label7.Name = "Label7"
    Me.Label7.Size = New System.Drawing.Size(27, 13)
    Me.Label7.TabIndex = 18
    Me.Label7.Text = "Step"
    '
    'numTo4
    '
    Me.numTo4.Enabled = False
    Me.numTo4.Location = New System.Drawing.Point(150, 88)
    Me.numTo4.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
    Me.numTo4.Minimum = New Decimal(New Integer() {10000, 0, 0, -2147483648})
    Me.numTo4.Name = "numTo4"
    Me.numTo4.Size = New System.Drawing.Size(56, 20)
    Me.numTo4.TabIndex = 17
    Me.numTo4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
    Me.numTo4.Value = New Decimal(New Integer() {100, 0, 0, 0})
    '
    'chkAndTo4
    '
    Me.chkAndTo4.AutoSize = True
    Me.chkAndTo4.Enabled = False
    Me.chkAndTo4.Location = New System.Drawing.Point(88, 89)
    Me.chkAndTo4.Name = "chkAndTo4"
    Me.chkAndTo4.Size = New System.Drawing.Size(56, 17)
    Me.chkAndTo4.TabIndex = 16
    Me.chkAndTo4.Text = "And to"
    Me.chkAndTo4.UseVisualStyleBackColor = True
    '
    'numStep3
    '
    Me.numStep3.Enabled = False
    Me.numStep3.Location = New System.Drawing.Point(256, 62)
    Me.numStep3.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
    Me.numStep3.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
    Me.numStep3.Name = "numStep3"
    Me.numStep3.Size = New System.Drawing.Size(41, 20)
    Me.numStep3.TabIndex = 15
    Me.numStep3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
    Me.numStep3.Value = New Decimal(New Integer() {10, 0, 0, 0})
    '
    'Label5
    '
    Me.Label5.AutoSize = True
    Me.Label5.Location = New System.Drawing.Point(223, 64)
    Me.Label5.Name = "Label5"
    Me.Label5.Size = New System.Drawing.Size(27, 13)
    Me.Label5.TabIndex = 14
    Me.Label5.Text = "Step"
    '
    'numTo3
    '
    Me.numTo3.Enabled = False
    Me.numTo3.Location = New System.Drawing.Point(150, 62)
    Me.numTo3.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
    Me.numTo3.Minimum = New Decimal(New Integer() {10000, 0, 0, -2147483648})
    Me.numTo3.Name = "numTo3"
    Me.numTo3.Size = New System.Drawing.Size(56, 20)
    Me.numTo3.TabIndex = 13
    Me.numTo3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
    Me.numTo3.Value = New Decimal(New Integer() {100, 0, 0, 0})
    '
    'chkAndTo3
    '
    Me.chkAndTo3.AutoSize = True
    Me.chkAndTo3.Enabled = False
    Me.chkAndTo3.Location = New System.Drawing.Point(88, 63)
    Me.chkAndTo3.Name = "chkAndTo3"
    Me.chkAndTo3.Size = New System.Drawing.Size(56, 17)
    Me.chkAndTo3.TabIndex = 12
    Me.chkAndTo3.Text = "And to"
    Me.chkAndTo3.UseVisualStyleBackColor = True
    '
    'numStep2
    '
    Me.numStep2.Enabled = False
    Me.numStep2.Location = New System.Drawing.Point(256, 38)
    Me.numStep2.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
    Me.numStep2.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
    Me.numStep2.Name = "numStep2"
    Me.numStep2.Size = New System.Drawing.Size(41, 20)
    Me.numStep2.TabIndex = 11
    Me.numStep2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
    Me.numStep2.Value = New Decimal(New Integer() {10, 0, 0, 0})
    '
    'Label6
    '
    Me.Label6.AutoSize = True
    Me.Label6.Location = New System.Drawing.Point(223, 40)
    Me.Label6.Name = "Label6"
    Me.Label6.Size = New System.Drawing.Size(27, 13)
    Me.Label6.TabIndex = 10
    Me.Label6.Text = "Step"
    '
    'numTo2
    '
    Me.numTo2.Enabled = False
    Me.numTo2.Location = New System.Drawing.Point(150, 38)
    Me.numTo2.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
    Me.numTo2.Minimum = New Decimal(New Integer() {10000, 0, 0, -2147483648})
    Me.numTo2.Name = "numTo2"
    Me.numTo2.Size = New System.Drawing.Size(56, 20)
    Me.numTo2.TabIndex = 9
    Me.numTo2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
    Me.numTo2.Value = New Decimal(New Integer() {100, 0, 0, 0})
    '
    'chkAndTo2
    '
    Me.chkAndTo2.AutoSize = True
    Me.chkAndTo2.Location = New System.Drawing.Point(88, 39)
    Me.chkAndTo2.Name = "chkAndTo2"
    Me.chkAndTo2.Size = New System.Drawing.Size(56, 17)
    Me.chkAndTo2.TabIndex = 6
    Me.chkAndTo2.Text = "And to"
    Me.chkAndTo2.UseVisualStyleBackColor = True
    '
    'numStep
    '
    Me.numStep.Location = New System.Drawing.Point(256, 12)
    Me.numStep.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
    Me.numStep.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
    Me.numStep.Name = "numStep"
    Me.numStep.Size = New System.Drawing.Size(41, 20)
    Me.numStep.TabIndex = 5
    Me.numStep.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
    Me.numStep.Value = New Decimal(New Integer() {5, 0, 0, 0})
    '
    'Label8
    '
    Me.Label8.AutoSize = True
    Me.Label8.Location = New System.Drawing.Point(223, 14)
    Me.Label8.Name = "Label8"
    Me.Label8.Size = New System.Drawing.Size(27, 13)
    Me.Label8.TabIndex = 4
    Me.Label8.Text = "Step"
    '
    'numTo
    '
    Me.numTo.Location = New System.Drawing.Point(150, 12)
    Me.numTo.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
    Me.numTo.Minimum = New Decimal(New Integer() {10000, 0, 0, -2147483648})
    Me.numTo.Name = "numTo"
    Me.numTo.Size = New System.Drawing.Size(56, 20)
    Me.numTo.TabIndex = 3
    Me.numTo.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
    Me.numTo.Value = New Decimal(New Integer() {100, 0, 0, 0})
    '
    'Label9
    '
    Me.Label9.AutoSize = True
    Me.Label9.Location = New System.Drawing.Point(128, 14)
    Me.Label9.Name = "Label9"
    Me.Label9.Size = New System.Drawing.Size(16, 13)
    Me.Label9.TabIndex = 2
    Me.Label9.Text = "to"
    '
    'numFrom
    '
    Me.numFrom.Location = New System.Drawing.Point(59, 12)
    Me.numFrom.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
    Me.numFrom.Minimum = New Decimal(New Integer() {10000, 0, 0, -2147483648})
    Me.numFrom.Name = "numFrom"
    Me.numFrom.Size = New System.Drawing.Size(56, 20)
    Me.numFrom.TabIndex = 1
    Me.numFrom.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
    '
    'Label10
    '
    Me.Label10.AutoSize = True
    Me.Label10.Location = New System.Drawing.Point(23, 14)
    Me.Label10.Name = "Label10"
    Me.Label10.Size = New System.Drawing.Size(30, 13)
    Me.Label10.TabIndex = 0
    Me.Label10.Text = "From"
    '
    'epErrorProvider
    '
    Me.epErrorProvider.ContainerControl = Me
    '
    'txtRes
    '
    Me.txtRes.Location = New System.Drawing.Point(13, 120)
    Me.txtRes.Multiline = True
    Me.txtRes.Name = "txtRes"
    Me.txtRes.ReadOnly = True
    Me.txtRes.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
    Me.txtRes.Size = New System.Drawing.Size(291, 43)
    Me.txtRes.TabIndex = 20
    Me.txtRes.WordWrap = False
    '
    'dlgDiscretizeNumericValue
    '
    Me.AcceptButton = Me.OK_Button
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.CancelButton = Me.Cancel_Button
    Me.ClientSize = New System.Drawing.Size(316, 210)
    Me.Controls.Add(Me.txtRes)
    Me.Controls.Add(Me.numStep4)
    Me.Controls.Add(Me.Label7)
    Me.Controls.Add(Me.TableLayoutPanel1)
    Me.Controls.Add(Me.numTo4)
    Me.Controls.Add(Me.numFrom)
    Me.Controls.Add(Me.chkAndTo4)
    Me.Controls.Add(Me.Label10)
    Me.Controls.Add(Me.numStep3)
    Me.Controls.Add(Me.Label9)
    Me.Controls.Add(Me.Label5)
    Me.Controls.Add(Me.numTo)
    Me.Controls.Add(Me.numTo3)
    Me.Controls.Add(Me.Label8)
    Me.Controls.Add(Me.chkAndTo3)
    Me.Controls.Add(Me.numStep)
    Me.Controls.Add(Me.numStep2)
    Me.Controls.Add(Me.chkAndTo2)
    Me.Controls.Add(Me.Label6)
    Me.Controls.Add(Me.numTo2)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "dlgDiscretizeNumericValue"
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = "Discretize numeric values"
    Me.TableLayoutPanel1.ResumeLayout(False)
    CType(Me.numStep4, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.numTo4, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.numStep3, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.numTo3, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.numStep2, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.numTo2, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.numStep, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.numTo, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.numFrom, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.epErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub

  Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
  Friend WithEvents OK_Button As System.Windows.Forms.Button
  Friend WithEvents Cancel_Button As System.Windows.Forms.Button
  Friend WithEvents Label6 As System.Windows.Forms.Label
  Friend WithEvents Label8 As System.Windows.Forms.Label
  Friend WithEvents Label9 As System.Windows.Forms.Label
  Friend WithEvents Label10 As System.Windows.Forms.Label
  Friend WithEvents epErrorProvider As ErrorProvider
  Friend WithEvents Label7 As Label
  Friend WithEvents Label5 As Label
  Friend WithEvents numStep4 As NumericUpDown
  Friend WithEvents numTo4 As NumericUpDown
  Friend WithEvents chkAndTo4 As CheckBox
  Friend WithEvents numStep3 As NumericUpDown
  Friend WithEvents numTo3 As NumericUpDown
  Friend WithEvents chkAndTo3 As CheckBox
  Friend WithEvents numStep2 As NumericUpDown
  Friend WithEvents numTo2 As NumericUpDown
  Friend WithEvents chkAndTo2 As CheckBox
  Friend WithEvents numStep As NumericUpDown
  Friend WithEvents numTo As NumericUpDown
  Friend WithEvents numFrom As NumericUpDown
  Friend WithEvents txtRes As TextBox
End Class
