<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AboutForm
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

    Friend WithEvents ApplicationTitle As System.Windows.Forms.Label
    Friend WithEvents Version As System.Windows.Forms.Label
    Friend WithEvents Copyright As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents pgbProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents Timer1 As System.Windows.Forms.Timer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ApplicationTitle = New System.Windows.Forms.Label()
        Me.Version = New System.Windows.Forms.Label()
        Me.Copyright = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.pgbProgressBar = New System.Windows.Forms.ProgressBar()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        Me.ApplicationTitle.Name = "ApplicationTitle"
        Me.ApplicationTitle.AutoSize = True
        Me.Version.Name = "Version"
        Me.Version.AutoSize = True
        Me.Copyright.Name = "Copyright"
        Me.Copyright.AutoSize = True
        Me.PictureBox1.Name = "PictureBox1"
        Me.pgbProgressBar.Name = "pgbProgressBar"
        Me.PictureBox1.Location = New System.Drawing.Point(8, 8)
        Me.PictureBox1.Size = New System.Drawing.Size(64, 64)
        Me.Controls.Add(Me.PictureBox1)
        Me.ApplicationTitle.Location = New System.Drawing.Point(78, 8)
        Me.ApplicationTitle.Size = New System.Drawing.Size(110, 20)
        Me.Controls.Add(Me.ApplicationTitle)
        Me.Version.Location = New System.Drawing.Point(194, 8)
        Me.Version.Size = New System.Drawing.Size(110, 20)
        Me.Controls.Add(Me.Version)
        Me.Copyright.Location = New System.Drawing.Point(310, 8)
        Me.Copyright.Size = New System.Drawing.Size(110, 20)
        Me.Controls.Add(Me.Copyright)
        Me.pgbProgressBar.Location = New System.Drawing.Point(426, 8)
        Me.pgbProgressBar.Size = New System.Drawing.Size(300, 20)
        Me.Controls.Add(Me.pgbProgressBar)
        Me.Timer1.Interval = 3000
        Me.Timer1.Enabled = True
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.ClientSize = New System.Drawing.Size(732, 82)
        Me.AutoScroll = True
        Me.Name = "AboutForm"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
