<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgSelectGraphData
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If components IsNot Nothing Then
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
        Me.components = New System.ComponentModel.Container()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.ttToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.tmrButtonTimer = New System.Windows.Forms.Timer(Me.components)
        Me.gpData = New System.Windows.Forms.GroupBox()
        Me.rdbPhaseAvg = New System.Windows.Forms.RadioButton()
        Me.rdbAllPoints = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkIgnoreStaysails = New System.Windows.Forms.CheckBox()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.gpData.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 153)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(214, 36)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(13, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(80, 30)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "&OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(120, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(80, 30)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "&Cancel"
        '
        'gpData
        '
        Me.gpData.Controls.Add(Me.rdbPhaseAvg)
        Me.gpData.Controls.Add(Me.rdbAllPoints)
        Me.gpData.Location = New System.Drawing.Point(9, 12)
        Me.gpData.Name = "gpData"
        Me.gpData.Size = New System.Drawing.Size(191, 74)
        Me.gpData.TabIndex = 116
        Me.gpData.TabStop = False
        Me.gpData.Text = "Data to Plot"
        '
        'rdbPhaseAvg
        '
        Me.rdbPhaseAvg.AutoSize = True
        Me.rdbPhaseAvg.Checked = True
        Me.rdbPhaseAvg.Location = New System.Drawing.Point(17, 19)
        Me.rdbPhaseAvg.Name = "rdbPhaseAvg"
        Me.rdbPhaseAvg.Size = New System.Drawing.Size(157, 17)
        Me.rdbPhaseAvg.TabIndex = 0
        Me.rdbPhaseAvg.TabStop = True
        Me.rdbPhaseAvg.Text = "Phase Averages (PostOPs)"
        Me.rdbPhaseAvg.UseVisualStyleBackColor = True
        '
        'rdbAllPoints
        '
        Me.rdbAllPoints.AutoSize = True
        Me.rdbAllPoints.Location = New System.Drawing.Point(17, 45)
        Me.rdbAllPoints.Name = "rdbAllPoints"
        Me.rdbAllPoints.Size = New System.Drawing.Size(158, 17)
        Me.rdbAllPoints.TabIndex = 1
        Me.rdbAllPoints.Text = "All Data Points (PerfSample)"
        Me.rdbAllPoints.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkIgnoreStaysails)
        Me.GroupBox1.Location = New System.Drawing.Point(9, 92)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(191, 50)
        Me.GroupBox1.TabIndex = 117
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Lift Curve Data Selection"
        '
        'chkIgnoreStaysails
        '
        Me.chkIgnoreStaysails.AutoSize = True
        Me.chkIgnoreStaysails.Location = New System.Drawing.Point(17, 21)
        Me.chkIgnoreStaysails.Name = "chkIgnoreStaysails"
        Me.chkIgnoreStaysails.Size = New System.Drawing.Size(98, 17)
        Me.chkIgnoreStaysails.TabIndex = 0
        Me.chkIgnoreStaysails.Text = "Ignore Staysails"
        Me.chkIgnoreStaysails.UseVisualStyleBackColor = True
        '
        'dlgSelectGraphData
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(214, 189)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.gpData)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgSelectGraphData"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Select Data to Plot"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.gpData.ResumeLayout(False)
        Me.gpData.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents ttToolTip As System.Windows.Forms.ToolTip
  Friend WithEvents tmrButtonTimer As System.Windows.Forms.Timer
  Friend WithEvents gpData As System.Windows.Forms.GroupBox
  Friend WithEvents rdbPhaseAvg As System.Windows.Forms.RadioButton
  Friend WithEvents rdbAllPoints As System.Windows.Forms.RadioButton
  Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
  Friend WithEvents chkIgnoreStaysails As System.Windows.Forms.CheckBox

End Class
