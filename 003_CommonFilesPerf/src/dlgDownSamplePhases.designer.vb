<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgDownSamplePhases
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.label4 = New System.Windows.Forms.Label()
        Me.numDownsample_minpoints = New System.Windows.Forms.NumericUpDown()
        Me.numDownsample_pctg = New System.Windows.Forms.NumericUpDown()
        Me.label2 = New System.Windows.Forms.Label()
        Me.label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.chkGroupBy_Tack = New System.Windows.Forms.CheckBox()
        Me.gpGroupBy = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lsbTextVars = New System.Windows.Forms.ListBox()
        Me.chkGroupBy_TwsBin = New System.Windows.Forms.CheckBox()
        Me.chkGroupBy_RaceLeg = New System.Windows.Forms.CheckBox()
        Me.chkIgnoreMainsails = New System.Windows.Forms.CheckBox()
        Me.chkIgnoreStaysails = New System.Windows.Forms.CheckBox()
        Me.chkGroupBy_Sails = New System.Windows.Forms.CheckBox()
        Me.chkGroupBy_SailingMode = New System.Windows.Forms.CheckBox()
        Me.gpDownSample = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.txtLargetsGroup = New System.Windows.Forms.TextBox()
        Me.txtNumGroups = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtRemaining = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.numDownsample_minpoints, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numDownsample_pctg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gpGroupBy.SuspendLayout()
        Me.gpDownSample.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(197, 691)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(219, 45)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(4, 5)
        Me.OK_Button.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(100, 35)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "&OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(114, 5)
        Me.Cancel_Button.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(100, 35)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "&Cancel"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(42, 36)
        Me.Label9.Margin = New System.Windows.Forms.Padding(9, 0, 9, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(119, 20)
        Me.Label9.TabIndex = 34
        Me.Label9.Text = "Downsample %"
        '
        'label4
        '
        Me.label4.AutoSize = True
        Me.label4.Location = New System.Drawing.Point(31, 76)
        Me.label4.Margin = New System.Windows.Forms.Padding(9, 0, 9, 0)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(133, 20)
        Me.label4.TabIndex = 35
        Me.label4.Text = "Minimum  points"
        '
        'numDownsample_minpoints
        '
        Me.numDownsample_minpoints.Location = New System.Drawing.Point(174, 74)
        Me.numDownsample_minpoints.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.numDownsample_minpoints.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.numDownsample_minpoints.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numDownsample_minpoints.Name = "numDownsample_minpoints"
        Me.numDownsample_minpoints.Size = New System.Drawing.Size(105, 26)
        Me.numDownsample_minpoints.TabIndex = 39
        Me.numDownsample_minpoints.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numDownsample_minpoints.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'numDownsample_pctg
        '
        Me.numDownsample_pctg.Location = New System.Drawing.Point(174, 34)
        Me.numDownsample_pctg.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.numDownsample_pctg.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numDownsample_pctg.Name = "numDownsample_pctg"
        Me.numDownsample_pctg.Size = New System.Drawing.Size(105, 26)
        Me.numDownsample_pctg.TabIndex = 38
        Me.numDownsample_pctg.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numDownsample_pctg.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'label2
        '
        Me.label2.AutoSize = True
        Me.label2.Location = New System.Drawing.Point(293, 77)
        Me.label2.Margin = New System.Windows.Forms.Padding(9, 0, 9, 0)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(133, 20)
        Me.label2.TabIndex = 36
        Me.label2.Text = "or All Points if <="
        '
        'label1
        '
        Me.label1.AutoSize = True
        Me.label1.Location = New System.Drawing.Point(293, 37)
        Me.label1.Margin = New System.Windows.Forms.Padding(9, 0, 9, 0)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(23, 20)
        Me.label1.TabIndex = 37
        Me.label1.Text = "or"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(40, 13)
        Me.Label3.Margin = New System.Windows.Forms.Padding(9, 0, 9, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(558, 65)
        Me.Label3.TabIndex = 40
        Me.Label3.Text = "For aggregate cases, performance points may be downsampled and/or categorized int" &
    "o groups according to a variety of factors."
        '
        'chkGroupBy_Tack
        '
        Me.chkGroupBy_Tack.AutoSize = True
        Me.chkGroupBy_Tack.Location = New System.Drawing.Point(39, 43)
        Me.chkGroupBy_Tack.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.chkGroupBy_Tack.Name = "chkGroupBy_Tack"
        Me.chkGroupBy_Tack.Size = New System.Drawing.Size(62, 24)
        Me.chkGroupBy_Tack.TabIndex = 41
        Me.chkGroupBy_Tack.Text = "Tack"
        Me.chkGroupBy_Tack.UseVisualStyleBackColor = True
        '
        'gpGroupBy
        '
        Me.gpGroupBy.Controls.Add(Me.Label6)
        Me.gpGroupBy.Controls.Add(Me.lsbTextVars)
        Me.gpGroupBy.Controls.Add(Me.chkGroupBy_TwsBin)
        Me.gpGroupBy.Controls.Add(Me.chkGroupBy_RaceLeg)
        Me.gpGroupBy.Controls.Add(Me.chkIgnoreMainsails)
        Me.gpGroupBy.Controls.Add(Me.chkIgnoreStaysails)
        Me.gpGroupBy.Controls.Add(Me.chkGroupBy_Sails)
        Me.gpGroupBy.Controls.Add(Me.chkGroupBy_SailingMode)
        Me.gpGroupBy.Controls.Add(Me.chkGroupBy_Tack)
        Me.gpGroupBy.Location = New System.Drawing.Point(44, 88)
        Me.gpGroupBy.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.gpGroupBy.Name = "gpGroupBy"
        Me.gpGroupBy.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.gpGroupBy.Size = New System.Drawing.Size(554, 285)
        Me.gpGroupBy.TabIndex = 42
        Me.gpGroupBy.TabStop = False
        Me.gpGroupBy.Text = "Group By..."
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(246, 44)
        Me.Label6.Margin = New System.Windows.Forms.Padding(9, 0, 9, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(53, 20)
        Me.Label6.TabIndex = 213
        Me.Label6.Text = "Others"
        '
        'lsbTextVars
        '
        Me.lsbTextVars.ItemHeight = 20
        Me.lsbTextVars.Location = New System.Drawing.Point(250, 70)
        Me.lsbTextVars.Name = "lsbTextVars"
        Me.lsbTextVars.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.lsbTextVars.Size = New System.Drawing.Size(282, 144)
        Me.lsbTextVars.TabIndex = 212
        '
        'chkGroupBy_TwsBin
        '
        Me.chkGroupBy_TwsBin.AutoSize = True
        Me.chkGroupBy_TwsBin.Location = New System.Drawing.Point(39, 244)
        Me.chkGroupBy_TwsBin.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.chkGroupBy_TwsBin.Name = "chkGroupBy_TwsBin"
        Me.chkGroupBy_TwsBin.Size = New System.Drawing.Size(79, 24)
        Me.chkGroupBy_TwsBin.TabIndex = 41
        Me.chkGroupBy_TwsBin.Text = "TWS Bin"
        Me.chkGroupBy_TwsBin.UseVisualStyleBackColor = True
        '
        'chkGroupBy_RaceLeg
        '
        Me.chkGroupBy_RaceLeg.AutoSize = True
        Me.chkGroupBy_RaceLeg.Location = New System.Drawing.Point(39, 208)
        Me.chkGroupBy_RaceLeg.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.chkGroupBy_RaceLeg.Name = "chkGroupBy_RaceLeg"
        Me.chkGroupBy_RaceLeg.Size = New System.Drawing.Size(122, 24)
        Me.chkGroupBy_RaceLeg.TabIndex = 41
        Me.chkGroupBy_RaceLeg.Text = "Race Leg #"
        Me.chkGroupBy_RaceLeg.UseVisualStyleBackColor = True
        '
        'chkIgnoreMainsails
        '
        Me.chkIgnoreMainsails.AutoSize = True
        Me.chkIgnoreMainsails.Location = New System.Drawing.Point(65, 176)
        Me.chkIgnoreMainsails.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.chkIgnoreMainsails.Name = "chkIgnoreMainsails"
        Me.chkIgnoreMainsails.Size = New System.Drawing.Size(141, 24)
        Me.chkIgnoreMainsails.TabIndex = 41
        Me.chkIgnoreMainsails.Text = "...Ignore Mainsail"
        Me.chkIgnoreMainsails.UseVisualStyleBackColor = True
        '
        'chkIgnoreStaysails
        '
        Me.chkIgnoreStaysails.AutoSize = True
        Me.chkIgnoreStaysails.Location = New System.Drawing.Point(65, 144)
        Me.chkIgnoreStaysails.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.chkIgnoreStaysails.Name = "chkIgnoreStaysails"
        Me.chkIgnoreStaysails.Size = New System.Drawing.Size(136, 24)
        Me.chkIgnoreStaysails.TabIndex = 41
        Me.chkIgnoreStaysails.Text = "...Ignore Staysail"
        Me.chkIgnoreStaysails.UseVisualStyleBackColor = True
        '
        'chkGroupBy_Sails
        '
        Me.chkGroupBy_Sails.AutoSize = True
        Me.chkGroupBy_Sails.Location = New System.Drawing.Point(39, 114)
        Me.chkGroupBy_Sails.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.chkGroupBy_Sails.Name = "chkGroupBy_Sails"
        Me.chkGroupBy_Sails.Size = New System.Drawing.Size(62, 24)
        Me.chkGroupBy_Sails.TabIndex = 41
        Me.chkGroupBy_Sails.Text = "Sails"
        Me.chkGroupBy_Sails.UseVisualStyleBackColor = True
        '
        'chkGroupBy_SailingMode
        '
        Me.chkGroupBy_SailingMode.AutoSize = True
        Me.chkGroupBy_SailingMode.Location = New System.Drawing.Point(39, 78)
        Me.chkGroupBy_SailingMode.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.chkGroupBy_SailingMode.Name = "chkGroupBy_SailingMode"
        Me.chkGroupBy_SailingMode.Size = New System.Drawing.Size(119, 24)
        Me.chkGroupBy_SailingMode.TabIndex = 41
        Me.chkGroupBy_SailingMode.Text = "Sailing Mode"
        Me.chkGroupBy_SailingMode.UseVisualStyleBackColor = True
        '
        'gpDownSample
        '
        Me.gpDownSample.Controls.Add(Me.numDownsample_pctg)
        Me.gpDownSample.Controls.Add(Me.label1)
        Me.gpDownSample.Controls.Add(Me.label2)
        Me.gpDownSample.Controls.Add(Me.Label9)
        Me.gpDownSample.Controls.Add(Me.numDownsample_minpoints)
        Me.gpDownSample.Controls.Add(Me.label4)
        Me.gpDownSample.Location = New System.Drawing.Point(44, 381)
        Me.gpDownSample.Name = "gpDownSample"
        Me.gpDownSample.Size = New System.Drawing.Size(554, 121)
        Me.gpDownSample.TabIndex = 43
        Me.gpDownSample.TabStop = False
        Me.gpDownSample.Text = "DownSampling Rules"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.txtRemaining)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.txtLargetsGroup)
        Me.GroupBox3.Controls.Add(Me.txtNumGroups)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Location = New System.Drawing.Point(44, 508)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(554, 158)
        Me.GroupBox3.TabIndex = 44
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Results"
        '
        'txtLargetsGroup
        '
        Me.txtLargetsGroup.Location = New System.Drawing.Point(174, 74)
        Me.txtLargetsGroup.Name = "txtLargetsGroup"
        Me.txtLargetsGroup.ReadOnly = True
        Me.txtLargetsGroup.Size = New System.Drawing.Size(100, 26)
        Me.txtLargetsGroup.TabIndex = 36
        Me.txtLargetsGroup.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtNumGroups
        '
        Me.txtNumGroups.Location = New System.Drawing.Point(174, 34)
        Me.txtNumGroups.Name = "txtNumGroups"
        Me.txtNumGroups.ReadOnly = True
        Me.txtNumGroups.Size = New System.Drawing.Size(100, 26)
        Me.txtNumGroups.TabIndex = 36
        Me.txtNumGroups.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(286, 77)
        Me.Label5.Margin = New System.Windows.Forms.Padding(9, 0, 9, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(61, 20)
        Me.Label5.TabIndex = 36
        Me.Label5.Text = "Points"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(27, 37)
        Me.Label7.Margin = New System.Windows.Forms.Padding(9, 0, 9, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(140, 20)
        Me.Label7.TabIndex = 34
        Me.Label7.Text = "Number of Groups"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(23, 77)
        Me.Label8.Margin = New System.Windows.Forms.Padding(9, 0, 9, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(144, 20)
        Me.Label8.TabIndex = 35
        Me.Label8.Text = "Largest Group Size"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(78, 117)
        Me.Label10.Margin = New System.Windows.Forms.Padding(9, 0, 9, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(89, 20)
        Me.Label10.TabIndex = 37
        Me.Label10.Text = "Remaining"
        '
        'txtRemaining
        '
        Me.txtRemaining.Location = New System.Drawing.Point(174, 114)
        Me.txtRemaining.Name = "txtRemaining"
        Me.txtRemaining.ReadOnly = True
        Me.txtRemaining.Size = New System.Drawing.Size(293, 26)
        Me.txtRemaining.TabIndex = 38
        Me.txtRemaining.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(479, 117)
        Me.Label11.Margin = New System.Windows.Forms.Padding(9, 0, 9, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(61, 20)
        Me.Label11.TabIndex = 36
        Me.Label11.Text = "Points"
        '
        'dlgDownSamplePhases
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(613, 749)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.gpDownSample)
        Me.Controls.Add(Me.gpGroupBy)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgDownSamplePhases"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Group By && Down Sample Phases"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.numDownsample_minpoints, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numDownsample_pctg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gpGroupBy.ResumeLayout(False)
        Me.gpGroupBy.PerformLayout()
        Me.gpDownSample.ResumeLayout(False)
        Me.gpDownSample.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents OK_Button As Button
    Friend WithEvents Cancel_Button As Button
    Private WithEvents Label9 As Label
    Private WithEvents label4 As Label
    Private WithEvents numDownsample_minpoints As NumericUpDown
    Private WithEvents numDownsample_pctg As NumericUpDown
    Private WithEvents label2 As Label
    Private WithEvents label1 As Label
    Private WithEvents Label3 As Label
    Friend WithEvents chkGroupBy_Tack As CheckBox
    Friend WithEvents gpGroupBy As GroupBox
    Friend WithEvents chkGroupBy_Sails As CheckBox
    Friend WithEvents chkGroupBy_SailingMode As CheckBox
    Friend WithEvents chkGroupBy_RaceLeg As CheckBox
    Friend WithEvents chkGroupBy_TwsBin As CheckBox
    Friend WithEvents lsbTextVars As ListBox
    Friend WithEvents gpDownSample As GroupBox
    Friend WithEvents GroupBox3 As GroupBox
    Private WithEvents Label7 As Label
    Private WithEvents Label8 As Label
    Friend WithEvents txtLargetsGroup As TextBox
    Friend WithEvents txtNumGroups As TextBox
    Private WithEvents Label5 As Label
    Private WithEvents Label6 As Label
    Friend WithEvents chkIgnoreMainsails As CheckBox
    Friend WithEvents chkIgnoreStaysails As CheckBox
    Friend WithEvents txtRemaining As TextBox
    Private WithEvents Label10 As Label
    Private WithEvents Label11 As Label
End Class
