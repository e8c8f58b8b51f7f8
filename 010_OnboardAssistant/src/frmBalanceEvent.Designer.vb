<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBalanceEvent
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtComments As System.Windows.Forms.TextBox
    Friend WithEvents dtpDateTime As System.Windows.Forms.DateTimePicker
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents rdbBadBalance As System.Windows.Forms.RadioButton
    Friend WithEvents rdbGoodBalance As System.Windows.Forms.RadioButton
    Friend WithEvents btnOnscreenKeyboard As System.Windows.Forms.Button
    Friend WithEvents ttToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents btnTimeUncertain As System.Windows.Forms.Button
    Friend WithEvents btnNow As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBalanceEvent))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtComments = New System.Windows.Forms.TextBox()
        Me.btnNow = New System.Windows.Forms.Button()
        Me.dtpDateTime = New System.Windows.Forms.DateTimePicker()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.rdbBadBalance = New System.Windows.Forms.RadioButton()
        Me.rdbGoodBalance = New System.Windows.Forms.RadioButton()
        Me.btnOnscreenKeyboard = New System.Windows.Forms.Button()
        Me.ttToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnTimeUncertain = New System.Windows.Forms.Button()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(398, 160)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(91, 32)
        Me.btnCancel.TabIndex = 13
        Me.btnCancel.Text = "Cancel"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(5, 45)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(68, 13)
        Me.Label4.TabIndex = 16
        Me.Label4.Text = "Comments:"
        '
        'txtComments
        '
        Me.txtComments.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtComments.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtComments.Location = New System.Drawing.Point(8, 61)
        Me.txtComments.Multiline = True
        Me.txtComments.Name = "txtComments"
        Me.txtComments.Size = New System.Drawing.Size(448, 93)
        Me.txtComments.TabIndex = 17
        '
        'btnNow
        '
        Me.btnNow.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnNow.Location = New System.Drawing.Point(232, 163)
        Me.btnNow.Name = "btnNow"
        Me.btnNow.Size = New System.Drawing.Size(41, 29)
        Me.btnNow.TabIndex = 39
        Me.btnNow.Text = "Now"
        '
        'dtpDateTime
        '
        Me.dtpDateTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dtpDateTime.CustomFormat = "dddd, MMMM d, yyyy  h:mm tt"
        Me.dtpDateTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpDateTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDateTime.Location = New System.Drawing.Point(8, 163)
        Me.dtpDateTime.Name = "dtpDateTime"
        Me.dtpDateTime.ShowUpDown = True
        Me.dtpDateTime.Size = New System.Drawing.Size(218, 26)
        Me.dtpDateTime.TabIndex = 40
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.Location = New System.Drawing.Point(301, 160)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(91, 32)
        Me.btnOk.TabIndex = 41
        Me.btnOk.Text = "Ok"
        '
        'rdbBadBalance
        '
        Me.rdbBadBalance.AutoSize = True
        Me.rdbBadBalance.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold)
        Me.rdbBadBalance.Location = New System.Drawing.Point(269, 12)
        Me.rdbBadBalance.Name = "rdbBadBalance"
        Me.rdbBadBalance.Size = New System.Drawing.Size(139, 28)
        Me.rdbBadBalance.TabIndex = 45
        Me.rdbBadBalance.Text = "Bad Balance"
        Me.rdbBadBalance.UseVisualStyleBackColor = True
        '
        'rdbGoodBalance
        '
        Me.rdbGoodBalance.AutoSize = True
        Me.rdbGoodBalance.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold)
        Me.rdbGoodBalance.Location = New System.Drawing.Point(72, 12)
        Me.rdbGoodBalance.Name = "rdbGoodBalance"
        Me.rdbGoodBalance.Size = New System.Drawing.Size(154, 28)
        Me.rdbGoodBalance.TabIndex = 44
        Me.rdbGoodBalance.Text = "Good Balance"
        Me.rdbGoodBalance.UseVisualStyleBackColor = True
        '
        'btnOnscreenKeyboard
        '
        Me.btnOnscreenKeyboard.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOnscreenKeyboard.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOnscreenKeyboard.Image = CType(resources.GetObject("btnOnscreenKeyboard.Image"), System.Drawing.Image)
        Me.btnOnscreenKeyboard.Location = New System.Drawing.Point(463, 62)
        Me.btnOnscreenKeyboard.Name = "btnOnscreenKeyboard"
        Me.btnOnscreenKeyboard.Size = New System.Drawing.Size(26, 26)
        Me.btnOnscreenKeyboard.TabIndex = 102
        Me.ttToolTip.SetToolTip(Me.btnOnscreenKeyboard, "Open Windows Onscreen Keyboard")
        '
        'btnTimeUncertain
        '
        Me.btnTimeUncertain.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTimeUncertain.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTimeUncertain.Image = CType(resources.GetObject("btnTimeUncertain.Image"), System.Drawing.Image)
        Me.btnTimeUncertain.Location = New System.Drawing.Point(463, 126)
        Me.btnTimeUncertain.Name = "btnTimeUncertain"
        Me.btnTimeUncertain.Size = New System.Drawing.Size(26, 26)
        Me.btnTimeUncertain.TabIndex = 104
        Me.ttToolTip.SetToolTip(Me.btnTimeUncertain, "Time Uncertain")
        '
        'btnClear
        '
        Me.btnClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClear.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClear.Image = CType(resources.GetObject("btnClear.Image"), System.Drawing.Image)
        Me.btnClear.Location = New System.Drawing.Point(463, 94)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(26, 26)
        Me.btnClear.TabIndex = 103
        Me.ttToolTip.SetToolTip(Me.btnClear, "Clear")
        '
        'frmBalanceEvent
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(497, 204)
        Me.Controls.Add(Me.btnTimeUncertain)
        Me.Controls.Add(Me.btnClear)
        Me.Controls.Add(Me.btnOnscreenKeyboard)
        Me.Controls.Add(Me.rdbBadBalance)
        Me.Controls.Add(Me.rdbGoodBalance)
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
        Me.Name = "frmBalanceEvent"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Record Balance Event"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
