<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgAddRenraNex_Sail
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblMinSpeed = New System.Windows.Forms.Label()
        Me.lblMaxSpeed = New System.Windows.Forms.Label()
        Me.lblMinAngle = New System.Windows.Forms.Label()
        Me.cboType = New System.Windows.Forms.ComboBox()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.chkAsym = New System.Windows.Forms.CheckBox()
        Me.numMinSpeed = New System.Windows.Forms.NumericUpDown()
        Me.numMaxSpeed = New System.Windows.Forms.NumericUpDown()
        Me.numMinAngle = New System.Windows.Forms.NumericUpDown()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.btnColour = New System.Windows.Forms.Button()
        Me.lblMaxAngle = New System.Windows.Forms.Label()
        Me.numMaxAngle = New System.Windows.Forms.NumericUpDown()
        Me.numLuffLength = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.numLP = New System.Windows.Forms.NumericUpDown()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.numSailArea = New System.Windows.Forms.NumericUpDown()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.lblTrgSpeed = New System.Windows.Forms.Label()
        Me.numTargSpeed = New System.Windows.Forms.NumericUpDown()
        Me.lblTrgAngle = New System.Windows.Forms.Label()
        Me.numTargAngle = New System.Windows.Forms.NumericUpDown()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.numMinSpeed, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numMaxSpeed, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numMinAngle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numMaxAngle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numLuffLength, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numLP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numSailArea, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numTargSpeed, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numTargAngle, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(152, 418)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(219, 45)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(4, 5)
        Me.OK_Button.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(100, 35)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(114, 5)
        Me.Cancel_Button.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(100, 35)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(67, 63)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(55, 20)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Name"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(75, 23)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(47, 20)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Type"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(71, 101)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(52, 20)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Asym"
        '
        'lblMinSpeed
        '
        Me.lblMinSpeed.AutoSize = True
        Me.lblMinSpeed.Location = New System.Drawing.Point(52, 277)
        Me.lblMinSpeed.Name = "lblMinSpeed"
        Me.lblMinSpeed.Size = New System.Drawing.Size(66, 20)
        Me.lblMinSpeed.TabIndex = 4
        Me.lblMinSpeed.Text = "MinSpd"
        '
        'lblMaxSpeed
        '
        Me.lblMaxSpeed.AutoSize = True
        Me.lblMaxSpeed.Location = New System.Drawing.Point(48, 317)
        Me.lblMaxSpeed.Name = "lblMaxSpeed"
        Me.lblMaxSpeed.Size = New System.Drawing.Size(70, 20)
        Me.lblMaxSpeed.TabIndex = 4
        Me.lblMaxSpeed.Text = "MaxSpd"
        '
        'lblMinAngle
        '
        Me.lblMinAngle.AutoSize = True
        Me.lblMinAngle.Location = New System.Drawing.Point(306, 277)
        Me.lblMinAngle.Name = "lblMinAngle"
        Me.lblMinAngle.Size = New System.Drawing.Size(67, 20)
        Me.lblMinAngle.TabIndex = 4
        Me.lblMinAngle.Text = "MinAngle"
        '
        'cboType
        '
        Me.cboType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboType.FormattingEnabled = True
        Me.cboType.Location = New System.Drawing.Point(130, 20)
        Me.cboType.Name = "cboType"
        Me.cboType.Size = New System.Drawing.Size(212, 28)
        Me.cboType.TabIndex = 0
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(129, 62)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(211, 26)
        Me.txtName.TabIndex = 1
        Me.txtName.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'chkAsym
        '
        Me.chkAsym.AutoSize = True
        Me.chkAsym.Location = New System.Drawing.Point(130, 105)
        Me.chkAsym.Name = "chkAsym"
        Me.chkAsym.Size = New System.Drawing.Size(15, 14)
        Me.chkAsym.TabIndex = 2
        Me.chkAsym.UseVisualStyleBackColor = True
        '
        'numMinSpeed
        '
        Me.numMinSpeed.DecimalPlaces = 1
        Me.numMinSpeed.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numMinSpeed.Location = New System.Drawing.Point(129, 275)
        Me.numMinSpeed.Name = "numMinSpeed"
        Me.numMinSpeed.Size = New System.Drawing.Size(120, 26)
        Me.numMinSpeed.TabIndex = 3
        Me.numMinSpeed.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numMinSpeed.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'numMaxSpeed
        '
        Me.numMaxSpeed.DecimalPlaces = 1
        Me.numMaxSpeed.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numMaxSpeed.Location = New System.Drawing.Point(129, 315)
        Me.numMaxSpeed.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numMaxSpeed.Name = "numMaxSpeed"
        Me.numMaxSpeed.Size = New System.Drawing.Size(120, 26)
        Me.numMaxSpeed.TabIndex = 4
        Me.numMaxSpeed.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numMaxSpeed.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'numMinAngle
        '
        Me.numMinAngle.DecimalPlaces = 1
        Me.numMinAngle.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numMinAngle.Location = New System.Drawing.Point(380, 275)
        Me.numMinAngle.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numMinAngle.Name = "numMinAngle"
        Me.numMinAngle.Size = New System.Drawing.Size(120, 26)
        Me.numMinAngle.TabIndex = 5
        Me.numMinAngle.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numMinAngle.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(313, 134)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(59, 20)
        Me.Label8.TabIndex = 10
        Me.Label8.Text = "Colour"
        '
        'btnColour
        '
        Me.btnColour.BackColor = System.Drawing.Color.Blue
        Me.btnColour.Location = New System.Drawing.Point(380, 128)
        Me.btnColour.Name = "btnColour"
        Me.btnColour.Size = New System.Drawing.Size(120, 32)
        Me.btnColour.TabIndex = 7
        Me.btnColour.UseVisualStyleBackColor = False
        '
        'lblMaxAngle
        '
        Me.lblMaxAngle.AutoSize = True
        Me.lblMaxAngle.Location = New System.Drawing.Point(302, 317)
        Me.lblMaxAngle.Name = "lblMaxAngle"
        Me.lblMaxAngle.Size = New System.Drawing.Size(71, 20)
        Me.lblMaxAngle.TabIndex = 4
        Me.lblMaxAngle.Text = "MaxAngle"
        '
        'numMaxAngle
        '
        Me.numMaxAngle.DecimalPlaces = 1
        Me.numMaxAngle.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numMaxAngle.Location = New System.Drawing.Point(380, 315)
        Me.numMaxAngle.Maximum = New Decimal(New Integer() {180, 0, 0, 0})
        Me.numMaxAngle.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numMaxAngle.Name = "numMaxAngle"
        Me.numMaxAngle.Size = New System.Drawing.Size(120, 26)
        Me.numMaxAngle.TabIndex = 5
        Me.numMaxAngle.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numMaxAngle.Value = New Decimal(New Integer() {40, 0, 0, 0})
        '
        'numLuffLength
        '
        Me.numLuffLength.DecimalPlaces = 1
        Me.numLuffLength.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numLuffLength.Location = New System.Drawing.Point(129, 170)
        Me.numLuffLength.Maximum = New Decimal(New Integer() {500, 0, 0, 0})
        Me.numLuffLength.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numLuffLength.Name = "numLuffLength"
        Me.numLuffLength.Size = New System.Drawing.Size(120, 26)
        Me.numLuffLength.TabIndex = 12
        Me.numLuffLength.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numLuffLength.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(92, 172)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(31, 20)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "LL"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(90, 212)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(32, 20)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "LP"
        '
        'numLP
        '
        Me.numLP.DecimalPlaces = 1
        Me.numLP.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numLP.Location = New System.Drawing.Point(129, 210)
        Me.numLP.Maximum = New Decimal(New Integer() {500, 0, 0, 0})
        Me.numLP.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numLP.Name = "numLP"
        Me.numLP.Size = New System.Drawing.Size(120, 26)
        Me.numLP.TabIndex = 12
        Me.numLP.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numLP.Value = New Decimal(New Integer() {8, 0, 0, 0})
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(260, 172)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(22, 20)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "m"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(260, 212)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(22, 20)
        Me.Label7.TabIndex = 11
        Me.Label7.Text = "m"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(47, 134)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(75, 20)
        Me.Label9.TabIndex = 4
        Me.Label9.Text = "SailArea"
        '
        'numSailArea
        '
        Me.numSailArea.DecimalPlaces = 1
        Me.numSailArea.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numSailArea.Location = New System.Drawing.Point(129, 132)
        Me.numSailArea.Name = "numSailArea"
        Me.numSailArea.Size = New System.Drawing.Size(120, 26)
        Me.numSailArea.TabIndex = 3
        Me.numSailArea.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numSailArea.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(260, 134)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(27, 20)
        Me.Label10.TabIndex = 11
        Me.Label10.Text = "m2"
        '
        'lblTrgSpeed
        '
        Me.lblTrgSpeed.AutoSize = True
        Me.lblTrgSpeed.Location = New System.Drawing.Point(48, 360)
        Me.lblTrgSpeed.Name = "lblTrgSpeed"
        Me.lblTrgSpeed.Size = New System.Drawing.Size(64, 20)
        Me.lblTrgSpeed.TabIndex = 4
        Me.lblTrgSpeed.Text = "TrgSpd"
        '
        'numTargSpeed
        '
        Me.numTargSpeed.DecimalPlaces = 1
        Me.numTargSpeed.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numTargSpeed.Location = New System.Drawing.Point(129, 358)
        Me.numTargSpeed.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numTargSpeed.Name = "numTargSpeed"
        Me.numTargSpeed.Size = New System.Drawing.Size(120, 26)
        Me.numTargSpeed.TabIndex = 4
        Me.numTargSpeed.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numTargSpeed.Value = New Decimal(New Integer() {12, 0, 0, 0})
        '
        'lblTrgAngle
        '
        Me.lblTrgAngle.AutoSize = True
        Me.lblTrgAngle.Location = New System.Drawing.Point(306, 360)
        Me.lblTrgAngle.Name = "lblTrgAngle"
        Me.lblTrgAngle.Size = New System.Drawing.Size(65, 20)
        Me.lblTrgAngle.TabIndex = 4
        Me.lblTrgAngle.Text = "TrgAngle"
        '
        'numTargAngle
        '
        Me.numTargAngle.DecimalPlaces = 1
        Me.numTargAngle.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numTargAngle.Location = New System.Drawing.Point(380, 358)
        Me.numTargAngle.Maximum = New Decimal(New Integer() {180, 0, 0, 0})
        Me.numTargAngle.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numTargAngle.Name = "numTargAngle"
        Me.numTargAngle.Size = New System.Drawing.Size(120, 26)
        Me.numTargAngle.TabIndex = 5
        Me.numTargAngle.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numTargAngle.Value = New Decimal(New Integer() {40, 0, 0, 0})
        '
        'dlgAddRenraNex_Sail
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(523, 477)
        Me.Controls.Add(Me.numLP)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.numLuffLength)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.btnColour)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.numTargAngle)
        Me.Controls.Add(Me.numMaxAngle)
        Me.Controls.Add(Me.numMinAngle)
        Me.Controls.Add(Me.numTargSpeed)
        Me.Controls.Add(Me.numMaxSpeed)
        Me.Controls.Add(Me.numSailArea)
        Me.Controls.Add(Me.numMinSpeed)
        Me.Controls.Add(Me.chkAsym)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.lblTrgAngle)
        Me.Controls.Add(Me.cboType)
        Me.Controls.Add(Me.lblMaxAngle)
        Me.Controls.Add(Me.lblMinAngle)
        Me.Controls.Add(Me.lblTrgSpeed)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.lblMaxSpeed)
        Me.Controls.Add(Me.lblMinSpeed)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgAddRenraNex_Sail"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Add Sail"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.numMinSpeed, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numMaxSpeed, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numMinAngle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numMaxAngle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numLuffLength, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numLP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numSailArea, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numTargSpeed, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numTargAngle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblMinSpeed As System.Windows.Forms.Label
    Friend WithEvents lblMaxSpeed As System.Windows.Forms.Label
    Friend WithEvents lblMinAngle As System.Windows.Forms.Label
    Friend WithEvents cboType As System.Windows.Forms.ComboBox
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents chkAsym As System.Windows.Forms.CheckBox
    Friend WithEvents numMinSpeed As System.Windows.Forms.NumericUpDown
    Friend WithEvents numMaxSpeed As System.Windows.Forms.NumericUpDown
    Friend WithEvents numMinAngle As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents btnColour As System.Windows.Forms.Button
    Friend WithEvents lblMaxAngle As System.Windows.Forms.Label
    Friend WithEvents numMaxAngle As System.Windows.Forms.NumericUpDown
    Friend WithEvents numLuffLength As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents numLP As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents numSailArea As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents lblTrgSpeed As System.Windows.Forms.Label
    Friend WithEvents numTargSpeed As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblTrgAngle As System.Windows.Forms.Label
    Friend WithEvents numTargAngle As System.Windows.Forms.NumericUpDown
End Class
