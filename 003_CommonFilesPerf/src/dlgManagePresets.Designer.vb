<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgManagePresets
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
        Me.cboPreset = New System.Windows.Forms.ComboBox()
        Me.btnLoad = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'cboPreset
        '
        Me.cboPreset.FormattingEnabled = True
        Me.cboPreset.Location = New System.Drawing.Point(13, 13)
        Me.cboPreset.Name = gc(116224)
        Me.cboPreset.Size = New System.Drawing.Size(335, 21)
        Me.cboPreset.TabIndex = 0
        '
        'btnLoad
        '
        Me.btnLoad.Location = New System.Drawing.Point(30, 43)
        Me.btnLoad.Name = gc(35707)
        Me.btnLoad.Size = New System.Drawing.Size(68, 26)
        Me.btnLoad.TabIndex = 1
        Me.btnLoad.Text = gc(69923)
        Me.btnLoad.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(104, 43)
        Me.btnSave.Name = gc(35758)
        Me.btnSave.Size = New System.Drawing.Size(68, 26)
        Me.btnSave.TabIndex = 2
        Me.btnSave.Text = gc(69961)
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnDelete
        '
        Me.btnDelete.Location = New System.Drawing.Point(178, 43)
        Me.btnDelete.Name = gc(116243)
        Me.btnDelete.Size = New System.Drawing.Size(68, 26)
        Me.btnDelete.TabIndex = 3
        Me.btnDelete.Text = gc(116262)
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(252, 43)
        Me.btnCancel.Name = gc(25760)
        Me.btnCancel.Size = New System.Drawing.Size(68, 26)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = gc(42860)
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'dlgManagePresets
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(360, 81)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnLoad)
        Me.Controls.Add(Me.cboPreset)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = gc(116277)
        Me.Text = gc(116298)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents cboPreset As System.Windows.Forms.ComboBox
    Friend WithEvents btnLoad As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
