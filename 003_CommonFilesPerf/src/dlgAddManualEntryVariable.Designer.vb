<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgAddManualEntryVariable
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgAddManualEntryVariable))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.lblAvg_Name = New System.Windows.Forms.Label()
        Me.txtVarName = New System.Windows.Forms.TextBox()
        Me.txtComments = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cboVarType = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.cboUnits = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cboDecimals = New System.Windows.Forms.ComboBox()
        Me.lblDecimals = New System.Windows.Forms.Label()
        Me.lsvField = New System.Windows.Forms.ListView()
        Me.btnAddField = New System.Windows.Forms.Button()
        Me.btnRemove = New System.Windows.Forms.Button()
        Me.btnMoveDown = New System.Windows.Forms.Button()
        Me.btnMoveUp = New System.Windows.Forms.Button()
        Me.txtNewVal = New System.Windows.Forms.TextBox()
        Me.gpFields = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.cboDefaultValue = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtNote = New System.Windows.Forms.TextBox()
        Me.numDefaultValue = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.numOrder = New System.Windows.Forms.NumericUpDown()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.gpFields.SuspendLayout()
        CType(Me.numDefaultValue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numOrder, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.btnOk, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(221, 301)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(158, 36)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'btnOk
        '
        Me.btnOk.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnOk.Location = New System.Drawing.Point(3, 3)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(73, 30)
        Me.btnOk.TabIndex = 0
        Me.btnOk.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Cancel_Button.Location = New System.Drawing.Point(82, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(73, 30)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'lblAvg_Name
        '
        Me.lblAvg_Name.AutoSize = True
        Me.lblAvg_Name.Location = New System.Drawing.Point(12, 9)
        Me.lblAvg_Name.Name = "lblAvg_Name"
        Me.lblAvg_Name.Size = New System.Drawing.Size(38, 13)
        Me.lblAvg_Name.TabIndex = 3
        Me.lblAvg_Name.Text = "Name"
        '
        'txtVarName
        '
        Me.txtVarName.Location = New System.Drawing.Point(12, 27)
        Me.txtVarName.Name = "txtVarName"
        Me.txtVarName.Size = New System.Drawing.Size(121, 20)
        Me.txtVarName.TabIndex = 0
        '
        'txtComments
        '
        Me.txtComments.Location = New System.Drawing.Point(205, 147)
        Me.txtComments.Multiline = True
        Me.txtComments.Name = "txtComments"
        Me.txtComments.Size = New System.Drawing.Size(174, 89)
        Me.txtComments.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(205, 131)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 13)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Comments"
        '
        'cboVarType
        '
        Me.cboVarType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboVarType.FormattingEnabled = True
        Me.cboVarType.Items.AddRange(New Object() {"Scalar", "From List"})
        Me.cboVarType.Location = New System.Drawing.Point(205, 25)
        Me.cboVarType.Name = "cboVarType"
        Me.cboVarType.Size = New System.Drawing.Size(121, 21)
        Me.cboVarType.TabIndex = 2
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(205, 9)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(34, 13)
        Me.Label12.TabIndex = 46
        Me.Label12.Text = "Type"
        '
        'cboUnits
        '
        Me.cboUnits.FormattingEnabled = True
        Me.cboUnits.Location = New System.Drawing.Point(139, 26)
        Me.cboUnits.Name = "cboUnits"
        Me.cboUnits.Size = New System.Drawing.Size(60, 21)
        Me.cboUnits.TabIndex = 1
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(136, 10)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(34, 13)
        Me.Label6.TabIndex = 47
        Me.Label6.Text = "Units"
        '
        'cboDecimals
        '
        Me.cboDecimals.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDecimals.FormattingEnabled = True
        Me.cboDecimals.Location = New System.Drawing.Point(332, 25)
        Me.cboDecimals.Name = "cboDecimals"
        Me.cboDecimals.Size = New System.Drawing.Size(47, 21)
        Me.cboDecimals.TabIndex = 3
        '
        'lblDecimals
        '
        Me.lblDecimals.AutoSize = True
        Me.lblDecimals.Location = New System.Drawing.Point(329, 9)
        Me.lblDecimals.Name = "lblDecimals"
        Me.lblDecimals.Size = New System.Drawing.Size(53, 13)
        Me.lblDecimals.TabIndex = 49
        Me.lblDecimals.Text = "Decimals"
        '
        'lsvField
        '
        Me.lsvField.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.lsvField.AllowDrop = True
        Me.lsvField.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lsvField.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lsvField.HideSelection = False
        Me.lsvField.Location = New System.Drawing.Point(13, 16)
        Me.lsvField.Name = "lsvField"
        Me.lsvField.Size = New System.Drawing.Size(127, 227)
        Me.lsvField.TabIndex = 0
        Me.lsvField.UseCompatibleStateImageBehavior = False
        '
        'btnAddField
        '
        Me.btnAddField.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAddField.Image = CType(resources.GetObject("btnAddField.Image"), System.Drawing.Image)
        Me.btnAddField.Location = New System.Drawing.Point(144, 246)
        Me.btnAddField.Name = "btnAddField"
        Me.btnAddField.Size = New System.Drawing.Size(25, 25)
        Me.btnAddField.TabIndex = 7
        '
        'btnRemove
        '
        Me.btnRemove.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRemove.Image = Global.CommonFilesPerf.My.Resources.Resources.trash
        Me.btnRemove.Location = New System.Drawing.Point(144, 61)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(30, 27)
        Me.btnRemove.TabIndex = 3
        '
        'btnMoveDown
        '
        Me.btnMoveDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMoveDown.Image = Global.CommonFilesPerf.My.Resources.Resources.Down
        Me.btnMoveDown.Location = New System.Drawing.Point(144, 37)
        Me.btnMoveDown.Name = "btnMoveDown"
        Me.btnMoveDown.Size = New System.Drawing.Size(18, 18)
        Me.btnMoveDown.TabIndex = 2
        Me.btnMoveDown.UseVisualStyleBackColor = True
        '
        'btnMoveUp
        '
        Me.btnMoveUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMoveUp.Image = Global.CommonFilesPerf.My.Resources.Resources.Up
        Me.btnMoveUp.Location = New System.Drawing.Point(144, 16)
        Me.btnMoveUp.Name = "btnMoveUp"
        Me.btnMoveUp.Size = New System.Drawing.Size(18, 18)
        Me.btnMoveUp.TabIndex = 1
        Me.btnMoveUp.UseVisualStyleBackColor = True
        '
        'txtNewVal
        '
        Me.txtNewVal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNewVal.BackColor = System.Drawing.Color.PeachPuff
        Me.txtNewVal.Location = New System.Drawing.Point(45, 249)
        Me.txtNewVal.Name = "txtNewVal"
        Me.txtNewVal.Size = New System.Drawing.Size(95, 20)
        Me.txtNewVal.TabIndex = 6
        '
        'gpFields
        '
        Me.gpFields.Controls.Add(Me.Label1)
        Me.gpFields.Controls.Add(Me.btnReset)
        Me.gpFields.Controls.Add(Me.txtNewVal)
        Me.gpFields.Controls.Add(Me.lsvField)
        Me.gpFields.Controls.Add(Me.btnMoveDown)
        Me.gpFields.Controls.Add(Me.btnMoveUp)
        Me.gpFields.Controls.Add(Me.btnRemove)
        Me.gpFields.Controls.Add(Me.btnAddField)
        Me.gpFields.Location = New System.Drawing.Point(12, 53)
        Me.gpFields.Name = "gpFields"
        Me.gpFields.Size = New System.Drawing.Size(187, 281)
        Me.gpFields.TabIndex = 57
        Me.gpFields.TabStop = False
        Me.gpFields.Text = "Fields"
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 252)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(29, 13)
        Me.Label1.TabIndex = 47
        Me.Label1.Text = "New"
        '
        'btnReset
        '
        Me.btnReset.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnReset.Image = CType(resources.GetObject("btnReset.Image"), System.Drawing.Image)
        Me.btnReset.Location = New System.Drawing.Point(144, 94)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(30, 27)
        Me.btnReset.TabIndex = 4
        '
        'cboDefaultValue
        '
        Me.cboDefaultValue.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDefaultValue.FormattingEnabled = True
        Me.cboDefaultValue.Location = New System.Drawing.Point(205, 72)
        Me.cboDefaultValue.Name = "cboDefaultValue"
        Me.cboDefaultValue.Size = New System.Drawing.Size(121, 21)
        Me.cboDefaultValue.TabIndex = 49
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(206, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(44, 13)
        Me.Label2.TabIndex = 48
        Me.Label2.Text = "Default 1"
        '
        'txtNote
        '
        Me.txtNote.BackColor = System.Drawing.SystemColors.Control
        Me.txtNote.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtNote.Location = New System.Drawing.Point(208, 242)
        Me.txtNote.Multiline = True
        Me.txtNote.Name = "txtNote"
        Me.txtNote.ReadOnly = True
        Me.txtNote.Size = New System.Drawing.Size(175, 56)
        Me.txtNote.TabIndex = 59
        Me.txtNote.Text = "
"
        '
        'numDefaultValue
        '
        Me.numDefaultValue.Location = New System.Drawing.Point(333, 72)
        Me.numDefaultValue.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.numDefaultValue.Minimum = New Decimal(New Integer() {100000, 0, 0, -2147483648})
        Me.numDefaultValue.Name = "numDefaultValue"
        Me.numDefaultValue.Size = New System.Drawing.Size(49, 20)
        Me.numDefaultValue.TabIndex = 60
        Me.numDefaultValue.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(206, 105)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(36, 13)
        Me.Label4.TabIndex = 61
        Me.Label4.Text = "Order"
        '
        'numOrder
        '
        Me.numOrder.Location = New System.Drawing.Point(248, 103)
        Me.numOrder.Name = "numOrder"
        Me.numOrder.Size = New System.Drawing.Size(49, 20)
        Me.numOrder.TabIndex = 62
        Me.numOrder.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'dlgAddManualEntryVariable
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(395, 349)
        Me.Controls.Add(Me.numOrder)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.numDefaultValue)
        Me.Controls.Add(Me.cboDefaultValue)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtNote)
        Me.Controls.Add(Me.cboDecimals)
        Me.Controls.Add(Me.lblDecimals)
        Me.Controls.Add(Me.cboVarType)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.cboUnits)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.lblAvg_Name)
        Me.Controls.Add(Me.txtVarName)
        Me.Controls.Add(Me.txtComments)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.gpFields)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgAddManualEntryVariable"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Performance Variable"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.gpFields.ResumeLayout(False)
        Me.gpFields.PerformLayout()
        CType(Me.numDefaultValue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numOrder, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents lblAvg_Name As System.Windows.Forms.Label
    Friend WithEvents txtVarName As System.Windows.Forms.TextBox
    Friend WithEvents txtComments As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboVarType As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents cboUnits As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cboDecimals As System.Windows.Forms.ComboBox
    Friend WithEvents lblDecimals As System.Windows.Forms.Label
    Friend WithEvents lsvField As System.Windows.Forms.ListView
    Friend WithEvents btnAddField As System.Windows.Forms.Button
    Friend WithEvents btnRemove As System.Windows.Forms.Button
    Friend WithEvents btnMoveDown As System.Windows.Forms.Button
    Friend WithEvents btnMoveUp As System.Windows.Forms.Button
    Friend WithEvents txtNewVal As System.Windows.Forms.TextBox
    Friend WithEvents gpFields As System.Windows.Forms.GroupBox
    Friend WithEvents btnReset As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents txtNote As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents cboDefaultValue As ComboBox
    Friend WithEvents numDefaultValue As NumericUpDown
    Friend WithEvents Label4 As Label
    Friend WithEvents numOrder As NumericUpDown
End Class
