Namespace CrossoverChartUC
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class WhatIfDialog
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

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ttToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.chkWhatIfTWS = New System.Windows.Forms.CheckBox()
        Me.numWhatIfTWS = New System.Windows.Forms.NumericUpDown()
        Me.btnCurrentTWS = New System.Windows.Forms.Button()
        Me.chkWhatIfTWD = New System.Windows.Forms.CheckBox()
        Me.numWhatIfTWD = New System.Windows.Forms.NumericUpDown()
        Me.btnCurrentTWD = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.numWhatIfHDG = New System.Windows.Forms.NumericUpDown()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.OK_Button.Text = "OK"
        Me.OK_Button.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Cancel_Button.Text = "Cancel"
        Me.Cancel_Button.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AcceptButton = Me.OK_Button
        Me.CancelButton = Me.Cancel_Button
        Me.SuspendLayout()
        '
        'TWS and TWD (each used when ticked, the current live value a click away), and the heading
        '
        Me.chkWhatIfTWS.Text = "TWS"
        Me.chkWhatIfTWD.Text = "TWD"
        Me.Label1.Text = "HDG"
        Me.btnCurrentTWS.Text = "Current"
        Me.btnCurrentTWD.Text = "Current"
        Me.numWhatIfTWS.DecimalPlaces = 1
        Me.numWhatIfTWS.Maximum = 80
        Me.numWhatIfTWD.Maximum = 360
        Me.numWhatIfHDG.Maximum = 360
        Dim labels() As System.Windows.Forms.Control = {Me.chkWhatIfTWS, Me.chkWhatIfTWD, Me.Label1}
        Dim boxes() As System.Windows.Forms.NumericUpDown = {Me.numWhatIfTWS, Me.numWhatIfTWD, Me.numWhatIfHDG}
        For i As Integer = 0 To 2
            labels(i).Location = New System.Drawing.Point(12, 14 + i * 30)
            labels(i).Size = New System.Drawing.Size(60, 20)
            boxes(i).Location = New System.Drawing.Point(80, 12 + i * 30)
            boxes(i).Size = New System.Drawing.Size(70, 20)
        Next
        Me.btnCurrentTWS.Location = New System.Drawing.Point(160, 10)
        Me.btnCurrentTWD.Location = New System.Drawing.Point(160, 40)
        Me.OK_Button.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.chkWhatIfTWS, Me.numWhatIfTWS, Me.btnCurrentTWS, Me.chkWhatIfTWD,
            Me.numWhatIfTWD, Me.btnCurrentTWD, Me.Label1, Me.numWhatIfHDG})
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(92, 109)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.ClientSize = New System.Drawing.Size(250, 150)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "What-If"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents ttToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents numWhatIfTWS As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents numWhatIfHDG As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnCurrentTWS As Button
    Friend WithEvents numWhatIfTWD As NumericUpDown
    Friend WithEvents btnCurrentTWD As Button
    Friend WithEvents chkWhatIfTWS As CheckBox
    Friend WithEvents chkWhatIfTWD As CheckBox
End Class
End Namespace
