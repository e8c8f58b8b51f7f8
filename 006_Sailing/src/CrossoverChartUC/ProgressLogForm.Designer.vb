Namespace CrossoverChartUC
Partial Class ProgressLogForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.lblProgressBar_ = New System.Windows.Forms.Label()
        Me.prbProgressBar_ = New System.Windows.Forms.ProgressBar()
        Me.txtErrorLog_ = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        Me.lblProgressBar_.Location = New System.Drawing.Point(12, 9)
        Me.lblProgressBar_.Size = New System.Drawing.Size(400, 20)
        Me.prbProgressBar_.Location = New System.Drawing.Point(12, 32)
        Me.prbProgressBar_.Size = New System.Drawing.Size(400, 20)
        Me.txtErrorLog_.Multiline = True
        Me.txtErrorLog_.ReadOnly = True
        Me.txtErrorLog_.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtErrorLog_.Location = New System.Drawing.Point(12, 60)
        Me.txtErrorLog_.Size = New System.Drawing.Size(400, 180)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblProgressBar_, Me.prbProgressBar_, Me.txtErrorLog_})
        Me.ClientSize = New System.Drawing.Size(424, 252)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Progress"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents lblProgressBar_ As System.Windows.Forms.Label
    Friend WithEvents prbProgressBar_ As System.Windows.Forms.ProgressBar
    Friend WithEvents txtErrorLog_ As System.Windows.Forms.TextBox

End Class
End Namespace
