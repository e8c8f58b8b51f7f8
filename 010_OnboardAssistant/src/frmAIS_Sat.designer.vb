<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAIS_Sat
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
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.txtMessage = New System.Windows.Forms.TextBox()
        Me.btnGet = New System.Windows.Forms.Button()
        Me.chkAutoRun = New System.Windows.Forms.CheckBox()
        Me.numAutoRunMinutes = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        CType(Me.numAutoRunMinutes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OK_Button.Location = New System.Drawing.Point(562, 306)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(116, 37)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "&Close"
        '
        'txtMessage
        '
        Me.txtMessage.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMessage.Location = New System.Drawing.Point(8, 8)
        Me.txtMessage.Multiline = True
        Me.txtMessage.Name = "txtMessage"
        Me.txtMessage.Size = New System.Drawing.Size(670, 281)
        Me.txtMessage.TabIndex = 14
        '
        'btnGet
        '
        Me.btnGet.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnGet.Location = New System.Drawing.Point(12, 306)
        Me.btnGet.Name = "btnGet"
        Me.btnGet.Size = New System.Drawing.Size(116, 37)
        Me.btnGet.TabIndex = 0
        Me.btnGet.Text = "&Get"
        '
        'chkAutoRun
        '
        Me.chkAutoRun.AutoSize = True
        Me.chkAutoRun.Location = New System.Drawing.Point(178, 317)
        Me.chkAutoRun.Name = "chkAutoRun"
        Me.chkAutoRun.Size = New System.Drawing.Size(139, 17)
        Me.chkAutoRun.TabIndex = 15
        Me.chkAutoRun.Text = "Auto Run every every"
        Me.chkAutoRun.UseVisualStyleBackColor = True
        '
        'numAutoRunMinutes
        '
        Me.numAutoRunMinutes.Location = New System.Drawing.Point(333, 317)
        Me.numAutoRunMinutes.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.numAutoRunMinutes.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numAutoRunMinutes.Name = "numAutoRunMinutes"
        Me.numAutoRunMinutes.Size = New System.Drawing.Size(56, 20)
        Me.numAutoRunMinutes.TabIndex = 16
        Me.numAutoRunMinutes.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numAutoRunMinutes.Value = New Decimal(New Integer() {15, 0, 0, 0})
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(395, 319)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(43, 13)
        Me.Label1.TabIndex = 17
        Me.Label1.Text = "minutes"
        '
        'frmAIS_Sat
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(690, 355)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.numAutoRunMinutes)
        Me.Controls.Add(Me.chkAutoRun)
        Me.Controls.Add(Me.txtMessage)
        Me.Controls.Add(Me.btnGet)
        Me.Controls.Add(Me.OK_Button)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAIS_Sat"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "AIS Sat"
        CType(Me.numAutoRunMinutes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents txtMessage As System.Windows.Forms.TextBox
    Friend WithEvents btnGet As System.Windows.Forms.Button
    Friend WithEvents chkAutoRun As CheckBox
    Friend WithEvents numAutoRunMinutes As NumericUpDown
    Friend WithEvents Label1 As Label
End Class
