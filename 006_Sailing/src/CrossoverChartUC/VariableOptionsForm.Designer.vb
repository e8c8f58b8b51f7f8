Namespace CrossoverChartUC
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VariableOptionsForm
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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ttToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtVarName = New System.Windows.Forms.TextBox()
        Me.gpLines = New System.Windows.Forms.GroupBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.numMin = New System.Windows.Forms.NumericUpDown()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.numMax = New System.Windows.Forms.NumericUpDown()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.numStep = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.numPointsPerLine = New System.Windows.Forms.NumericUpDown()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.gpVariableType = New System.Windows.Forms.GroupBox()
        Me.rdbVariableTypeContinuous = New System.Windows.Forms.RadioButton()
        Me.rdbVariableTypeDiscrete = New System.Windows.Forms.RadioButton()
        Me.gpPolarFileType = New System.Windows.Forms.GroupBox()
        Me.rdbDeckman = New System.Windows.Forms.RadioButton()
        Me.rdbExpedition = New System.Windows.Forms.RadioButton()
        Me.rdbCSV = New System.Windows.Forms.RadioButton()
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
        'The variable, the levels of its lines (min, max, step), points per line, its kind and the table's format
        '
        Me.Label1.Text = "Variable"
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.AutoSize = True
        Me.txtVarName.Location = New System.Drawing.Point(110, 12)
        Me.txtVarName.Size = New System.Drawing.Size(150, 20)
        Me.gpLines.Text = "Lines"
        Me.gpLines.Location = New System.Drawing.Point(12, 42)
        Me.gpLines.Size = New System.Drawing.Size(250, 135)
        Me.Label8.Text = "Min"
        Me.Label7.Text = "Max"
        Me.Label6.Text = "Step"
        Me.Label3.Text = "Points per line"
        Me.Label2.Text = ""
        Dim labels() As System.Windows.Forms.Label = {Me.Label8, Me.Label7, Me.Label6, Me.Label3}
        Dim boxes() As System.Windows.Forms.NumericUpDown = {Me.numMin, Me.numMax, Me.numStep, Me.numPointsPerLine}
        For i As Integer = 0 To 3
            labels(i).Location = New System.Drawing.Point(8, 22 + i * 27)
            labels(i).AutoSize = True
            boxes(i).Location = New System.Drawing.Point(110, 20 + i * 27)
            boxes(i).Size = New System.Drawing.Size(80, 20)
            boxes(i).Minimum = -100000
            boxes(i).Maximum = 100000
            boxes(i).DecimalPlaces = If(i < 3, 2, 0)
            Me.gpLines.Controls.Add(labels(i))
            Me.gpLines.Controls.Add(boxes(i))
        Next
        Me.numStep.Value = 1
        Me.numPointsPerLine.Minimum = 2
        Me.numPointsPerLine.Value = 10
        Me.gpVariableType.Text = "Values"
        Me.gpVariableType.Location = New System.Drawing.Point(12, 183)
        Me.gpVariableType.Size = New System.Drawing.Size(250, 45)
        Me.rdbVariableTypeContinuous.Text = "Continuous"
        Me.rdbVariableTypeContinuous.Checked = True
        Me.rdbVariableTypeContinuous.Location = New System.Drawing.Point(8, 18)
        Me.rdbVariableTypeContinuous.AutoSize = True
        Me.rdbVariableTypeDiscrete.Text = "Discrete"
        Me.rdbVariableTypeDiscrete.Location = New System.Drawing.Point(120, 18)
        Me.rdbVariableTypeDiscrete.AutoSize = True
        Me.gpVariableType.Controls.AddRange(New System.Windows.Forms.Control() {Me.rdbVariableTypeContinuous, Me.rdbVariableTypeDiscrete})
        Me.gpPolarFileType.Text = "Table format"
        Me.gpPolarFileType.Location = New System.Drawing.Point(12, 234)
        Me.gpPolarFileType.Size = New System.Drawing.Size(250, 45)
        Me.rdbDeckman.Text = "Deckman"
        Me.rdbDeckman.Checked = True
        Me.rdbDeckman.Location = New System.Drawing.Point(8, 18)
        Me.rdbDeckman.Size = New System.Drawing.Size(75, 20)
        Me.rdbExpedition.Text = "Expedition"
        Me.rdbExpedition.Location = New System.Drawing.Point(85, 18)
        Me.rdbExpedition.Size = New System.Drawing.Size(85, 20)
        Me.rdbCSV.Text = "CSV"
        Me.rdbCSV.Location = New System.Drawing.Point(175, 18)
        Me.rdbCSV.Size = New System.Drawing.Size(60, 20)
        Me.gpPolarFileType.Controls.AddRange(New System.Windows.Forms.Control() {Me.rdbDeckman, Me.rdbExpedition, Me.rdbCSV})
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.txtVarName, Me.gpLines, Me.gpVariableType, Me.gpPolarFileType})
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(117, 289)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.ClientSize = New System.Drawing.Size(275, 330)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Lines of a variable"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents ttToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents numStep As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents numMax As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents numMin As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtVarName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents numPointsPerLine As System.Windows.Forms.NumericUpDown
    Friend WithEvents gpLines As System.Windows.Forms.GroupBox
    Friend WithEvents gpVariableType As System.Windows.Forms.GroupBox
    Friend WithEvents rdbVariableTypeDiscrete As System.Windows.Forms.RadioButton
    Friend WithEvents rdbVariableTypeContinuous As System.Windows.Forms.RadioButton
    Friend WithEvents gpPolarFileType As System.Windows.Forms.GroupBox
    Friend WithEvents rdbExpedition As System.Windows.Forms.RadioButton
    Friend WithEvents rdbCSV As System.Windows.Forms.RadioButton
    Friend WithEvents rdbDeckman As System.Windows.Forms.RadioButton
End Class
End Namespace
