Partial Class frmRaceEvent
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRaceEvent))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtComments = New System.Windows.Forms.TextBox()
        Me.btnNow = New System.Windows.Forms.Button()
        Me.dtpDateTime = New System.Windows.Forms.DateTimePicker()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnOnscreenKeyboard = New System.Windows.Forms.Button()
        Me.ttToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnTimeUncertain = New System.Windows.Forms.Button()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.rdbRaceMark = New System.Windows.Forms.RadioButton()
        Me.rdbRaceStartGun = New System.Windows.Forms.RadioButton()
        Me.rdbRaceFinish = New System.Windows.Forms.RadioButton()
        Me.lblRaceOrMark = New System.Windows.Forms.Label()
        Me.chkDogLeg = New System.Windows.Forms.CheckBox()
        Me.cboRaceNum = New System.Windows.Forms.ComboBox()
        Me.btn5min = New System.Windows.Forms.Button()
        Me.chkPracticeStart = New System.Windows.Forms.CheckBox()
        Me.btn4min = New System.Windows.Forms.Button()
        Me.btn1min = New System.Windows.Forms.Button()
        Me.btnStart = New System.Windows.Forms.Button()
        Me.btnMark1 = New System.Windows.Forms.Button()
        Me.btnMark2 = New System.Windows.Forms.Button()
        Me.btnMark3 = New System.Windows.Forms.Button()
        Me.btnEndRace = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cboMarkNum = New System.Windows.Forms.ComboBox()
        Me.gpQuickEvents = New System.Windows.Forms.GroupBox()
        Me.GroupBox1.SuspendLayout()
        Me.gpQuickEvents.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(614, 586)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(67, 32)
        Me.btnCancel.TabIndex = 11
        Me.btnCancel.Text = "&Cancel"
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(12, 467)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(68, 13)
        Me.Label4.TabIndex = 16
        Me.Label4.Text = "Comments:"
        '
        'txtComments
        '
        Me.txtComments.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtComments.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtComments.Location = New System.Drawing.Point(12, 488)
        Me.txtComments.Multiline = True
        Me.txtComments.Name = "txtComments"
        Me.txtComments.Size = New System.Drawing.Size(634, 91)
        Me.txtComments.TabIndex = 4
        '
        'btnNow
        '
        Me.btnNow.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnNow.Location = New System.Drawing.Point(257, 91)
        Me.btnNow.Name = "btnNow"
        Me.btnNow.Size = New System.Drawing.Size(41, 29)
        Me.btnNow.TabIndex = 9
        Me.btnNow.Text = "Now"
        '
        'dtpDateTime
        '
        Me.dtpDateTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dtpDateTime.CustomFormat = "MM/dd/yyyy HH:mm:ss"
        Me.dtpDateTime.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpDateTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDateTime.Location = New System.Drawing.Point(33, 91)
        Me.dtpDateTime.Name = "dtpDateTime"
        Me.dtpDateTime.ShowUpDown = True
        Me.dtpDateTime.Size = New System.Drawing.Size(218, 26)
        Me.dtpDateTime.TabIndex = 8
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.Location = New System.Drawing.Point(541, 586)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(67, 32)
        Me.btnOk.TabIndex = 10
        Me.btnOk.Text = "&OK"
        '
        'btnOnscreenKeyboard
        '
        Me.btnOnscreenKeyboard.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOnscreenKeyboard.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOnscreenKeyboard.Image = CType(resources.GetObject("btnOnscreenKeyboard.Image"), System.Drawing.Image)
        Me.btnOnscreenKeyboard.Location = New System.Drawing.Point(653, 488)
        Me.btnOnscreenKeyboard.Name = "btnOnscreenKeyboard"
        Me.btnOnscreenKeyboard.Size = New System.Drawing.Size(26, 26)
        Me.btnOnscreenKeyboard.TabIndex = 5
        Me.ttToolTip.SetToolTip(Me.btnOnscreenKeyboard, "Use General Purpose On-Screen Keyboard (GPOSK)")
        '
        'btnTimeUncertain
        '
        Me.btnTimeUncertain.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTimeUncertain.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTimeUncertain.Image = CType(resources.GetObject("btnTimeUncertain.Image"), System.Drawing.Image)
        Me.btnTimeUncertain.Location = New System.Drawing.Point(653, 552)
        Me.btnTimeUncertain.Name = "btnTimeUncertain"
        Me.btnTimeUncertain.Size = New System.Drawing.Size(26, 26)
        Me.btnTimeUncertain.TabIndex = 7
        Me.ttToolTip.SetToolTip(Me.btnTimeUncertain, "Insert Uncertain Time Code into Comments")
        '
        'btnClear
        '
        Me.btnClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClear.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClear.Image = CType(resources.GetObject("btnClear.Image"), System.Drawing.Image)
        Me.btnClear.Location = New System.Drawing.Point(653, 520)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(26, 26)
        Me.btnClear.TabIndex = 6
        Me.ttToolTip.SetToolTip(Me.btnClear, "Clear Comments")
        '
        'rdbRaceMark
        '
        Me.rdbRaceMark.AutoSize = True
        Me.rdbRaceMark.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdbRaceMark.Location = New System.Drawing.Point(359, 32)
        Me.rdbRaceMark.Name = "rdbRaceMark"
        Me.rdbRaceMark.Size = New System.Drawing.Size(73, 28)
        Me.rdbRaceMark.TabIndex = 20
        Me.rdbRaceMark.Text = "Mark"
        Me.ttToolTip.SetToolTip(Me.rdbRaceMark, "Weather Mark Event")
        '
        'rdbRaceStartGun
        '
        Me.rdbRaceStartGun.AutoSize = True
        Me.rdbRaceStartGun.Checked = True
        Me.rdbRaceStartGun.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdbRaceStartGun.Location = New System.Drawing.Point(33, 32)
        Me.rdbRaceStartGun.Name = "rdbRaceStartGun"
        Me.rdbRaceStartGun.Size = New System.Drawing.Size(116, 28)
        Me.rdbRaceStartGun.TabIndex = 18
        Me.rdbRaceStartGun.TabStop = True
        Me.rdbRaceStartGun.Text = "Start Gun"
        Me.ttToolTip.SetToolTip(Me.rdbRaceStartGun, "Weather Start Gun Event")
        '
        'rdbRaceFinish
        '
        Me.rdbRaceFinish.AutoSize = True
        Me.rdbRaceFinish.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdbRaceFinish.Location = New System.Drawing.Point(192, 32)
        Me.rdbRaceFinish.Name = "rdbRaceFinish"
        Me.rdbRaceFinish.Size = New System.Drawing.Size(113, 28)
        Me.rdbRaceFinish.TabIndex = 21
        Me.rdbRaceFinish.Text = "Finished"
        '
        'lblRaceOrMark
        '
        Me.lblRaceOrMark.AutoSize = True
        Me.lblRaceOrMark.Font = New System.Drawing.Font("Segoe UI", 16.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRaceOrMark.Location = New System.Drawing.Point(12, 24)
        Me.lblRaceOrMark.Name = "lblRaceOrMark"
        Me.lblRaceOrMark.Size = New System.Drawing.Size(165, 26)
        Me.lblRaceOrMark.TabIndex = 221
        Me.lblRaceOrMark.Text = "Race Number"
        '
        'chkDogLeg
        '
        Me.chkDogLeg.AutoSize = True
        Me.chkDogLeg.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDogLeg.Location = New System.Drawing.Point(550, 34)
        Me.chkDogLeg.Name = "chkDogLeg"
        Me.chkDogLeg.Size = New System.Drawing.Size(96, 24)
        Me.chkDogLeg.TabIndex = 220
        Me.chkDogLeg.Text = "Dog Leg"
        Me.chkDogLeg.UseVisualStyleBackColor = True
        '
        'cboRaceNum
        '
        Me.cboRaceNum.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRaceNum.Font = New System.Drawing.Font("Segoe UI", 32.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboRaceNum.FormattingEnabled = True
        Me.cboRaceNum.Items.AddRange(New Object() {"N/A", "1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24", "25", "26", "27", "28", "29", "30"})
        Me.cboRaceNum.Location = New System.Drawing.Point(196, 12)
        Me.cboRaceNum.Name = "cboRaceNum"
        Me.cboRaceNum.Size = New System.Drawing.Size(143, 59)
        Me.cboRaceNum.TabIndex = 222
        '
        'btn5min
        '
        Me.btn5min.Font = New System.Drawing.Font("Segoe UI", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn5min.Location = New System.Drawing.Point(18, 25)
        Me.btn5min.Name = "btn5min"
        Me.btn5min.Size = New System.Drawing.Size(143, 57)
        Me.btn5min.TabIndex = 223
        Me.btn5min.Text = "5 min"
        Me.btn5min.UseVisualStyleBackColor = True
        '
        'chkPracticeStart
        '
        Me.chkPracticeStart.AutoSize = True
        Me.chkPracticeStart.Font = New System.Drawing.Font("Segoe UI", 16.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPracticeStart.Location = New System.Drawing.Point(376, 22)
        Me.chkPracticeStart.Name = "chkPracticeStart"
        Me.chkPracticeStart.Size = New System.Drawing.Size(169, 30)
        Me.chkPracticeStart.TabIndex = 224
        Me.chkPracticeStart.Text = "Practice Start"
        Me.chkPracticeStart.UseVisualStyleBackColor = True
        '
        'btn4min
        '
        Me.btn4min.Font = New System.Drawing.Font("Segoe UI", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn4min.Location = New System.Drawing.Point(180, 25)
        Me.btn4min.Name = "btn4min"
        Me.btn4min.Size = New System.Drawing.Size(143, 57)
        Me.btn4min.TabIndex = 223
        Me.btn4min.Text = "4 min"
        Me.btn4min.UseVisualStyleBackColor = True
        '
        'btn1min
        '
        Me.btn1min.Font = New System.Drawing.Font("Segoe UI", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn1min.Location = New System.Drawing.Point(342, 25)
        Me.btn1min.Name = "btn1min"
        Me.btn1min.Size = New System.Drawing.Size(143, 57)
        Me.btn1min.TabIndex = 225
        Me.btn1min.Text = "1 min"
        Me.btn1min.UseVisualStyleBackColor = True
        '
        'btnStart
        '
        Me.btnStart.BackColor = System.Drawing.Color.PaleGreen
        Me.btnStart.Font = New System.Drawing.Font("Segoe UI", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStart.Location = New System.Drawing.Point(504, 25)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(143, 57)
        Me.btnStart.TabIndex = 226
        Me.btnStart.Text = "START"
        Me.btnStart.UseVisualStyleBackColor = False
        '
        'btnMark1
        '
        Me.btnMark1.Font = New System.Drawing.Font("Segoe UI", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMark1.Location = New System.Drawing.Point(18, 118)
        Me.btnMark1.Name = "btnMark1"
        Me.btnMark1.Size = New System.Drawing.Size(143, 57)
        Me.btnMark1.TabIndex = 227
        Me.btnMark1.Text = "Mark 1"
        Me.btnMark1.UseVisualStyleBackColor = True
        '
        'btnMark2
        '
        Me.btnMark2.Font = New System.Drawing.Font("Segoe UI", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMark2.Location = New System.Drawing.Point(180, 118)
        Me.btnMark2.Name = "btnMark2"
        Me.btnMark2.Size = New System.Drawing.Size(143, 57)
        Me.btnMark2.TabIndex = 227
        Me.btnMark2.Text = "Mark 2"
        Me.btnMark2.UseVisualStyleBackColor = True
        '
        'btnMark3
        '
        Me.btnMark3.Font = New System.Drawing.Font("Segoe UI", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMark3.Location = New System.Drawing.Point(342, 118)
        Me.btnMark3.Name = "btnMark3"
        Me.btnMark3.Size = New System.Drawing.Size(143, 57)
        Me.btnMark3.TabIndex = 227
        Me.btnMark3.Text = "Mark 3"
        Me.btnMark3.UseVisualStyleBackColor = True
        '
        'btnEndRace
        '
        Me.btnEndRace.BackColor = System.Drawing.Color.PaleTurquoise
        Me.btnEndRace.Font = New System.Drawing.Font("Segoe UI", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEndRace.Location = New System.Drawing.Point(504, 118)
        Me.btnEndRace.Name = "btnEndRace"
        Me.btnEndRace.Size = New System.Drawing.Size(143, 57)
        Me.btnEndRace.TabIndex = 228
        Me.btnEndRace.Text = "F I N I S H"
        Me.btnEndRace.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cboMarkNum)
        Me.GroupBox1.Controls.Add(Me.chkDogLeg)
        Me.GroupBox1.Controls.Add(Me.rdbRaceFinish)
        Me.GroupBox1.Controls.Add(Me.rdbRaceMark)
        Me.GroupBox1.Controls.Add(Me.rdbRaceStartGun)
        Me.GroupBox1.Controls.Add(Me.dtpDateTime)
        Me.GroupBox1.Controls.Add(Me.btnNow)
        Me.GroupBox1.Location = New System.Drawing.Point(17, 296)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(657, 141)
        Me.GroupBox1.TabIndex = 229
        Me.GroupBox1.TabStop = False
        '
        'cboMarkNum
        '
        Me.cboMarkNum.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMarkNum.Font = New System.Drawing.Font("Segoe UI", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMarkNum.FormattingEnabled = True
        Me.cboMarkNum.Items.AddRange(New Object() {"N/A", "1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24", "25", "26", "27", "28", "29", "30"})
        Me.cboMarkNum.Location = New System.Drawing.Point(438, 21)
        Me.cboMarkNum.Name = "cboMarkNum"
        Me.cboMarkNum.Size = New System.Drawing.Size(74, 45)
        Me.cboMarkNum.TabIndex = 223
        '
        'gpQuickEvents
        '
        Me.gpQuickEvents.Controls.Add(Me.btnEndRace)
        Me.gpQuickEvents.Controls.Add(Me.btnMark3)
        Me.gpQuickEvents.Controls.Add(Me.btnMark2)
        Me.gpQuickEvents.Controls.Add(Me.btnMark1)
        Me.gpQuickEvents.Controls.Add(Me.btnStart)
        Me.gpQuickEvents.Controls.Add(Me.btn1min)
        Me.gpQuickEvents.Controls.Add(Me.btn4min)
        Me.gpQuickEvents.Controls.Add(Me.btn5min)
        Me.gpQuickEvents.Location = New System.Drawing.Point(14, 77)
        Me.gpQuickEvents.Name = "gpQuickEvents"
        Me.gpQuickEvents.Size = New System.Drawing.Size(664, 197)
        Me.gpQuickEvents.TabIndex = 230
        Me.gpQuickEvents.TabStop = False
        '
        'frmRaceEvent
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(691, 627)
        Me.Controls.Add(Me.gpQuickEvents)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.chkPracticeStart)
        Me.Controls.Add(Me.cboRaceNum)
        Me.Controls.Add(Me.lblRaceOrMark)
        Me.Controls.Add(Me.btnTimeUncertain)
        Me.Controls.Add(Me.btnClear)
        Me.Controls.Add(Me.btnOnscreenKeyboard)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.txtComments)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.btnCancel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRaceEvent"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Events - Race"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.gpQuickEvents.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtComments As System.Windows.Forms.TextBox
    Friend WithEvents dtpDateTime As System.Windows.Forms.DateTimePicker
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnOnscreenKeyboard As System.Windows.Forms.Button
    Friend WithEvents ttToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents btnTimeUncertain As System.Windows.Forms.Button
    Friend WithEvents rdbRaceFinish As System.Windows.Forms.RadioButton
    Friend WithEvents rdbRaceMark As System.Windows.Forms.RadioButton
    Friend WithEvents rdbRaceStartGun As System.Windows.Forms.RadioButton
    Friend WithEvents lblRaceOrMark As System.Windows.Forms.Label
    Friend WithEvents chkDogLeg As System.Windows.Forms.CheckBox
    Friend WithEvents cboRaceNum As System.Windows.Forms.ComboBox
    Friend WithEvents btn5min As System.Windows.Forms.Button
    Friend WithEvents chkPracticeStart As System.Windows.Forms.CheckBox
    Friend WithEvents btn4min As System.Windows.Forms.Button
    Friend WithEvents btn1min As System.Windows.Forms.Button
    Friend WithEvents btnStart As System.Windows.Forms.Button
    Friend WithEvents btnMark1 As System.Windows.Forms.Button
    Friend WithEvents btnMark2 As System.Windows.Forms.Button
    Friend WithEvents btnMark3 As System.Windows.Forms.Button
    Friend WithEvents btnEndRace As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cboMarkNum As System.Windows.Forms.ComboBox
    Friend WithEvents gpQuickEvents As System.Windows.Forms.GroupBox
    Friend WithEvents btnNow As Button
End Class
