<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPolarGraphScale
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
        Me.gpPolar = New System.Windows.Forms.GroupBox()
        Me.numBSPMax = New System.Windows.Forms.NumericUpDown()
        Me.lblBSPMax = New System.Windows.Forms.Label()
        Me.numBSPMin = New System.Windows.Forms.NumericUpDown()
        Me.lblBSPMin = New System.Windows.Forms.Label()
        Me.chkPolarGraph = New System.Windows.Forms.CheckBox()
        Me.chkCartesianGraph = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.numValMax = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.numValMin = New System.Windows.Forms.NumericUpDown()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.numTWAMax = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.numTWAMin = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.gpPolar.SuspendLayout()
        CType(Me.numBSPMax, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numBSPMin, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.numValMax, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numValMin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numTWAMax, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numTWAMin, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(160, 244)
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
        'gpPolar
        '
        Me.gpPolar.Controls.Add(Me.numBSPMax)
        Me.gpPolar.Controls.Add(Me.lblBSPMax)
        Me.gpPolar.Controls.Add(Me.numBSPMin)
        Me.gpPolar.Controls.Add(Me.lblBSPMin)
        Me.gpPolar.Location = New System.Drawing.Point(25, 28)
        Me.gpPolar.Name = "gpPolar"
        Me.gpPolar.Size = New System.Drawing.Size(212, 75)
        Me.gpPolar.TabIndex = 1
        Me.gpPolar.TabStop = False
        '
        'numBSPMax
        '
        Me.numBSPMax.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numBSPMax.Location = New System.Drawing.Point(138, 20)
        Me.numBSPMax.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.numBSPMax.Name = "numBSPMax"
        Me.numBSPMax.Size = New System.Drawing.Size(62, 20)
        Me.numBSPMax.TabIndex = 7
        '
        'lblBSPMax
        '
        Me.lblBSPMax.AutoSize = True
        Me.lblBSPMax.Location = New System.Drawing.Point(15, 22)
        Me.lblBSPMax.Name = "lblBSPMax"
        Me.lblBSPMax.Size = New System.Drawing.Size(90, 13)
        Me.lblBSPMax.TabIndex = 6
        Me.lblBSPMax.Text = "BSPMax (Knots):"
        '
        'numBSPMin
        '
        Me.numBSPMin.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numBSPMin.Location = New System.Drawing.Point(136, 45)
        Me.numBSPMin.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.numBSPMin.Name = "numBSPMin"
        Me.numBSPMin.Size = New System.Drawing.Size(62, 20)
        Me.numBSPMin.TabIndex = 5
        '
        'lblBSPMin
        '
        Me.lblBSPMin.AutoSize = True
        Me.lblBSPMin.Location = New System.Drawing.Point(15, 47)
        Me.lblBSPMin.Name = "lblBSPMin"
        Me.lblBSPMin.Size = New System.Drawing.Size(104, 13)
        Me.lblBSPMin.TabIndex = 4
        Me.lblBSPMin.Text = "BSPMin (Knots):"
        '
        'chkPolarGraph
        '
        Me.chkPolarGraph.AutoSize = True
        Me.chkPolarGraph.Checked = True
        Me.chkPolarGraph.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPolarGraph.Location = New System.Drawing.Point(26, 6)
        Me.chkPolarGraph.Name = "chkPolarGraph"
        Me.chkPolarGraph.Size = New System.Drawing.Size(82, 17)
        Me.chkPolarGraph.TabIndex = 2
        Me.chkPolarGraph.Text = "Polar Graph"
        Me.chkPolarGraph.UseVisualStyleBackColor = True
        '
        'chkCartesianGraph
        '
        Me.chkCartesianGraph.AutoSize = True
        Me.chkCartesianGraph.Checked = True
        Me.chkCartesianGraph.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCartesianGraph.Location = New System.Drawing.Point(26, 120)
        Me.chkCartesianGraph.Name = "chkCartesianGraph"
        Me.chkCartesianGraph.Size = New System.Drawing.Size(102, 17)
        Me.chkCartesianGraph.TabIndex = 4
        Me.chkCartesianGraph.Text = "Cartesian Graph"
        Me.chkCartesianGraph.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.numValMax)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.numValMin)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.numTWAMax)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.numTWAMin)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Location = New System.Drawing.Point(25, 142)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(284, 86)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        '
        'numValMax
        '
        Me.numValMax.Location = New System.Drawing.Point(213, 46)
        Me.numValMax.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.numValMax.Minimum = New Decimal(New Integer() {1000, 0, 0, -2147483648})
        Me.numValMax.Name = "numValMax"
        Me.numValMax.Size = New System.Drawing.Size(62, 20)
        Me.numValMax.TabIndex = 7
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(153, 49)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(45, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Max Val:"
        '
        'numValMin
        '
        Me.numValMin.Location = New System.Drawing.Point(213, 20)
        Me.numValMin.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.numValMin.Minimum = New Decimal(New Integer() {1000, 0, 0, -2147483648})
        Me.numValMin.Name = "numValMin"
        Me.numValMin.Size = New System.Drawing.Size(62, 20)
        Me.numValMin.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(153, 23)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(42, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Min Val:"
        '
        'numTWAMax
        '
        Me.numTWAMax.Location = New System.Drawing.Point(75, 45)
        Me.numTWAMax.Maximum = New Decimal(New Integer() {180, 0, 0, 0})
        Me.numTWAMax.Name = "numTWAMax"
        Me.numTWAMax.Size = New System.Drawing.Size(62, 20)
        Me.numTWAMax.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(15, 48)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(55, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "TWAMax:"
        '
        'numTWAMin
        '
        Me.numTWAMin.Location = New System.Drawing.Point(75, 19)
        Me.numTWAMin.Maximum = New Decimal(New Integer() {180, 0, 0, 0})
        Me.numTWAMin.Name = "numTWAMin"
        Me.numTWAMin.Size = New System.Drawing.Size(62, 20)
        Me.numTWAMin.TabIndex = 1
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(15, 22)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(52, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "TWAMin:"
        '
        'frmPolarGraphScale
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(318, 285)
        Me.Controls.Add(Me.chkCartesianGraph)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.chkPolarGraph)
        Me.Controls.Add(Me.gpPolar)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPolarGraphScale"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Select Graph Scale"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.gpPolar.ResumeLayout(False)
        Me.gpPolar.PerformLayout()
        CType(Me.numBSPMax, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numBSPMin, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.numValMax, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numValMin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numTWAMax, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numTWAMin, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents gpPolar As System.Windows.Forms.GroupBox
    Friend WithEvents chkPolarGraph As System.Windows.Forms.CheckBox
    Friend WithEvents numBSPMax As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblBSPMax As System.Windows.Forms.Label
    Friend WithEvents numBSPMin As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblBSPMin As System.Windows.Forms.Label
    Friend WithEvents chkCartesianGraph As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents numValMax As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents numValMin As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents numTWAMax As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents numTWAMin As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
End Class
