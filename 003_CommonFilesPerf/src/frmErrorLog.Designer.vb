Partial Class frmErrorLog
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblProgressBar_ As System.Windows.Forms.Label
    Friend WithEvents prbProgressBar_ As System.Windows.Forms.ProgressBar
    Friend WithEvents btnViewErrorLog As System.Windows.Forms.Button
    Friend WithEvents txtErrorLog_ As System.Windows.Forms.TextBox
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmErrorLog))
        Me.txtErrorLog_ = New System.Windows.Forms.TextBox
        Me.lblProgressBar_ = New System.Windows.Forms.Label
        Me.prbProgressBar_ = New System.Windows.Forms.ProgressBar
        Me.btnViewErrorLog = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'txtErrorLog_
        '
        Me.txtErrorLog_.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtErrorLog_.Location = New System.Drawing.Point(0, 0)
        Me.txtErrorLog_.MaxLength = 0
        Me.txtErrorLog_.Multiline = True
        Me.txtErrorLog_.Name = "txtErrorLog_"
        Me.txtErrorLog_.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtErrorLog_.Size = New System.Drawing.Size(527, 238)
        Me.txtErrorLog_.TabIndex = 0
        '
        'lblProgressBar_
        '
        Me.lblProgressBar_.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblProgressBar_.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProgressBar_.Location = New System.Drawing.Point(7, 249)
        Me.lblProgressBar_.Name = "lblProgressBar_"
        Me.lblProgressBar_.Size = New System.Drawing.Size(418, 14)
        Me.lblProgressBar_.TabIndex = 79
        Me.lblProgressBar_.Text = ""
        '
        'prbProgressBar_
        '
        Me.prbProgressBar_.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.prbProgressBar_.Location = New System.Drawing.Point(7, 266)
        Me.prbProgressBar_.Name = "prbProgressBar_"
        Me.prbProgressBar_.Size = New System.Drawing.Size(508, 14)
        Me.prbProgressBar_.TabIndex = 78
        '
        'btnViewErrorLog
        '
        Me.btnViewErrorLog.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnViewErrorLog.Location = New System.Drawing.Point(431, 240)
        Me.btnViewErrorLog.Name = "btnViewErrorLog"
        Me.btnViewErrorLog.Size = New System.Drawing.Size(84, 23)
        Me.btnViewErrorLog.TabIndex = 80
        Me.btnViewErrorLog.Text = "View Error Log"
        Me.btnViewErrorLog.UseVisualStyleBackColor = True
        '
        'frmErrorLog
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(527, 286)
        Me.Controls.Add(Me.btnViewErrorLog)
        Me.Controls.Add(Me.lblProgressBar_)
        Me.Controls.Add(Me.prbProgressBar_)
        Me.Controls.Add(Me.txtErrorLog_)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmErrorLog"
        Me.Text = "Error Log..."
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
