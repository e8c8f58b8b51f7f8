<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDayStartStopEvent
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtComments As System.Windows.Forms.TextBox
    Friend WithEvents dtpDateTime As System.Windows.Forms.DateTimePicker
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDayStartStopEvent))
        Me.btnCancel = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtComments = New System.Windows.Forms.TextBox
        Me.btnNow = New System.Windows.Forms.Button
        Me.dtpDateTime = New System.Windows.Forms.DateTimePicker
        Me.btnOk = New System.Windows.Forms.Button
        Me.rdbDayStart = New System.Windows.Forms.RadioButton
        Me.rdbDayStop = New System.Windows.Forms.RadioButton
        Me.btnOnscreenKeyboard = New System.Windows.Forms.Button
        Me.btnTimeUncertain = New System.Windows.Forms.Button
        Me.btnClear = New System.Windows.Forms.Button
        Me.ttToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(398, 155)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(91, 32)
        Me.btnCancel.TabIndex = 9
        Me.btnCancel.Text = "Cancel"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(5, 38)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(68, 13)
        Me.Label4.TabIndex = 16
        Me.Label4.Text = "Comments:"
        '
        'txtComments
        '
        Me.txtComments.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtComments.Location = New System.Drawing.Point(8, 57)
        Me.txtComments.Multiline = True
        Me.txtComments.Name = "txtComments"
        Me.txtComments.Size = New System.Drawing.Size(449, 90)
        Me.txtComments.TabIndex = 2
        '
        'btnNow
        '
        Me.btnNow.Location = New System.Drawing.Point(232, 158)
        Me.btnNow.Name = "btnNow"
        Me.btnNow.Size = New System.Drawing.Size(41, 29)
        Me.btnNow.TabIndex = 7
        Me.btnNow.Text = "Now"
        '
        'dtpDateTime
        '
        Me.dtpDateTime.CustomFormat = "MM/dd/yyyy HH:mm:ss"
        Me.dtpDateTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpDateTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDateTime.Location = New System.Drawing.Point(8, 158)
        Me.dtpDateTime.Name = "dtpDateTime"
        Me.dtpDateTime.ShowUpDown = True
        Me.dtpDateTime.Size = New System.Drawing.Size(218, 26)
        Me.dtpDateTime.TabIndex = 6
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(301, 155)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(91, 32)
        Me.btnOk.TabIndex = 8
        Me.btnOk.Text = "Ok"
        '
        'rdbDayStart
        '
        Me.rdbDayStart.AutoSize = True
        Me.rdbDayStart.Checked = True
        Me.rdbDayStart.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold)
        Me.rdbDayStart.Location = New System.Drawing.Point(101, 12)
        Me.rdbDayStart.Name = "rdbDayStart"
        Me.rdbDayStart.Size = New System.Drawing.Size(104, 28)
        Me.rdbDayStart.TabIndex = 0
        Me.rdbDayStart.TabStop = True
        Me.rdbDayStart.Text = "Day Start"
        Me.rdbDayStart.UseVisualStyleBackColor = True
        '
        'rdbDayStop
        '
        Me.rdbDayStop.AutoSize = True
        Me.rdbDayStop.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold)
        Me.rdbDayStop.Location = New System.Drawing.Point(251, 12)
        Me.rdbDayStop.Name = "rdbDayStop"
        Me.rdbDayStop.Size = New System.Drawing.Size(105, 28)
        Me.rdbDayStop.TabIndex = 1
        Me.rdbDayStop.Text = "Day Stop"
        Me.rdbDayStop.UseVisualStyleBackColor = True
        '
        'btnOnscreenKeyboard
        '
        Me.btnOnscreenKeyboard.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOnscreenKeyboard.Image = CType(resources.GetObject("btnOnscreenKeyboard.Image"), System.Drawing.Image)
        Me.btnOnscreenKeyboard.Location = New System.Drawing.Point(463, 57)
        Me.btnOnscreenKeyboard.Name = "btnOnscreenKeyboard"
        Me.btnOnscreenKeyboard.Size = New System.Drawing.Size(26, 26)
        Me.btnOnscreenKeyboard.TabIndex = 3
        Me.ttToolTip.SetToolTip(Me.btnOnscreenKeyboard, "On screen keyboard")
        '
        'btnTimeUncertain
        '
        Me.btnTimeUncertain.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTimeUncertain.Image = CType(resources.GetObject("btnTimeUncertain.Image"), System.Drawing.Image)
        Me.btnTimeUncertain.Location = New System.Drawing.Point(463, 121)
        Me.btnTimeUncertain.Name = "btnTimeUncertain"
        Me.btnTimeUncertain.Size = New System.Drawing.Size(26, 26)
        Me.btnTimeUncertain.TabIndex = 5
        Me.ttToolTip.SetToolTip(Me.btnTimeUncertain, "Time uncertain")
        '
        'btnClear
        '
        Me.btnClear.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClear.Image = CType(resources.GetObject("btnClear.Image"), System.Drawing.Image)
        Me.btnClear.Location = New System.Drawing.Point(463, 89)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(26, 26)
        Me.btnClear.TabIndex = 4
        Me.ttToolTip.SetToolTip(Me.btnClear, "Clear")
        '
        'frmDayStartStopEvent
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(497, 196)
        Me.Controls.Add(Me.btnTimeUncertain)
        Me.Controls.Add(Me.btnClear)
        Me.Controls.Add(Me.btnOnscreenKeyboard)
        Me.Controls.Add(Me.rdbDayStop)
        Me.Controls.Add(Me.rdbDayStart)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.dtpDateTime)
        Me.Controls.Add(Me.btnNow)
        Me.Controls.Add(Me.txtComments)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.btnCancel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDayStartStopEvent"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Day Start / Stop Event"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnNow As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents rdbDayStart As System.Windows.Forms.RadioButton
    Friend WithEvents rdbDayStop As System.Windows.Forms.RadioButton
    Friend WithEvents btnOnscreenKeyboard As System.Windows.Forms.Button
    Friend WithEvents btnTimeUncertain As System.Windows.Forms.Button
    Friend WithEvents ttToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents btnClear As System.Windows.Forms.Button
End Class
