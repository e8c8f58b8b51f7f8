<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgCopyToClipboardResize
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
        Me.gpResize = New System.Windows.Forms.GroupBox()
        Me.btnApply = New System.Windows.Forms.Button()
        Me.txtHeight = New System.Windows.Forms.TextBox()
        Me.txtWidth = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblUnitsH = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblUnitsW = New System.Windows.Forms.Label()
        Me.numPctg = New System.Windows.Forms.NumericUpDown()
        Me.cboUnits = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.gpResize.SuspendLayout()
        CType(Me.numPctg, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(92, 176)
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
        'gpResize
        '
        Me.gpResize.Controls.Add(Me.btnApply)
        Me.gpResize.Controls.Add(Me.txtHeight)
        Me.gpResize.Controls.Add(Me.txtWidth)
        Me.gpResize.Controls.Add(Me.Label4)
        Me.gpResize.Controls.Add(Me.Label3)
        Me.gpResize.Controls.Add(Me.lblUnitsH)
        Me.gpResize.Controls.Add(Me.Label2)
        Me.gpResize.Controls.Add(Me.lblUnitsW)
        Me.gpResize.Controls.Add(Me.numPctg)
        Me.gpResize.Controls.Add(Me.cboUnits)
        Me.gpResize.Controls.Add(Me.Label1)
        Me.gpResize.Location = New System.Drawing.Point(8, 32)
        Me.gpResize.Name = "gpResize"
        Me.gpResize.Size = New System.Drawing.Size(230, 129)
        Me.gpResize.TabIndex = 4
        Me.gpResize.TabStop = False
        Me.gpResize.Text = "Image parameters"
        '
        'btnApply
        '
        Me.btnApply.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnApply.Location = New System.Drawing.Point(173, 19)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(35, 17)
        Me.btnApply.TabIndex = 15
        Me.btnApply.Text = "Refresh"
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'txtHeight
        '
        Me.txtHeight.Location = New System.Drawing.Point(94, 71)
        Me.txtHeight.Name = "txtHeight"
        Me.txtHeight.ReadOnly = True
        Me.txtHeight.Size = New System.Drawing.Size(72, 20)
        Me.txtHeight.TabIndex = 14
        '
        'txtWidth
        '
        Me.txtWidth.Location = New System.Drawing.Point(94, 45)
        Me.txtWidth.Name = "txtWidth"
        Me.txtWidth.ReadOnly = True
        Me.txtWidth.Size = New System.Drawing.Size(72, 20)
        Me.txtWidth.TabIndex = 13
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(47, 74)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(41, 13)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "Height:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(50, 47)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(38, 13)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "Width:"
        '
        'lblUnitsH
        '
        Me.lblUnitsH.AutoSize = True
        Me.lblUnitsH.Location = New System.Drawing.Point(172, 74)
        Me.lblUnitsH.Name = "lblUnitsH"
        Me.lblUnitsH.Size = New System.Drawing.Size(18, 13)
        Me.lblUnitsH.TabIndex = 10
        Me.lblUnitsH.Text = "px"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(23, 21)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 13)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Resize (%):"
        '
        'lblUnitsW
        '
        Me.lblUnitsW.AutoSize = True
        Me.lblUnitsW.Location = New System.Drawing.Point(172, 47)
        Me.lblUnitsW.Name = "lblUnitsW"
        Me.lblUnitsW.Size = New System.Drawing.Size(18, 13)
        Me.lblUnitsW.TabIndex = 9
        Me.lblUnitsW.Text = "px"
        '
        'numPctg
        '
        Me.numPctg.DecimalPlaces = 1
        Me.numPctg.Location = New System.Drawing.Point(94, 19)
        Me.numPctg.Maximum = New Decimal(New Integer() {500, 0, 0, 0})
        Me.numPctg.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numPctg.Name = "numPctg"
        Me.numPctg.Size = New System.Drawing.Size(72, 20)
        Me.numPctg.TabIndex = 6
        Me.numPctg.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numPctg.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'cboUnits
        '
        Me.cboUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUnits.FormattingEnabled = True
        Me.cboUnits.Items.AddRange(New Object() {"cm", "inch", "pixel"})
        Me.cboUnits.Location = New System.Drawing.Point(95, 97)
        Me.cboUnits.Name = "cboUnits"
        Me.cboUnits.Size = New System.Drawing.Size(71, 21)
        Me.cboUnits.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(50, 104)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(34, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Units:"
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.Location = New System.Drawing.Point(12, 9)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(101, 13)
        Me.lblTitle.TabIndex = 12
        Me.lblTitle.Text = "Copy to Clipboard"
        '
        'dlgCopyToClipboardResize
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(250, 217)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.gpResize)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgCopyToClipboardResize"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Copy to Clipboard"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.gpResize.ResumeLayout(False)
        Me.gpResize.PerformLayout()
        CType(Me.numPctg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents OK_Button As Button
    Friend WithEvents Cancel_Button As Button
    Friend WithEvents gpResize As GroupBox
    Friend WithEvents Label1 As Label
    Friend WithEvents cboUnits As ComboBox
    Friend WithEvents numPctg As NumericUpDown
    Friend WithEvents lblUnitsW As Label
    Friend WithEvents lblUnitsH As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents txtHeight As TextBox
    Friend WithEvents txtWidth As TextBox
    Friend WithEvents lblTitle As Label
    Friend WithEvents btnApply As Button
End Class
