Namespace CrossoverChartUC
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PointsEntryForm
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

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ttToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.iml16 = New System.Windows.Forms.ImageList(Me.components)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.numPoints = New System.Windows.Forms.NumericUpDown()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.rdbTrueWind = New System.Windows.Forms.RadioButton()
        Me.rdbApparentWind = New System.Windows.Forms.RadioButton()
        Me.dgPoints = New System.Windows.Forms.DataGridView()
        Me.btnPaste = New System.Windows.Forms.Button()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.btnSwap = New System.Windows.Forms.Button()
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
        'Number of points, true or apparent wind, the points grid and its buttons
        '
        Me.Label1.Text = "Points"
        Me.Label1.Location = New System.Drawing.Point(12, 14)
        Me.Label1.AutoSize = True
        Me.numPoints.Location = New System.Drawing.Point(70, 12)
        Me.numPoints.Size = New System.Drawing.Size(60, 20)
        Me.numPoints.Maximum = 100
        Me.Label2.Text = "Wind"
        Me.Label2.Location = New System.Drawing.Point(12, 42)
        Me.Label2.AutoSize = True
        Me.rdbTrueWind.Text = "True (TWS, TWA)"
        Me.rdbTrueWind.Checked = True
        Me.rdbTrueWind.Location = New System.Drawing.Point(70, 40)
        Me.rdbTrueWind.AutoSize = True
        Me.rdbApparentWind.Text = "Apparent (AWS, AWA)"
        Me.rdbApparentWind.Location = New System.Drawing.Point(200, 40)
        Me.rdbApparentWind.AutoSize = True
        Me.dgPoints.Location = New System.Drawing.Point(12, 70)
        Me.dgPoints.Size = New System.Drawing.Size(260, 220)
        Me.btnPaste.Text = "Paste"
        Me.btnPaste.Location = New System.Drawing.Point(285, 70)
        Me.btnClear.Text = "Clear"
        Me.btnClear.Location = New System.Drawing.Point(285, 100)
        Me.btnSwap.Text = "Swap"
        Me.btnSwap.Location = New System.Drawing.Point(285, 130)
        Me.ttToolTip.SetToolTip(Me.btnPaste, "Paste two columns (speed, angle) copied from a spreadsheet")
        Me.ttToolTip.SetToolTip(Me.btnSwap, "Swap the two columns")
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.numPoints, Me.Label2, Me.rdbTrueWind, Me.rdbApparentWind,
            Me.dgPoints, Me.btnPaste, Me.btnClear, Me.btnSwap})
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(222, 299)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.ClientSize = New System.Drawing.Size(380, 340)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "New shape from coordinates"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents numPoints As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents rdbTrueWind As System.Windows.Forms.RadioButton
    Friend WithEvents rdbApparentWind As System.Windows.Forms.RadioButton
    Friend WithEvents dgPoints As System.Windows.Forms.DataGridView
    Friend WithEvents btnPaste As System.Windows.Forms.Button
    Friend WithEvents ttToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents btnSwap As System.Windows.Forms.Button
    Friend WithEvents iml16 As System.Windows.Forms.ImageList
End Class
End Namespace
