<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmPhotoEvent
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPhotoEvent))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.txtComments = New System.Windows.Forms.TextBox()
        Me.btnNow = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.dtpDateTime = New System.Windows.Forms.DateTimePicker()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.rdbOther = New System.Windows.Forms.RadioButton()
        Me.rdbTechnical = New System.Windows.Forms.RadioButton()
        Me.rdbSpinnaker = New System.Windows.Forms.RadioButton()
        Me.rdbStaysail = New System.Windows.Forms.RadioButton()
        Me.rdbHeadsail = New System.Windows.Forms.RadioButton()
        Me.rdbMainsail = New System.Windows.Forms.RadioButton()
        Me.btnOnscreenKeyboard = New System.Windows.Forms.Button()
        Me.rdbSailVisionM = New System.Windows.Forms.RadioButton()
        Me.rdbSailVisionJA = New System.Windows.Forms.RadioButton()
        Me.ttToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnTimeUncertain = New System.Windows.Forms.Button()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.chkVSpars = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(211, 321)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(120, 32)
        Me.btnCancel.TabIndex = 13
        Me.btnCancel.Text = ""
        '
        'txtComments
        '
        Me.txtComments.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtComments.Font = New System.Drawing.Font("", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtComments.Location = New System.Drawing.Point(12, 172)
        Me.txtComments.Multiline = True
        Me.txtComments.Name = "txtComments"
        Me.txtComments.Size = New System.Drawing.Size(287, 93)
        Me.txtComments.TabIndex = 17
        '
        'btnNow
        '
        Me.btnNow.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnNow.Location = New System.Drawing.Point(236, 280)
        Me.btnNow.Name = "btnNow"
        Me.btnNow.Size = New System.Drawing.Size(41, 27)
        Me.btnNow.TabIndex = 40
        Me.btnNow.Text = ""
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnOk.Location = New System.Drawing.Point(12, 321)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(120, 32)
        Me.btnOk.TabIndex = 43
        Me.btnOk.Text = "OK"
        '
        'dtpDateTime
        '
        Me.dtpDateTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dtpDateTime.CustomFormat = ""
        Me.dtpDateTime.Font = New System.Drawing.Font("", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpDateTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDateTime.Location = New System.Drawing.Point(12, 280)
        Me.dtpDateTime.Name = "dtpDateTime"
        Me.dtpDateTime.ShowUpDown = True
        Me.dtpDateTime.Size = New System.Drawing.Size(218, 26)
        Me.dtpDateTime.TabIndex = 42
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(9, 151)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(68, 13)
        Me.Label4.TabIndex = 44
        Me.Label4.Text = ""
        '
        'rdbOther
        '
        Me.rdbOther.AutoSize = True
        Me.rdbOther.Font = New System.Drawing.Font("", 14.0!, System.Drawing.FontStyle.Bold)
        Me.rdbOther.Location = New System.Drawing.Point(179, 80)
        Me.rdbOther.Name = "rdbOther"
        Me.rdbOther.Size = New System.Drawing.Size(80, 28)
        Me.rdbOther.TabIndex = 53
        Me.rdbOther.Text = EventHelper.EventAttribute.EventOtherEvent
        Me.rdbOther.UseVisualStyleBackColor = True
        '
        'rdbTechnical
        '
        Me.rdbTechnical.AutoSize = True
        Me.rdbTechnical.Font = New System.Drawing.Font("", 14.0!, System.Drawing.FontStyle.Bold)
        Me.rdbTechnical.Location = New System.Drawing.Point(12, 80)
        Me.rdbTechnical.Name = "rdbTechnical"
        Me.rdbTechnical.Size = New System.Drawing.Size(120, 28)
        Me.rdbTechnical.TabIndex = 52
        Me.rdbTechnical.Text = EventHelper.EventAttribute.EventTechnicalEvent
        Me.rdbTechnical.UseVisualStyleBackColor = True
        '
        'rdbSpinnaker
        '
        Me.rdbSpinnaker.AutoSize = True
        Me.rdbSpinnaker.Font = New System.Drawing.Font("", 14.0!, System.Drawing.FontStyle.Bold)
        Me.rdbSpinnaker.Location = New System.Drawing.Point(177, 46)
        Me.rdbSpinnaker.Name = "rdbSpinnaker"
        Me.rdbSpinnaker.Size = New System.Drawing.Size(122, 28)
        Me.rdbSpinnaker.TabIndex = 51
        Me.rdbSpinnaker.Text = EventHelper.EventAttribute.EventSpinnaker
        Me.rdbSpinnaker.UseVisualStyleBackColor = True
        '
        'rdbStaysail
        '
        Me.rdbStaysail.AutoSize = True
        Me.rdbStaysail.Font = New System.Drawing.Font("", 14.0!, System.Drawing.FontStyle.Bold)
        Me.rdbStaysail.Location = New System.Drawing.Point(12, 46)
        Me.rdbStaysail.Name = "rdbStaysail"
        Me.rdbStaysail.Size = New System.Drawing.Size(98, 28)
        Me.rdbStaysail.TabIndex = 50
        Me.rdbStaysail.Text = EventHelper.EventAttribute.EventStaysail
        Me.rdbStaysail.UseVisualStyleBackColor = True
        '
        'rdbHeadsail
        '
        Me.rdbHeadsail.AutoSize = True
        Me.rdbHeadsail.Font = New System.Drawing.Font("", 14.0!, System.Drawing.FontStyle.Bold)
        Me.rdbHeadsail.Location = New System.Drawing.Point(177, 12)
        Me.rdbHeadsail.Name = "rdbHeadsail"
        Me.rdbHeadsail.Size = New System.Drawing.Size(109, 28)
        Me.rdbHeadsail.TabIndex = 49
        Me.rdbHeadsail.Text = EventHelper.EventAttribute.EventHeadsail
        Me.rdbHeadsail.UseVisualStyleBackColor = True
        '
        'rdbMainsail
        '
        Me.rdbMainsail.AutoSize = True
        Me.rdbMainsail.Checked = True
        Me.rdbMainsail.Font = New System.Drawing.Font("", 14.0!, System.Drawing.FontStyle.Bold)
        Me.rdbMainsail.Location = New System.Drawing.Point(12, 12)
        Me.rdbMainsail.Name = "rdbMainsail"
        Me.rdbMainsail.Size = New System.Drawing.Size(104, 28)
        Me.rdbMainsail.TabIndex = 48
        Me.rdbMainsail.TabStop = True
        Me.rdbMainsail.Text = EventHelper.EventAttribute.EventMainsail
        Me.rdbMainsail.UseVisualStyleBackColor = True
        '
        'btnOnscreenKeyboard
        '
        Me.btnOnscreenKeyboard.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOnscreenKeyboard.Font = New System.Drawing.Font("", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOnscreenKeyboard.Image = CType(resources.GetObject("btnOnscreenKeyboard.Image"), System.Drawing.Image)
        Me.btnOnscreenKeyboard.Location = New System.Drawing.Point(305, 172)
        Me.btnOnscreenKeyboard.Name = "btnOnscreenKeyboard"
        Me.btnOnscreenKeyboard.Size = New System.Drawing.Size(26, 26)
        Me.btnOnscreenKeyboard.TabIndex = 102
        '
        'rdbSailVisionM
        '
        Me.rdbSailVisionM.AutoSize = True
        Me.rdbSailVisionM.Font = New System.Drawing.Font("", 14.0!, System.Drawing.FontStyle.Bold)
        Me.rdbSailVisionM.Location = New System.Drawing.Point(12, 114)
        Me.rdbSailVisionM.Name = "rdbSailVisionM"
        Me.rdbSailVisionM.Size = New System.Drawing.Size(143, 28)
        Me.rdbSailVisionM.TabIndex = 103
        Me.rdbSailVisionM.Text = ""
        Me.rdbSailVisionM.UseVisualStyleBackColor = True
        '
        'rdbSailVisionJA
        '
        Me.rdbSailVisionJA.AutoSize = True
        Me.rdbSailVisionJA.Font = New System.Drawing.Font("", 14.0!, System.Drawing.FontStyle.Bold)
        Me.rdbSailVisionJA.Location = New System.Drawing.Point(179, 114)
        Me.rdbSailVisionJA.Name = "rdbSailVisionJA"
        Me.rdbSailVisionJA.Size = New System.Drawing.Size(156, 28)
        Me.rdbSailVisionJA.TabIndex = 104
        Me.rdbSailVisionJA.Text = ""
        Me.rdbSailVisionJA.UseVisualStyleBackColor = True
        '
        'btnTimeUncertain
        '
        Me.btnTimeUncertain.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTimeUncertain.Font = New System.Drawing.Font("", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTimeUncertain.Image = CType(resources.GetObject("btnTimeUncertain.Image"), System.Drawing.Image)
        Me.btnTimeUncertain.Location = New System.Drawing.Point(305, 236)
        Me.btnTimeUncertain.Name = "btnTimeUncertain"
        Me.btnTimeUncertain.Size = New System.Drawing.Size(26, 26)
        Me.btnTimeUncertain.TabIndex = 106
        Me.ttToolTip.SetToolTip(Me.btnTimeUncertain, "")
        '
        'btnClear
        '
        Me.btnClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClear.Font = New System.Drawing.Font("", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClear.Image = CType(resources.GetObject("btnClear.Image"), System.Drawing.Image)
        Me.btnClear.Location = New System.Drawing.Point(305, 204)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(26, 26)
        Me.btnClear.TabIndex = 105
        Me.ttToolTip.SetToolTip(Me.btnClear, "")
        '
        'chkVSpars
        '
        Me.chkVSpars.AutoSize = True
        Me.chkVSpars.Font = New System.Drawing.Font("", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkVSpars.Location = New System.Drawing.Point(113, 115)
        Me.chkVSpars.Name = "chkVSpars"
        Me.chkVSpars.Size = New System.Drawing.Size(96, 28)
        Me.chkVSpars.TabIndex = 108
        Me.chkVSpars.Text = ""
        Me.chkVSpars.UseVisualStyleBackColor = True
        '
        'frmPhotoEvent
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(340, 369)
        Me.Controls.Add(Me.chkVSpars)
        Me.Controls.Add(Me.btnTimeUncertain)
        Me.Controls.Add(Me.btnClear)
        Me.Controls.Add(Me.rdbSailVisionJA)
        Me.Controls.Add(Me.rdbSailVisionM)
        Me.Controls.Add(Me.btnOnscreenKeyboard)
        Me.Controls.Add(Me.rdbOther)
        Me.Controls.Add(Me.rdbTechnical)
        Me.Controls.Add(Me.rdbSpinnaker)
        Me.Controls.Add(Me.rdbStaysail)
        Me.Controls.Add(Me.rdbHeadsail)
        Me.Controls.Add(Me.rdbMainsail)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.dtpDateTime)
        Me.Controls.Add(Me.btnNow)
        Me.Controls.Add(Me.txtComments)
        Me.Controls.Add(Me.btnCancel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPhotoEvent"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = ""
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents txtComments As System.Windows.Forms.TextBox
    Friend WithEvents btnNow As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents dtpDateTime As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents rdbOther As System.Windows.Forms.RadioButton
    Friend WithEvents rdbTechnical As System.Windows.Forms.RadioButton
    Friend WithEvents rdbSpinnaker As System.Windows.Forms.RadioButton
    Friend WithEvents rdbStaysail As System.Windows.Forms.RadioButton
    Friend WithEvents rdbHeadsail As System.Windows.Forms.RadioButton
    Friend WithEvents btnOnscreenKeyboard As System.Windows.Forms.Button
    Friend WithEvents rdbSailVisionM As RadioButton
    Friend WithEvents rdbSailVisionJA As RadioButton
    Friend WithEvents ttToolTip As ToolTip
    Friend WithEvents btnTimeUncertain As Button
    Friend WithEvents btnClear As Button
    Friend WithEvents chkVSpars As CheckBox
    Friend WithEvents rdbMainsail As RadioButton
End Class
