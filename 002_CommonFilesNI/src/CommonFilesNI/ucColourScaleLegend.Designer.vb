Namespace CommonFilesNI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucColourScaleLegend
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
        Me.components = New System.ComponentModel.Container()
        Dim ScaleCustomDivision1 As NationalInstruments.UI.ScaleCustomDivision = New NationalInstruments.UI.ScaleCustomDivision()
        Dim ScaleRangeFill1 As NationalInstruments.UI.ScaleRangeFill = New NationalInstruments.UI.ScaleRangeFill()
        Dim ScaleRangeFill2 As NationalInstruments.UI.ScaleRangeFill = New NationalInstruments.UI.ScaleRangeFill()
        Me.thTrackColourScheme = New NationalInstruments.UI.WindowsForms.Thermometer()
        Me.ctxMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuEditColourScheme = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblLabel = New System.Windows.Forms.Label()
        Me.mnuCopyToClipboard = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.thTrackColourScheme, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ctxMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'thTrackColourScheme
        '
        Me.thTrackColourScheme.Caption = "A"
        Me.thTrackColourScheme.CaptionBackColor = System.Drawing.SystemColors.ActiveBorder
        Me.thTrackColourScheme.CaptionPosition = NationalInstruments.UI.CaptionPosition.Left
        Me.thTrackColourScheme.ContextMenuStrip = Me.ctxMenu
        ScaleCustomDivision1.Text = "XX"
        ScaleCustomDivision1.TickLength = 10.0!
        ScaleCustomDivision1.Value = 50.0R
        Me.thTrackColourScheme.CustomDivisions.AddRange(New NationalInstruments.UI.ScaleCustomDivision() {ScaleCustomDivision1})
        Me.thTrackColourScheme.FillBackColor = System.Drawing.SystemColors.Control
        Me.thTrackColourScheme.FillColor = System.Drawing.SystemColors.Control
        Me.thTrackColourScheme.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.thTrackColourScheme.Location = New System.Drawing.Point(0, -2)
        Me.thTrackColourScheme.MajorDivisions.LabelVisible = False
        Me.thTrackColourScheme.MajorDivisions.TickLength = 10.0!
        Me.thTrackColourScheme.MajorDivisions.TickVisible = False
        Me.thTrackColourScheme.Margin = New System.Windows.Forms.Padding(0)
        Me.thTrackColourScheme.MaximumBulbDiameter = 1.0!
        Me.thTrackColourScheme.MinorDivisions.TickVisible = False
        Me.thTrackColourScheme.Name = "thTrackColourScheme"
        ScaleRangeFill1.Range = New NationalInstruments.UI.Range(0.0R, 50.0R)
        ScaleRangeFill1.Style = NationalInstruments.UI.ScaleRangeFillStyle.CreateGradientStyle(System.Drawing.Color.Blue, System.Drawing.Color.Yellow, 0.5)
        ScaleRangeFill2.Range = New NationalInstruments.UI.Range(50.0R, 100.0R)
        ScaleRangeFill2.Style = NationalInstruments.UI.ScaleRangeFillStyle.CreateGradientStyle(System.Drawing.Color.Yellow, System.Drawing.Color.Red, 0.5)
        Me.thTrackColourScheme.RangeFills.AddRange(New NationalInstruments.UI.ScaleRangeFill() {ScaleRangeFill1, ScaleRangeFill2})
        Me.thTrackColourScheme.Size = New System.Drawing.Size(80, 167)
        Me.thTrackColourScheme.TabIndex = 39
        '
        'ctxMenu
        '
        Me.ctxMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEditColourScheme, Me.mnuCopyToClipboard})
        Me.ctxMenu.Name = "ctxMenu"
        Me.ctxMenu.Size = New System.Drawing.Size(179, 70)
        '
        'mnuEditColourScheme
        '
        Me.mnuEditColourScheme.Name = "mnuEditColourScheme"
        Me.mnuEditColourScheme.Size = New System.Drawing.Size(178, 22)
        Me.mnuEditColourScheme.Text = "Edit Colour Scheme"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ContextMenuStrip = Me.ctxMenu
        Me.Label1.Location = New System.Drawing.Point(83, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 13)
        Me.Label1.TabIndex = 40
        Me.Label1.Text = "Label1"
        '
        'lblLabel
        '
        Me.lblLabel.AutoSize = True
        Me.lblLabel.ContextMenuStrip = Me.ctxMenu
        Me.lblLabel.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLabel.Location = New System.Drawing.Point(83, 42)
        Me.lblLabel.Name = "lblLabel"
        Me.lblLabel.Size = New System.Drawing.Size(45, 13)
        Me.lblLabel.TabIndex = 41
        Me.lblLabel.Text = "lblLabel"
        '
        'mnuCopyToClipboard
        '
        Me.mnuCopyToClipboard.Name = "mnuCopyToClipboard"
        Me.mnuCopyToClipboard.Size = New System.Drawing.Size(178, 22)
        Me.mnuCopyToClipboard.Text = "Copy To Clipboard"
        '
        'ucColourScaleLegend
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ContextMenuStrip = Me.ctxMenu
        Me.Controls.Add(Me.lblLabel)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.thTrackColourScheme)
        Me.Name = "ucColourScaleLegend"
        Me.Size = New System.Drawing.Size(294, 199)
        CType(Me.thTrackColourScheme, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ctxMenu.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents thTrackColourScheme As NationalInstruments.UI.WindowsForms.Thermometer
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblLabel As System.Windows.Forms.Label
    Friend WithEvents ctxMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuEditColourScheme As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCopyToClipboard As System.Windows.Forms.ToolStripMenuItem

End Class
End Namespace
