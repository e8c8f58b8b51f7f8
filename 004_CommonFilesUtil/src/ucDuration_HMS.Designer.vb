<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucDuration_HMS
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.lblNormedPhaseLength_s = New System.Windows.Forms.Label()
        Me.numSec = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.numMin = New System.Windows.Forms.NumericUpDown()
        Me.numHour = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        CType(Me.numSec, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numMin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numHour, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblNormedPhaseLength_s
        '
        Me.lblNormedPhaseLength_s.AutoSize = True
        Me.lblNormedPhaseLength_s.Location = New System.Drawing.Point(212, 2)
        Me.lblNormedPhaseLength_s.Name = "lblNormedPhaseLength_s"
        Me.lblNormedPhaseLength_s.Size = New System.Drawing.Size(12, 13)
        Me.lblNormedPhaseLength_s.TabIndex = 47
        Me.lblNormedPhaseLength_s.Text = "s"
        '
        'numSec
        '
        Me.numSec.Location = New System.Drawing.Point(159, 0)
        Me.numSec.Maximum = New Decimal(New Integer() {59, 0, 0, 0})
        Me.numSec.Name = "numSec"
        Me.numSec.Size = New System.Drawing.Size(47, 20)
        Me.numSec.TabIndex = 46
        Me.numSec.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(138, 2)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(15, 13)
        Me.Label4.TabIndex = 45
        Me.Label4.Text = "'"
        '
        'numMin
        '
        Me.numMin.Location = New System.Drawing.Point(85, 0)
        Me.numMin.Maximum = New Decimal(New Integer() {59, 0, 0, 0})
        Me.numMin.Name = "numMin"
        Me.numMin.Size = New System.Drawing.Size(47, 20)
        Me.numMin.TabIndex = 44
        Me.numMin.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numMin.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'numHour
        '
        Me.numHour.Location = New System.Drawing.Point(1, 0)
        Me.numHour.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.numHour.Name = "numHour"
        Me.numHour.Size = New System.Drawing.Size(59, 20)
        Me.numHour.TabIndex = 44
        Me.numHour.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(66, 2)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(13, 13)
        Me.Label1.TabIndex = 45
        Me.Label1.Text = """"
        '
        'ucDuration_HMS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblNormedPhaseLength_s)
        Me.Controls.Add(Me.numSec)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.numHour)
        Me.Controls.Add(Me.numMin)
        Me.Name = "ucDuration_HMS"
        Me.Size = New System.Drawing.Size(227, 20)
        CType(Me.numSec, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numMin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numHour, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblNormedPhaseLength_s As Label
    Friend WithEvents numSec As NumericUpDown
    Friend WithEvents Label4 As Label
    Friend WithEvents numMin As NumericUpDown
    Friend WithEvents numHour As NumericUpDown
    Friend WithEvents Label1 As Label
End Class
