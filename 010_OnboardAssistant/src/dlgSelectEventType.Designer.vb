<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgSelectEventType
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.chkDayStartStop = New System.Windows.Forms.CheckBox()
        Me.chkSailsUp = New System.Windows.Forms.CheckBox()
        Me.chkManualEntry = New System.Windows.Forms.CheckBox()
        Me.chkTechnicalProblem = New System.Windows.Forms.CheckBox()
        Me.chkRaceEvent = New System.Windows.Forms.CheckBox()
        Me.chkMiscEvent = New System.Windows.Forms.CheckBox()
        Me.chkPhotoEvent = New System.Windows.Forms.CheckBox()
        Me.chkBalanceEvent = New System.Windows.Forms.CheckBox()
        Me.chkTesting = New System.Windows.Forms.CheckBox()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(20, 341)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'chkDayStartStop
        '
        Me.chkDayStartStop.AutoSize = True
        Me.chkDayStartStop.Checked = True
        Me.chkDayStartStop.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDayStartStop.Location = New System.Drawing.Point(17, 14)
        Me.chkDayStartStop.Name = "chkDayStartStop"
        Me.chkDayStartStop.Size = New System.Drawing.Size(113, 17)
        Me.chkDayStartStop.TabIndex = 1
        Me.chkDayStartStop.Text = "Start/Stop of Day"
        Me.chkDayStartStop.UseVisualStyleBackColor = True
        '
        'chkSailsUp
        '
        Me.chkSailsUp.AutoSize = True
        Me.chkSailsUp.Checked = True
        Me.chkSailsUp.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSailsUp.Location = New System.Drawing.Point(17, 49)
        Me.chkSailsUp.Name = "chkSailsUp"
        Me.chkSailsUp.Size = New System.Drawing.Size(62, 17)
        Me.chkSailsUp.TabIndex = 1
        Me.chkSailsUp.Text = "Sails up"
        Me.chkSailsUp.UseVisualStyleBackColor = True
        '
        'chkManualEntry
        '
        Me.chkManualEntry.AutoSize = True
        Me.chkManualEntry.Checked = True
        Me.chkManualEntry.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkManualEntry.Location = New System.Drawing.Point(17, 84)
        Me.chkManualEntry.Name = "chkManualEntry"
        Me.chkManualEntry.Size = New System.Drawing.Size(85, 17)
        Me.chkManualEntry.TabIndex = 1
        Me.chkManualEntry.Text = "ManualEntry"
        Me.chkManualEntry.UseVisualStyleBackColor = True
        '
        'chkTechnicalProblem
        '
        Me.chkTechnicalProblem.AutoSize = True
        Me.chkTechnicalProblem.Checked = True
        Me.chkTechnicalProblem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkTechnicalProblem.Location = New System.Drawing.Point(17, 119)
        Me.chkTechnicalProblem.Name = "chkTechnicalProblem"
        Me.chkTechnicalProblem.Size = New System.Drawing.Size(111, 17)
        Me.chkTechnicalProblem.TabIndex = 1
        Me.chkTechnicalProblem.Text = "Technical Problem"
        Me.chkTechnicalProblem.UseVisualStyleBackColor = True
        '
        'chkRaceEvent
        '
        Me.chkRaceEvent.AutoSize = True
        Me.chkRaceEvent.Checked = True
        Me.chkRaceEvent.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRaceEvent.Location = New System.Drawing.Point(17, 154)
        Me.chkRaceEvent.Name = "chkRaceEvent"
        Me.chkRaceEvent.Size = New System.Drawing.Size(82, 17)
        Me.chkRaceEvent.TabIndex = 1
        Me.chkRaceEvent.Text = "Race Event"
        Me.chkRaceEvent.UseVisualStyleBackColor = True
        '
        'chkMiscEvent
        '
        Me.chkMiscEvent.AutoSize = True
        Me.chkMiscEvent.Checked = True
        Me.chkMiscEvent.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkMiscEvent.Location = New System.Drawing.Point(17, 189)
        Me.chkMiscEvent.Name = "chkMiscEvent"
        Me.chkMiscEvent.Size = New System.Drawing.Size(78, 17)
        Me.chkMiscEvent.TabIndex = 1
        Me.chkMiscEvent.Text = "Misc Event"
        Me.chkMiscEvent.UseVisualStyleBackColor = True
        '
        'chkPhotoEvent
        '
        Me.chkPhotoEvent.AutoSize = True
        Me.chkPhotoEvent.Checked = True
        Me.chkPhotoEvent.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPhotoEvent.Location = New System.Drawing.Point(17, 224)
        Me.chkPhotoEvent.Name = "chkPhotoEvent"
        Me.chkPhotoEvent.Size = New System.Drawing.Size(84, 17)
        Me.chkPhotoEvent.TabIndex = 1
        Me.chkPhotoEvent.Text = "Photo Event"
        Me.chkPhotoEvent.UseVisualStyleBackColor = True
        '
        'chkBalanceEvent
        '
        Me.chkBalanceEvent.AutoSize = True
        Me.chkBalanceEvent.Checked = True
        Me.chkBalanceEvent.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkBalanceEvent.Location = New System.Drawing.Point(17, 259)
        Me.chkBalanceEvent.Name = "chkBalanceEvent"
        Me.chkBalanceEvent.Size = New System.Drawing.Size(116, 17)
        Me.chkBalanceEvent.TabIndex = 1
        Me.chkBalanceEvent.Text = "Balance Training"
        Me.chkBalanceEvent.UseVisualStyleBackColor = True
        '
        'chkTesting
        '
        Me.chkTesting.AutoSize = True
        Me.chkTesting.Checked = True
        Me.chkTesting.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkTesting.Location = New System.Drawing.Point(17, 294)
        Me.chkTesting.Name = "chkTesting"
        Me.chkTesting.Size = New System.Drawing.Size(91, 17)
        Me.chkTesting.TabIndex = 1
        Me.chkTesting.Text = "Testing Event"
        Me.chkTesting.UseVisualStyleBackColor = True
        '
        'dlgSelectEventType
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(186, 382)
        Me.Controls.Add(Me.chkTesting)
        Me.Controls.Add(Me.chkBalanceEvent)
        Me.Controls.Add(Me.chkPhotoEvent)
        Me.Controls.Add(Me.chkMiscEvent)
        Me.Controls.Add(Me.chkRaceEvent)
        Me.Controls.Add(Me.chkTechnicalProblem)
        Me.Controls.Add(Me.chkManualEntry)
        Me.Controls.Add(Me.chkSailsUp)
        Me.Controls.Add(Me.chkDayStartStop)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgSelectEventType"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Select Event Types"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents chkDayStartStop As System.Windows.Forms.CheckBox
    Friend WithEvents chkSailsUp As System.Windows.Forms.CheckBox
    Friend WithEvents chkManualEntry As System.Windows.Forms.CheckBox
    Friend WithEvents chkTechnicalProblem As System.Windows.Forms.CheckBox
    Friend WithEvents chkRaceEvent As System.Windows.Forms.CheckBox
    Friend WithEvents chkMiscEvent As System.Windows.Forms.CheckBox
    Friend WithEvents chkPhotoEvent As System.Windows.Forms.CheckBox
    Friend WithEvents chkBalanceEvent As System.Windows.Forms.CheckBox
    Friend WithEvents chkTesting As System.Windows.Forms.CheckBox
End Class
