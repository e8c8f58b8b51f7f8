<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmSailsUpFromUDP
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSailsUpFromUDP))
        Me.chkAutoStartStartup = New System.Windows.Forms.CheckBox()
        Me.chkEnabled = New System.Windows.Forms.CheckBox()
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.chkFreeze = New System.Windows.Forms.CheckBox()
        Me.txtMessage = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.numListenPort = New System.Windows.Forms.NumericUpDown()
        Me.btnCloseConx = New System.Windows.Forms.Button()
        Me.btnResetUDP = New System.Windows.Forms.Button()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.pnlMain.SuspendLayout()
        CType(Me.numListenPort, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkAutoStartStartup
        '
        Me.chkAutoStartStartup.AutoSize = True
        Me.chkAutoStartStartup.Location = New System.Drawing.Point(27, 46)
        Me.chkAutoStartStartup.Name = "chkAutoStartStartup"
        Me.chkAutoStartStartup.Size = New System.Drawing.Size(118, 17)
        Me.chkAutoStartStartup.TabIndex = 7
        Me.chkAutoStartStartup.Text = "Auto start at startup"
        Me.chkAutoStartStartup.UseVisualStyleBackColor = True
        '
        'chkEnabled
        '
        Me.chkEnabled.AutoSize = True
        Me.chkEnabled.Location = New System.Drawing.Point(12, 12)
        Me.chkEnabled.Name = "chkEnabled"
        Me.chkEnabled.Size = New System.Drawing.Size(65, 17)
        Me.chkEnabled.TabIndex = 8
        Me.chkEnabled.Text = "Enabled"
        Me.chkEnabled.UseVisualStyleBackColor = True
        '
        'pnlMain
        '
        Me.pnlMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlMain.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlMain.Controls.Add(Me.btnHelp)
        Me.pnlMain.Controls.Add(Me.chkFreeze)
        Me.pnlMain.Controls.Add(Me.txtMessage)
        Me.pnlMain.Controls.Add(Me.Label2)
        Me.pnlMain.Controls.Add(Me.numListenPort)
        Me.pnlMain.Controls.Add(Me.btnCloseConx)
        Me.pnlMain.Controls.Add(Me.btnResetUDP)
        Me.pnlMain.Controls.Add(Me.chkAutoStartStartup)
        Me.pnlMain.Location = New System.Drawing.Point(12, 35)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(524, 547)
        Me.pnlMain.TabIndex = 9
        '
        'chkFreeze
        '
        Me.chkFreeze.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkFreeze.AutoSize = True
        Me.chkFreeze.BackColor = System.Drawing.SystemColors.Window
        Me.chkFreeze.Location = New System.Drawing.Point(450, 79)
        Me.chkFreeze.Name = "chkFreeze"
        Me.chkFreeze.Size = New System.Drawing.Size(58, 17)
        Me.chkFreeze.TabIndex = 109
        Me.chkFreeze.Text = "Freeze"
        Me.chkFreeze.UseVisualStyleBackColor = False
        '
        'txtMessage
        '
        Me.txtMessage.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMessage.Location = New System.Drawing.Point(11, 73)
        Me.txtMessage.Multiline = True
        Me.txtMessage.Name = "txtMessage"
        Me.txtMessage.Size = New System.Drawing.Size(504, 469)
        Me.txtMessage.TabIndex = 108
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(24, 17)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(86, 13)
        Me.Label2.TabIndex = 36
        Me.Label2.Text = "Listen port (UDP)"
        '
        'numListenPort
        '
        Me.numListenPort.Location = New System.Drawing.Point(116, 15)
        Me.numListenPort.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.numListenPort.Minimum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.numListenPort.Name = "numListenPort"
        Me.numListenPort.Size = New System.Drawing.Size(104, 20)
        Me.numListenPort.TabIndex = 37
        Me.numListenPort.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numListenPort.Value = New Decimal(New Integer() {5300, 0, 0, 0})
        '
        'btnCloseConx
        '
        Me.btnCloseConx.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCloseConx.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCloseConx.Location = New System.Drawing.Point(322, 13)
        Me.btnCloseConx.Name = "btnCloseConx"
        Me.btnCloseConx.Size = New System.Drawing.Size(78, 34)
        Me.btnCloseConx.TabIndex = 35
        Me.btnCloseConx.Text = "Close"
        Me.btnCloseConx.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnCloseConx.UseVisualStyleBackColor = True
        '
        'btnResetUDP
        '
        Me.btnResetUDP.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnResetUDP.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnResetUDP.Location = New System.Drawing.Point(226, 13)
        Me.btnResetUDP.Name = "btnResetUDP"
        Me.btnResetUDP.Size = New System.Drawing.Size(90, 34)
        Me.btnResetUDP.TabIndex = 35
        Me.btnResetUDP.Text = "Open"
        Me.btnResetUDP.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnResetUDP.UseVisualStyleBackColor = True
        '
        'btnHelp
        '
        Me.btnHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnHelp.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnHelp.Image = CType(resources.GetObject("btnHelp.Image"), System.Drawing.Image)
        Me.btnHelp.Location = New System.Drawing.Point(430, 13)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(78, 34)
        Me.btnHelp.TabIndex = 110
        Me.btnHelp.Text = "Help"
        Me.btnHelp.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnHelp.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnHelp.UseVisualStyleBackColor = True
        '
        'frmSailsUpFromUDP
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(548, 594)
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.chkEnabled)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmSailsUpFromUDP"
        Me.Text = "Sails up from UDP"
        Me.pnlMain.ResumeLayout(False)
        Me.pnlMain.PerformLayout()
        CType(Me.numListenPort, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents chkAutoStartStartup As CheckBox
    Friend WithEvents chkEnabled As CheckBox
    Friend WithEvents pnlMain As Panel
    Friend WithEvents Label2 As Label
    Friend WithEvents numListenPort As NumericUpDown
    Friend WithEvents btnResetUDP As Button
    Friend WithEvents btnCloseConx As Button
    Friend WithEvents chkFreeze As CheckBox
    Friend WithEvents txtMessage As TextBox
    Friend WithEvents btnHelp As Button
End Class
