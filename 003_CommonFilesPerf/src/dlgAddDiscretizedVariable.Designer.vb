<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class dlgAddDiscretizedVariable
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgAddDiscretizedVariable))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.chkVarAbs = New System.Windows.Forms.CheckBox()
        Me.txtVarStep = New System.Windows.Forms.TextBox()
        Me.lblVarStep = New System.Windows.Forms.Label()
        Me.cboVar = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtComments = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtVariableName = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.epErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.btnVarStep_Auto = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1.SuspendLayout()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(369, 197)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 43)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Dock = System.Windows.Forms.DockStyle.Fill
        Me.OK_Button.Location = New System.Drawing.Point(6, 6)
        Me.OK_Button.Margin = New System.Windows.Forms.Padding(6)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(61, 31)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Cancel_Button.Location = New System.Drawing.Point(79, 6)
        Me.Cancel_Button.Margin = New System.Windows.Forms.Padding(6)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(61, 31)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'chkVarAbs
        '
        Me.chkVarAbs.AutoSize = True
        Me.chkVarAbs.Location = New System.Drawing.Point(250, 57)
        Me.chkVarAbs.Name = "chkVarAbs"
        Me.chkVarAbs.Size = New System.Drawing.Size(47, 17)
        Me.chkVarAbs.TabIndex = 194
        Me.chkVarAbs.Text = "Abs"
        Me.chkVarAbs.UseVisualStyleBackColor = True
        '
        'txtVarStep
        '
        Me.txtVarStep.Location = New System.Drawing.Point(85, 82)
        Me.txtVarStep.Multiline = True
        Me.txtVarStep.Name = "txtVarStep"
        Me.txtVarStep.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.txtVarStep.Size = New System.Drawing.Size(399, 61)
        Me.txtVarStep.TabIndex = 191
        '
        'lblVarStep
        '
        Me.lblVarStep.AutoSize = True
        Me.lblVarStep.Enabled = False
        Me.lblVarStep.Location = New System.Drawing.Point(40, 85)
        Me.lblVarStep.Name = "lblVarStep"
        Me.lblVarStep.Size = New System.Drawing.Size(37, 13)
        Me.lblVarStep.TabIndex = 190
        Me.lblVarStep.Text = "Steps:"
        '
        'cboVar
        '
        Me.cboVar.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboVar.FormattingEnabled = True
        Me.cboVar.Location = New System.Drawing.Point(85, 55)
        Me.cboVar.Name = "cboVar"
        Me.cboVar.Size = New System.Drawing.Size(154, 21)
        Me.cboVar.TabIndex = 188
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(7, 58)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(70, 13)
        Me.Label4.TabIndex = 187
        Me.Label4.Text = "Variable Info."
        '
        'txtComments
        '
        Me.txtComments.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtComments.Location = New System.Drawing.Point(85, 153)
        Me.txtComments.Multiline = True
        Me.txtComments.Name = "txtComments"
        Me.txtComments.Size = New System.Drawing.Size(399, 38)
        Me.txtComments.TabIndex = 211
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(18, 156)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(59, 13)
        Me.Label8.TabIndex = 210
        Me.Label8.Text = "Comments:"
        '
        'txtVariableName
        '
        Me.txtVariableName.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVariableName.Location = New System.Drawing.Point(85, 20)
        Me.txtVariableName.Name = "txtVariableName"
        Me.txtVariableName.ReadOnly = True
        Me.txtVariableName.Size = New System.Drawing.Size(353, 26)
        Me.txtVariableName.TabIndex = 203
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(39, 26)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(38, 13)
        Me.Label5.TabIndex = 202
        Me.Label5.Text = "Name:"
        '
        'epErrorProvider
        '
        Me.epErrorProvider.ContainerControl = Me
        '
        'btnVarStep_Auto
        '
        Me.btnVarStep_Auto.Image = CType(resources.GetObject("btnVarStep_Auto.Image"), System.Drawing.Image)
        Me.btnVarStep_Auto.Location = New System.Drawing.Point(490, 79)
        Me.btnVarStep_Auto.Name = "btnVarStep_Auto"
        Me.btnVarStep_Auto.Size = New System.Drawing.Size(25, 25)
        Me.btnVarStep_Auto.TabIndex = 192
        Me.btnVarStep_Auto.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnVarStep_Auto.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'dlgAddDiscretizedVariable
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(527, 252)
        Me.Controls.Add(Me.txtComments)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.txtVariableName)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.btnVarStep_Auto)
        Me.Controls.Add(Me.chkVarAbs)
        Me.Controls.Add(Me.txtVarStep)
        Me.Controls.Add(Me.lblVarStep)
        Me.Controls.Add(Me.cboVar)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgAddDiscretizedVariable"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Convert to Discrete Variable"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.epErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents btnVarStep_Auto As System.Windows.Forms.Button
    Friend WithEvents chkVarAbs As System.Windows.Forms.CheckBox
    Friend WithEvents txtVarStep As System.Windows.Forms.TextBox
    Friend WithEvents lblVarStep As System.Windows.Forms.Label
    Friend WithEvents cboVar As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtComments As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtVariableName As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents epErrorProvider As ErrorProvider
End Class
