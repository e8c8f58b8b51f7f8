<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPhase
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPhase))
        Me.chkVSpars = New System.Windows.Forms.CheckBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.lblSails = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.numTestRating = New System.Windows.Forms.NumericUpDown()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.lblStart = New System.Windows.Forms.Label()
        Me.lblDuration = New System.Windows.Forms.Label()
        Me.epErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.btnOnscreenKeyboard = New System.Windows.Forms.Button()
        Me.chkAntiPhase = New System.Windows.Forms.CheckBox()
        Me.dtpStartDateTime = New System.Windows.Forms.DateTimePicker()
        Me.ttToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.chkAutoTerminate = New System.Windows.Forms.CheckBox()
        Me.dtpDuration = New System.Windows.Forms.DateTimePicker()
        Me.lbl = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnStopPhase = New System.Windows.Forms.Button()
        Me.btnStartPhase = New System.Windows.Forms.Button()
        Me.txtComments = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboTestSubject = New System.Windows.Forms.ComboBox()
        Me.btnNow = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnOnscreenKeyboard2 = New System.Windows.Forms.Button()
        Me.cboAutoTerminate = New System.Windows.Forms.ComboBox()
        Me.lblAutoTerminate = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.btnSailsUp = New System.Windows.Forms.Button()
        Me.btnAddSubject = New System.Windows.Forms.Button()
        Me.btnDiscard = New System.Windows.Forms.Button()
        CType(Me.numTestRating, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.epErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkVSpars
        '
        Me.chkVSpars.AutoSize = True
        Me.chkVSpars.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkVSpars.Location = New System.Drawing.Point(89, 180)
        Me.chkVSpars.Name = "chkVSpars"
        Me.chkVSpars.Size = New System.Drawing.Size(79, 21)
        Me.chkVSpars.TabIndex = 7
        Me.chkVSpars.Text = "VSpars"
        Me.ttToolTip.SetToolTip(Me.chkVSpars, "Vspars Enabled")
        Me.chkVSpars.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(4, 17)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(73, 17)
        Me.Label10.TabIndex = 143
        Me.Label10.Text = "Sails Up"
        '
        'lblSails
        '
        Me.lblSails.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSails.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSails.Location = New System.Drawing.Point(87, 9)
        Me.lblSails.Name = "lblSails"
        Me.lblSails.Size = New System.Drawing.Size(285, 28)
        Me.lblSails.TabIndex = 142
        Me.lblSails.Text = "Sails"
        Me.lblSails.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(155, 216)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(21, 13)
        Me.Label3.TabIndex = 141
        Me.Label3.Text = "Test"
        '
        'numTestRating
        '
        Me.numTestRating.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numTestRating.Location = New System.Drawing.Point(92, 206)
        Me.numTestRating.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.numTestRating.Name = "numTestRating"
        Me.numTestRating.Size = New System.Drawing.Size(57, 29)
        Me.numTestRating.TabIndex = 9
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(15, 214)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(64, 17)
        Me.Label26.TabIndex = 124
        Me.Label26.Text = "Rating   "
        '
        'lblStart
        '
        Me.lblStart.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblStart.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStart.Location = New System.Drawing.Point(253, 308)
        Me.lblStart.Name = "lblStart"
        Me.lblStart.Size = New System.Drawing.Size(100, 23)
        Me.lblStart.TabIndex = 139
        Me.lblStart.Text = "Start"
        Me.lblStart.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDuration
        '
        Me.lblDuration.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDuration.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDuration.Location = New System.Drawing.Point(135, 301)
        Me.lblDuration.Name = "lblDuration"
        Me.lblDuration.Size = New System.Drawing.Size(100, 23)
        Me.lblDuration.TabIndex = 138
        Me.lblDuration.Text = "Test"
        Me.lblDuration.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'epErrorProvider
        '
        Me.epErrorProvider.ContainerControl = Me
        '
        'btnOnscreenKeyboard
        '
        Me.btnOnscreenKeyboard.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOnscreenKeyboard.Image = CType(resources.GetObject("btnOnscreenKeyboard.Image"), System.Drawing.Image)
        Me.btnOnscreenKeyboard.Location = New System.Drawing.Point(102, 244)
        Me.btnOnscreenKeyboard.Name = "btnOnscreenKeyboard"
        Me.btnOnscreenKeyboard.Size = New System.Drawing.Size(26, 26)
        Me.btnOnscreenKeyboard.TabIndex = 11
        '
        'chkAntiPhase
        '
        Me.chkAntiPhase.AutoSize = True
        Me.chkAntiPhase.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAntiPhase.Location = New System.Drawing.Point(174, 180)
        Me.chkAntiPhase.Name = "chkAntiPhase"
        Me.chkAntiPhase.Size = New System.Drawing.Size(106, 21)
        Me.chkAntiPhase.TabIndex = 8
        Me.chkAntiPhase.Text = "AntiPhase"
        Me.chkAntiPhase.UseVisualStyleBackColor = True
        '
        'dtpStartDateTime
        '
        Me.dtpStartDateTime.CustomFormat = "hh:mm tt ddd MMM-dd-yy"
        Me.dtpStartDateTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpStartDateTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpStartDateTime.Location = New System.Drawing.Point(87, 75)
        Me.dtpStartDateTime.Name = "dtpStartDateTime"
        Me.dtpStartDateTime.ShowUpDown = True
        Me.dtpStartDateTime.Size = New System.Drawing.Size(287, 29)
        Me.dtpStartDateTime.TabIndex = 2
        '
        'chkAutoTerminate
        '
        Me.chkAutoTerminate.AutoSize = True
        Me.chkAutoTerminate.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAutoTerminate.Location = New System.Drawing.Point(231, 115)
        Me.chkAutoTerminate.Name = "chkAutoTerminate"
        Me.chkAutoTerminate.Size = New System.Drawing.Size(152, 21)
        Me.chkAutoTerminate.TabIndex = 5
        Me.chkAutoTerminate.Text = "Automatic Terminate"
        Me.ttToolTip.SetToolTip(Me.chkAutoTerminate, "Vspars Enabled")
        Me.chkAutoTerminate.UseVisualStyleBackColor = True
        '
        'dtpDuration
        '
        Me.dtpDuration.CustomFormat = "H:mm:ss   "
        Me.dtpDuration.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpDuration.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDuration.Location = New System.Drawing.Point(89, 110)
        Me.dtpDuration.Name = "dtpDuration"
        Me.dtpDuration.ShowUpDown = True
        Me.dtpDuration.Size = New System.Drawing.Size(136, 29)
        Me.dtpDuration.TabIndex = 4
        '
        'lbl
        '
        Me.lbl.AutoSize = True
        Me.lbl.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl.Location = New System.Drawing.Point(14, 48)
        Me.lbl.Name = "lbl"
        Me.lbl.Size = New System.Drawing.Size(67, 17)
        Me.lbl.TabIndex = 123
        Me.lbl.Text = "Subject  "
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(33, 80)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(48, 17)
        Me.Label4.TabIndex = 127
        Me.Label4.Text = "Start"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(8, 116)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(75, 17)
        Me.Label2.TabIndex = 126
        Me.Label2.Text = "Duration "
        '
        'btnStopPhase
        '
        Me.btnStopPhase.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnStopPhase.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStopPhase.Location = New System.Drawing.Point(126, 378)
        Me.btnStopPhase.Name = "btnStopPhase"
        Me.btnStopPhase.Size = New System.Drawing.Size(112, 32)
        Me.btnStopPhase.TabIndex = 15
        Me.btnStopPhase.Text = "Stop Phase"
        '
        'btnStartPhase
        '
        Me.btnStartPhase.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnStartPhase.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStartPhase.Location = New System.Drawing.Point(8, 378)
        Me.btnStartPhase.Name = "btnStartPhase"
        Me.btnStartPhase.Size = New System.Drawing.Size(112, 32)
        Me.btnStartPhase.TabIndex = 14
        Me.btnStartPhase.Text = "Start Phase"
        '
        'txtComments
        '
        Me.txtComments.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.txtComments.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtComments.Location = New System.Drawing.Point(12, 273)
        Me.txtComments.Multiline = True
        Me.txtComments.Name = "txtComments"
        Me.txtComments.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtComments.Size = New System.Drawing.Size(621, 91)
        Me.txtComments.TabIndex = 10
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(9, 253)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(87, 17)
        Me.Label1.TabIndex = 125
        Me.Label1.Text = "Comments  "
        '
        'cboTestSubject
        '
        Me.cboTestSubject.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboTestSubject.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTestSubject.Location = New System.Drawing.Point(87, 45)
        Me.cboTestSubject.Name = "cboTestSubject"
        Me.cboTestSubject.Size = New System.Drawing.Size(479, 24)
        Me.cboTestSubject.TabIndex = 0
        '
        'btnNow
        '
        Me.btnNow.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNow.Location = New System.Drawing.Point(380, 75)
        Me.btnNow.Name = "btnNow"
        Me.btnNow.Size = New System.Drawing.Size(41, 26)
        Me.btnNow.TabIndex = 3
        Me.btnNow.Text = "Now"
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSave.Location = New System.Drawing.Point(244, 378)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(112, 32)
        Me.btnSave.TabIndex = 16
        Me.btnSave.Text = "Save Changes"
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClose.Location = New System.Drawing.Point(527, 378)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(112, 32)
        Me.btnClose.TabIndex = 17
        Me.btnClose.Text = "Close"
        '
        'btnOnscreenKeyboard2
        '
        Me.btnOnscreenKeyboard2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOnscreenKeyboard2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOnscreenKeyboard2.Image = CType(resources.GetObject("btnOnscreenKeyboard2.Image"), System.Drawing.Image)
        Me.btnOnscreenKeyboard2.Location = New System.Drawing.Point(607, 43)
        Me.btnOnscreenKeyboard2.Name = "btnOnscreenKeyboard2"
        Me.btnOnscreenKeyboard2.Size = New System.Drawing.Size(26, 26)
        Me.btnOnscreenKeyboard2.TabIndex = 1
        '
        'cboAutoTerminate
        '
        Me.cboAutoTerminate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAutoTerminate.Enabled = False
        Me.cboAutoTerminate.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboAutoTerminate.FormattingEnabled = True
        Me.cboAutoTerminate.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15"})
        Me.cboAutoTerminate.Location = New System.Drawing.Point(389, 110)
        Me.cboAutoTerminate.Name = "cboAutoTerminate"
        Me.cboAutoTerminate.Size = New System.Drawing.Size(50, 24)
        Me.cboAutoTerminate.TabIndex = 6
        '
        'lblAutoTerminate
        '
        Me.lblAutoTerminate.AutoSize = True
        Me.lblAutoTerminate.Location = New System.Drawing.Point(445, 118)
        Me.lblAutoTerminate.Name = "lblAutoTerminate"
        Me.lblAutoTerminate.Size = New System.Drawing.Size(43, 13)
        Me.lblAutoTerminate.TabIndex = 148
        Me.lblAutoTerminate.Text = "Minutes"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(20, 153)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(59, 17)
        Me.Label6.TabIndex = 149
        Me.Label6.Text = "Status  "
        '
        'lblStatus
        '
        Me.lblStatus.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.Location = New System.Drawing.Point(89, 145)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(285, 28)
        Me.lblStatus.TabIndex = 150
        Me.lblStatus.Text = "Status"
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnSailsUp
        '
        Me.btnSailsUp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSailsUp.Image = CType(resources.GetObject("btnSailsUp.Image"), System.Drawing.Image)
        Me.btnSailsUp.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSailsUp.Location = New System.Drawing.Point(382, 9)
        Me.btnSailsUp.Name = "btnSailsUp"
        Me.btnSailsUp.Size = New System.Drawing.Size(83, 30)
        Me.btnSailsUp.TabIndex = 151
        Me.btnSailsUp.Text = "AD Setup"
        Me.btnSailsUp.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'btnAddSubject
        '
        Me.btnAddSubject.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAddSubject.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddSubject.Image = CType(resources.GetObject("btnAddSubject.Image"), System.Drawing.Image)
        Me.btnAddSubject.Location = New System.Drawing.Point(575, 43)
        Me.btnAddSubject.Name = "btnAddSubject"
        Me.btnAddSubject.Size = New System.Drawing.Size(26, 26)
        Me.btnAddSubject.TabIndex = 152
        '
        'btnDiscard
        '
        Me.btnDiscard.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnDiscard.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDiscard.Location = New System.Drawing.Point(362, 378)
        Me.btnDiscard.Name = "btnDiscard"
        Me.btnDiscard.Size = New System.Drawing.Size(112, 32)
        Me.btnDiscard.TabIndex = 16
        Me.btnDiscard.Text = "Discard"
        '
        'frmPhase
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(645, 418)
        Me.Controls.Add(Me.btnAddSubject)
        Me.Controls.Add(Me.btnSailsUp)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.lblAutoTerminate)
        Me.Controls.Add(Me.cboAutoTerminate)
        Me.Controls.Add(Me.btnOnscreenKeyboard2)
        Me.Controls.Add(Me.chkAutoTerminate)
        Me.Controls.Add(Me.chkVSpars)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.lblSails)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.numTestRating)
        Me.Controls.Add(Me.Label26)
        Me.Controls.Add(Me.lblStart)
        Me.Controls.Add(Me.lblDuration)
        Me.Controls.Add(Me.btnOnscreenKeyboard)
        Me.Controls.Add(Me.chkAntiPhase)
        Me.Controls.Add(Me.dtpDuration)
        Me.Controls.Add(Me.lbl)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnStopPhase)
        Me.Controls.Add(Me.btnStartPhase)
        Me.Controls.Add(Me.txtComments)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cboTestSubject)
        Me.Controls.Add(Me.btnNow)
        Me.Controls.Add(Me.btnDiscard)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.dtpStartDateTime)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmPhase"
        Me.Text = "Animate Phase"
        CType(Me.numTestRating, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.epErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkVSpars As Windows.Forms.CheckBox
    Friend WithEvents ttToolTip As Windows.Forms.ToolTip
    Friend WithEvents Label10 As Windows.Forms.Label
    Friend WithEvents lblSails As Windows.Forms.Label
    Friend WithEvents Label3 As Windows.Forms.Label
    Friend WithEvents numTestRating As Windows.Forms.NumericUpDown
    Friend WithEvents Label26 As Windows.Forms.Label
    Friend WithEvents lblStart As Windows.Forms.Label
    Friend WithEvents lblDuration As Windows.Forms.Label
    Friend WithEvents epErrorProvider As Windows.Forms.ErrorProvider
    Friend WithEvents btnOnscreenKeyboard As Windows.Forms.Button
    Friend WithEvents chkAntiPhase As Windows.Forms.CheckBox
    Friend WithEvents dtpStartDateTime As Windows.Forms.DateTimePicker
    Friend WithEvents dtpDuration As Windows.Forms.DateTimePicker
    Friend WithEvents lbl As Windows.Forms.Label
    Friend WithEvents Label4 As Windows.Forms.Label
    Friend WithEvents Label2 As Windows.Forms.Label
    Friend WithEvents btnStopPhase As Windows.Forms.Button
    Friend WithEvents btnStartPhase As Windows.Forms.Button
    Friend WithEvents txtComments As Windows.Forms.TextBox
    Friend WithEvents Label1 As Windows.Forms.Label
    Friend WithEvents cboTestSubject As Windows.Forms.ComboBox
    Friend WithEvents btnNow As Windows.Forms.Button
    Friend WithEvents btnSave As Windows.Forms.Button
    Friend WithEvents btnClose As Windows.Forms.Button
    Friend WithEvents Timer1 As Windows.Forms.Timer
    Friend WithEvents chkAutoTerminate As Windows.Forms.CheckBox
    Friend WithEvents btnOnscreenKeyboard2 As Windows.Forms.Button
    Friend WithEvents cboAutoTerminate As Windows.Forms.ComboBox
    Friend WithEvents lblAutoTerminate As Windows.Forms.Label
    Friend WithEvents lblStatus As Windows.Forms.Label
    Friend WithEvents Label6 As Windows.Forms.Label
    Friend WithEvents btnSailsUp As Windows.Forms.Button
    Friend WithEvents btnAddSubject As Windows.Forms.Button
    Friend WithEvents btnDiscard As Windows.Forms.Button
End Class
