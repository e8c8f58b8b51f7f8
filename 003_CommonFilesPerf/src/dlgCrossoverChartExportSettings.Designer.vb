<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgCrossoverChartExportSettings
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgCrossoverChartExportSettings))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.ttToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.gpData = New System.Windows.Forms.GroupBox()
        Me.rdbDataPoints = New System.Windows.Forms.RadioButton()
        Me.rdbPhases = New System.Windows.Forms.RadioButton()
        Me.gpPhaseOptions = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.dtpPhasesBetweenTime2 = New System.Windows.Forms.DateTimePicker()
        Me.dtpPhasesBetweenTime1 = New System.Windows.Forms.DateTimePicker()
        Me.chkPhasesBetweenTime = New System.Windows.Forms.CheckBox()
        Me.chkSelectOtherPhases = New System.Windows.Forms.CheckBox()
        Me.chkSelectStandardLengthPhases = New System.Windows.Forms.CheckBox()
        Me.chkSelectOnboardPhases = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.gpPerfCriteria = New System.Windows.Forms.GroupBox()
        Me.rdbBSP_targ = New System.Windows.Forms.RadioButton()
        Me.rdbBSPpol = New System.Windows.Forms.RadioButton()
        Me.chkAppend = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkIgnoreStaysails = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.chkIgnoreReefs = New System.Windows.Forms.CheckBox()
        Me.chkGroupBySailTypes = New System.Windows.Forms.CheckBox()
        Me.chkOpenFileWhenDone = New System.Windows.Forms.CheckBox()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.gpData.SuspendLayout()
        Me.gpPhaseOptions.SuspendLayout()
        Me.gpPerfCriteria.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(142, 315)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(176, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(10, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "&OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(98, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "&Cancel"
        '
        'gpData
        '
        Me.gpData.Controls.Add(Me.rdbDataPoints)
        Me.gpData.Controls.Add(Me.rdbPhases)
        Me.gpData.Location = New System.Drawing.Point(219, 12)
        Me.gpData.Name = "gpData"
        Me.gpData.Size = New System.Drawing.Size(163, 82)
        Me.gpData.TabIndex = 213
        Me.gpData.TabStop = False
        Me.gpData.Text = "Export:"
        '
        'rdbDataPoints
        '
        Me.rdbDataPoints.AutoSize = True
        Me.rdbDataPoints.Location = New System.Drawing.Point(16, 45)
        Me.rdbDataPoints.Name = "rdbDataPoints"
        Me.rdbDataPoints.Size = New System.Drawing.Size(139, 17)
        Me.rdbDataPoints.TabIndex = 1
        Me.rdbDataPoints.Text = "All Raw Data Points"
        Me.rdbDataPoints.UseVisualStyleBackColor = True
        '
        'rdbPhases
        '
        Me.rdbPhases.AutoSize = True
        Me.rdbPhases.Checked = True
        Me.rdbPhases.Location = New System.Drawing.Point(16, 19)
        Me.rdbPhases.Name = "rdbPhases"
        Me.rdbPhases.Size = New System.Drawing.Size(102, 17)
        Me.rdbPhases.TabIndex = 0
        Me.rdbPhases.TabStop = True
        Me.rdbPhases.Text = "All Data Phases"
        Me.rdbPhases.UseVisualStyleBackColor = True
        '
        'gpPhaseOptions
        '
        Me.gpPhaseOptions.Controls.Add(Me.Label3)
        Me.gpPhaseOptions.Controls.Add(Me.dtpPhasesBetweenTime2)
        Me.gpPhaseOptions.Controls.Add(Me.dtpPhasesBetweenTime1)
        Me.gpPhaseOptions.Controls.Add(Me.chkPhasesBetweenTime)
        Me.gpPhaseOptions.Controls.Add(Me.chkSelectOtherPhases)
        Me.gpPhaseOptions.Controls.Add(Me.chkSelectStandardLengthPhases)
        Me.gpPhaseOptions.Controls.Add(Me.chkSelectOnboardPhases)
        Me.gpPhaseOptions.Location = New System.Drawing.Point(12, 12)
        Me.gpPhaseOptions.Name = "gpPhaseOptions"
        Me.gpPhaseOptions.Size = New System.Drawing.Size(201, 167)
        Me.gpPhaseOptions.TabIndex = 214
        Me.gpPhaseOptions.TabStop = False
        Me.gpPhaseOptions.Text = "Options:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 127)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(25, 13)
        Me.Label3.TabIndex = 709
        Me.Label3.Text = "and"
        '
        'dtpPhasesBetweenTime2
        '
        Me.dtpPhasesBetweenTime2.CustomFormat = "MMM d, yyyy  h:mm tt"
        Me.dtpPhasesBetweenTime2.Enabled = False
        Me.dtpPhasesBetweenTime2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpPhasesBetweenTime2.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpPhasesBetweenTime2.Location = New System.Drawing.Point(39, 137)
        Me.dtpPhasesBetweenTime2.Name = "dtpPhasesBetweenTime2"
        Me.dtpPhasesBetweenTime2.Size = New System.Drawing.Size(146, 20)
        Me.dtpPhasesBetweenTime2.TabIndex = 708
        '
        'dtpPhasesBetweenTime1
        '
        Me.dtpPhasesBetweenTime1.CustomFormat = "MMM d, yyyy  h:mm tt"
        Me.dtpPhasesBetweenTime1.Enabled = False
        Me.dtpPhasesBetweenTime1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpPhasesBetweenTime1.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpPhasesBetweenTime1.Location = New System.Drawing.Point(39, 111)
        Me.dtpPhasesBetweenTime1.Name = "dtpPhasesBetweenTime1"
        Me.dtpPhasesBetweenTime1.Size = New System.Drawing.Size(146, 20)
        Me.dtpPhasesBetweenTime1.TabIndex = 707
        '
        'chkPhasesBetweenTime
        '
        Me.chkPhasesBetweenTime.AutoSize = True
        Me.chkPhasesBetweenTime.Location = New System.Drawing.Point(16, 88)
        Me.chkPhasesBetweenTime.Name = "chkPhasesBetweenTime"
        Me.chkPhasesBetweenTime.Size = New System.Drawing.Size(99, 17)
        Me.chkPhasesBetweenTime.TabIndex = 4
        Me.chkPhasesBetweenTime.Text = "Start between:"
        Me.chkPhasesBetweenTime.UseVisualStyleBackColor = True
        '
        'chkSelectOtherPhases
        '
        Me.chkSelectOtherPhases.AutoSize = True
        Me.chkSelectOtherPhases.Location = New System.Drawing.Point(16, 65)
        Me.chkSelectOtherPhases.Name = "chkSelectOtherPhases"
        Me.chkSelectOtherPhases.Size = New System.Drawing.Size(120, 17)
        Me.chkSelectOtherPhases.TabIndex = 2
        Me.chkSelectOtherPhases.Text = "Other nav Phases"
        Me.chkSelectOtherPhases.UseVisualStyleBackColor = True
        '
        'chkSelectStandardLengthPhases
        '
        Me.chkSelectStandardLengthPhases.AutoSize = True
        Me.chkSelectStandardLengthPhases.Checked = True
        Me.chkSelectStandardLengthPhases.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSelectStandardLengthPhases.Location = New System.Drawing.Point(16, 42)
        Me.chkSelectStandardLengthPhases.Name = "chkSelectStandardLengthPhases"
        Me.chkSelectStandardLengthPhases.Size = New System.Drawing.Size(169, 17)
        Me.chkSelectStandardLengthPhases.TabIndex = 1
        Me.chkSelectStandardLengthPhases.Text = "Standard duration cal Phases"
        Me.chkSelectStandardLengthPhases.UseVisualStyleBackColor = True
        '
        'chkSelectOnboardPhases
        '
        Me.chkSelectOnboardPhases.AutoSize = True
        Me.chkSelectOnboardPhases.Checked = True
        Me.chkSelectOnboardPhases.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSelectOnboardPhases.Location = New System.Drawing.Point(16, 19)
        Me.chkSelectOnboardPhases.Name = "chkSelectOnboardPhases"
        Me.chkSelectOnboardPhases.Size = New System.Drawing.Size(135, 17)
        Me.chkSelectOnboardPhases.TabIndex = 0
        Me.chkSelectOnboardPhases.Text = "Onboard nav Phases"
        Me.chkSelectOnboardPhases.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(66, 292)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(308, 13)
        Me.Label1.TabIndex = 215
        Me.Label1.Text = "For Dual-Headsail Boats, Exclude Headsails Not of this Class:"
        '
        'gpPerfCriteria
        '
        Me.gpPerfCriteria.Controls.Add(Me.rdbBSP_targ)
        Me.gpPerfCriteria.Controls.Add(Me.rdbBSPpol)
        Me.gpPerfCriteria.Location = New System.Drawing.Point(173, 185)
        Me.gpPerfCriteria.Name = "gpPerfCriteria"
        Me.gpPerfCriteria.Size = New System.Drawing.Size(145, 69)
        Me.gpPerfCriteria.TabIndex = 216
        Me.gpPerfCriteria.TabStop = False
        Me.gpPerfCriteria.Text = "Performance Criteria:"
        '
        'rdbBSP_targ
        '
        Me.rdbBSP_targ.AutoSize = True
        Me.rdbBSP_targ.Location = New System.Drawing.Point(17, 19)
        Me.rdbBSP_targ.Name = "rdbBSP_targ"
        Me.rdbBSP_targ.Size = New System.Drawing.Size(105, 17)
        Me.rdbBSP_targ.TabIndex = 0
        Me.rdbBSP_targ.Text = "% Polar+ Target"
        Me.rdbBSP_targ.UseVisualStyleBackColor = True
        '
        'rdbBSPpol
        '
        Me.rdbBSPpol.AutoSize = True
        Me.rdbBSPpol.Checked = True
        Me.rdbBSPpol.Location = New System.Drawing.Point(17, 42)
        Me.rdbBSPpol.Name = "rdbBSPpol"
        Me.rdbBSPpol.Size = New System.Drawing.Size(81, 17)
        Me.rdbBSPpol.TabIndex = 1
        Me.rdbBSPpol.TabStop = True
        Me.rdbBSPpol.Text = "% NC Polar"
        Me.rdbBSPpol.UseVisualStyleBackColor = True
        '
        'chkAppend
        '
        Me.chkAppend.AutoSize = True
        Me.chkAppend.Location = New System.Drawing.Point(16, 19)
        Me.chkAppend.Name = "chkAppend"
        Me.chkAppend.Size = New System.Drawing.Size(166, 17)
        Me.chkAppend.TabIndex = 217
        Me.chkAppend.Text = "Append to Existing Worksheet"
        Me.chkAppend.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkGroupBySailTypes)
        Me.GroupBox1.Controls.Add(Me.chkIgnoreReefs)
        Me.GroupBox1.Controls.Add(Me.chkIgnoreStaysails)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 185)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(155, 88)
        Me.GroupBox1.TabIndex = 218
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Sail Selection:"
        '
        'chkIgnoreStaysails
        '
        Me.chkIgnoreStaysails.AutoSize = True
        Me.chkIgnoreStaysails.Checked = True
        Me.chkIgnoreStaysails.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkIgnoreStaysails.Location = New System.Drawing.Point(19, 19)
        Me.chkIgnoreStaysails.Name = "chkIgnoreStaysails"
        Me.chkIgnoreStaysails.Size = New System.Drawing.Size(100, 17)
        Me.chkIgnoreStaysails.TabIndex = 5
        Me.chkIgnoreStaysails.Text = "Ignore Spinnaker"
        Me.chkIgnoreStaysails.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkOpenFileWhenDone)
        Me.GroupBox2.Controls.Add(Me.chkAppend)
        Me.GroupBox2.Location = New System.Drawing.Point(219, 100)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(201, 79)
        Me.GroupBox2.TabIndex = 219
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Export into Existing File:"
        '
        'chkIgnoreReefs
        '
        Me.chkIgnoreReefs.AutoSize = True
        Me.chkIgnoreReefs.Checked = True
        Me.chkIgnoreReefs.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkIgnoreReefs.Location = New System.Drawing.Point(19, 41)
        Me.chkIgnoreReefs.Name = "chkIgnoreReefs"
        Me.chkIgnoreReefs.Size = New System.Drawing.Size(87, 17)
        Me.chkIgnoreReefs.TabIndex = 6
        Me.chkIgnoreReefs.Text = "Ignore Reefs"
        Me.chkIgnoreReefs.UseVisualStyleBackColor = True
        '
        'chkGroupBySailTypes
        '
        Me.chkGroupBySailTypes.AutoSize = True
        Me.chkGroupBySailTypes.Location = New System.Drawing.Point(19, 64)
        Me.chkGroupBySailTypes.Name = "chkGroupBySailTypes"
        Me.chkGroupBySailTypes.Size = New System.Drawing.Size(113, 17)
        Me.chkGroupBySailTypes.TabIndex = 7
        Me.chkGroupBySailTypes.Text = "Group By Sail Type"
        Me.chkGroupBySailTypes.UseVisualStyleBackColor = True
        '
        'chkOpenFileWhenDone
        '
        Me.chkOpenFileWhenDone.AutoSize = True
        Me.chkOpenFileWhenDone.Location = New System.Drawing.Point(16, 49)
        Me.chkOpenFileWhenDone.Name = "chkOpenFileWhenDone"
        Me.chkOpenFileWhenDone.Size = New System.Drawing.Size(124, 17)
        Me.chkOpenFileWhenDone.TabIndex = 218
        Me.chkOpenFileWhenDone.Text = "Open File when Done"
        Me.chkOpenFileWhenDone.UseVisualStyleBackColor = True
        '
        'dlgCrossoverChartExportSettings
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(427, 355)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.gpPerfCriteria)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.gpPhaseOptions)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.gpData)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgCrossoverChartExportSettings"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Export Crossover Chart Settings"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.gpData.ResumeLayout(False)
        Me.gpData.PerformLayout()
        Me.gpPhaseOptions.ResumeLayout(False)
        Me.gpPhaseOptions.PerformLayout()
        Me.gpPerfCriteria.ResumeLayout(False)
        Me.gpPerfCriteria.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents ttToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents gpData As System.Windows.Forms.GroupBox
    Friend WithEvents rdbDataPoints As System.Windows.Forms.RadioButton
    Friend WithEvents rdbPhases As System.Windows.Forms.RadioButton
    Friend WithEvents gpPhaseOptions As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents dtpPhasesBetweenTime2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpPhasesBetweenTime1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents chkPhasesBetweenTime As System.Windows.Forms.CheckBox
    Friend WithEvents chkSelectOtherPhases As System.Windows.Forms.CheckBox
    Friend WithEvents chkSelectStandardLengthPhases As System.Windows.Forms.CheckBox
    Friend WithEvents chkSelectOnboardPhases As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents gpPerfCriteria As System.Windows.Forms.GroupBox
    Friend WithEvents rdbBSP_targ As System.Windows.Forms.RadioButton
    Friend WithEvents rdbBSPpol As System.Windows.Forms.RadioButton
    Friend WithEvents chkAppend As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkIgnoreStaysails As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents chkGroupBySailTypes As System.Windows.Forms.CheckBox
    Friend WithEvents chkIgnoreReefs As System.Windows.Forms.CheckBox
    Friend WithEvents chkOpenFileWhenDone As System.Windows.Forms.CheckBox

End Class
