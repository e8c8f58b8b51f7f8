Namespace CrossoverChartUC
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTransformObject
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

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.ttToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.chkMaintainAspectRatio = New System.Windows.Forms.CheckBox()
        Me.trbTranslateTWA = New System.Windows.Forms.TrackBar()
        Me.trbTranslateTWS = New System.Windows.Forms.TrackBar()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.trbStretchTWS = New System.Windows.Forms.TrackBar()
        Me.trbStretchTWA = New System.Windows.Forms.TrackBar()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.trbRotate = New System.Windows.Forms.TrackBar()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Labels and sliders, one row each: move TWA/TWS (percent of the way to the axis edge),
        'stretch TWA/TWS (percent), rotate (degrees)
        '
        Me.Label1.Text = "Transform the shape"
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.AutoSize = True
        Me.Label2.Text = "Move TWA"
        Me.Label6.Text = "Move TWS"
        Me.Label7.Text = "Stretch TWA"
        Me.Label8.Text = "Stretch TWS"
        Me.Label9.Text = "Rotate"
        Me.Label4.Text = "%"
        Me.Label5.Text = "°"
        Me.trbTranslateTWA.Minimum = -100
        Me.trbTranslateTWA.Maximum = 100
        Me.trbTranslateTWA.TickFrequency = 10
        Me.trbTranslateTWS.Minimum = -100
        Me.trbTranslateTWS.Maximum = 100
        Me.trbTranslateTWS.TickFrequency = 10
        Me.trbStretchTWA.Minimum = 0
        Me.trbStretchTWA.Maximum = 200
        Me.trbStretchTWA.TickFrequency = 10
        Me.trbStretchTWA.Value = 100
        Me.trbStretchTWS.Minimum = 0
        Me.trbStretchTWS.Maximum = 200
        Me.trbStretchTWS.TickFrequency = 10
        Me.trbStretchTWS.Value = 100
        Me.trbRotate.Minimum = -180
        Me.trbRotate.Maximum = 180
        Me.trbRotate.TickFrequency = 15
        Dim rowLabels() As System.Windows.Forms.Label = {Me.Label2, Me.Label6, Me.Label7, Me.Label8, Me.Label9}
        Dim rowBars() As System.Windows.Forms.TrackBar = {Me.trbTranslateTWA, Me.trbTranslateTWS, Me.trbStretchTWA, Me.trbStretchTWS, Me.trbRotate}
        For i As Integer = 0 To 4
            rowLabels(i).Location = New System.Drawing.Point(12, 40 + i * 50)
            rowLabels(i).Size = New System.Drawing.Size(80, 20)
            rowBars(i).Location = New System.Drawing.Point(95, 32 + i * 50)
            rowBars(i).Size = New System.Drawing.Size(300, 45)
        Next
        Me.Label4.Location = New System.Drawing.Point(400, 140)
        Me.Label4.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(400, 240)
        Me.Label5.AutoSize = True
        Me.chkMaintainAspectRatio.Text = "Keep aspect ratio"
        Me.chkMaintainAspectRatio.Location = New System.Drawing.Point(12, 290)
        Me.chkMaintainAspectRatio.AutoSize = True
        Me.btnReset.Text = "&Reset"
        Me.btnReset.Location = New System.Drawing.Point(12, 320)
        Me.ttToolTip.SetToolTip(Me.btnReset, "Back to the shape as it was when this window opened")
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(270, 315)
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.OK_Button.Text = "OK"
        Me.OK_Button.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Cancel_Button.Text = "Cancel"
        Me.Cancel_Button.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'frmTransformObject
        '
        Me.AcceptButton = Me.OK_Button
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(430, 355)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.Label2, Me.Label6, Me.Label7, Me.Label8, Me.Label9,
            Me.trbTranslateTWA, Me.trbTranslateTWS, Me.trbStretchTWA, Me.trbStretchTWS, Me.trbRotate, Me.Label4, Me.Label5,
            Me.chkMaintainAspectRatio, Me.btnReset, Me.TableLayoutPanel1})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Move/Stretch/Rotate"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents ttToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents chkMaintainAspectRatio As System.Windows.Forms.CheckBox
    Friend WithEvents trbTranslateTWA As System.Windows.Forms.TrackBar
    Friend WithEvents trbTranslateTWS As System.Windows.Forms.TrackBar
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents trbStretchTWS As System.Windows.Forms.TrackBar
    Friend WithEvents trbStretchTWA As System.Windows.Forms.TrackBar
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents trbRotate As System.Windows.Forms.TrackBar
    Friend WithEvents Label5 As System.Windows.Forms.Label
End Class
End Namespace
