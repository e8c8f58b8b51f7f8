<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUDPtoSailVision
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUDPtoSailVision))
        Me.chkEnabled = New System.Windows.Forms.CheckBox()
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.chkAutoStartStartup = New System.Windows.Forms.CheckBox()
        Me.btnTestConx = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtRcvIP = New System.Windows.Forms.TextBox()
        Me.txtMessage = New System.Windows.Forms.RichTextBox()
        Me.btnResetUDP = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtRcvPort = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtSendPort = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtSendIP = New System.Windows.Forms.TextBox()
        Me.epErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.pnlMain.SuspendLayout()
        CType(Me.epErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkEnabled
        '
        Me.chkEnabled.AutoSize = True
        Me.chkEnabled.Location = New System.Drawing.Point(13, 13)
        Me.chkEnabled.Name = "chkEnabled"
        Me.chkEnabled.Size = New System.Drawing.Size(65, 17)
        Me.chkEnabled.TabIndex = 0
        Me.chkEnabled.Text = "Enabled"
        Me.chkEnabled.UseVisualStyleBackColor = True
        '
        'pnlMain
        '
        Me.pnlMain.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.pnlMain.Controls.Add(Me.chkAutoStartStartup)
        Me.pnlMain.Controls.Add(Me.btnTestConx)
        Me.pnlMain.Controls.Add(Me.Label3)
        Me.pnlMain.Controls.Add(Me.txtRcvIP)
        Me.pnlMain.Controls.Add(Me.txtMessage)
        Me.pnlMain.Controls.Add(Me.btnResetUDP)
        Me.pnlMain.Controls.Add(Me.Label4)
        Me.pnlMain.Controls.Add(Me.txtRcvPort)
        Me.pnlMain.Controls.Add(Me.Label2)
        Me.pnlMain.Controls.Add(Me.txtSendPort)
        Me.pnlMain.Controls.Add(Me.Label1)
        Me.pnlMain.Controls.Add(Me.txtSendIP)
        Me.pnlMain.Location = New System.Drawing.Point(3, 36)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(495, 295)
        Me.pnlMain.TabIndex = 1
        '
        'chkAutoStartStartup
        '
        Me.chkAutoStartStartup.AutoSize = True
        Me.chkAutoStartStartup.Location = New System.Drawing.Point(329, 176)
        Me.chkAutoStartStartup.Name = "chkAutoStartStartup"
        Me.chkAutoStartStartup.Size = New System.Drawing.Size(118, 17)
        Me.chkAutoStartStartup.TabIndex = 6
        Me.chkAutoStartStartup.Text = "Auto&Start on startup"
        Me.chkAutoStartStartup.UseVisualStyleBackColor = True
        '
        'btnTestConx
        '
        Me.btnTestConx.Image = CType(resources.GetObject("btnTestConx.Image"), System.Drawing.Image)
        Me.btnTestConx.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnTestConx.Location = New System.Drawing.Point(413, 120)
        Me.btnTestConx.Name = "btnTestConx"
        Me.btnTestConx.Size = New System.Drawing.Size(75, 41)
        Me.btnTestConx.TabIndex = 5
        Me.btnTestConx.Text = "Test"
        Me.btnTestConx.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnTestConx.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(341, 61)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(37, 13)
        Me.Label3.TabIndex = 33
        Me.Label3.Text = "PC IP:"
        '
        'txtRcvIP
        '
        Me.txtRcvIP.Location = New System.Drawing.Point(384, 58)
        Me.txtRcvIP.Name = "txtRcvIP"
        Me.txtRcvIP.Size = New System.Drawing.Size(104, 20)
        Me.txtRcvIP.TabIndex = 2
        Me.txtRcvIP.Text = "127.0.0.1"
        '
        'txtMessage
        '
        Me.txtMessage.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMessage.Location = New System.Drawing.Point(3, 3)
        Me.txtMessage.Name = "txtMessage"
        Me.txtMessage.Size = New System.Drawing.Size(312, 289)
        Me.txtMessage.TabIndex = 31
        Me.txtMessage.Text = ""
        '
        'btnResetUDP
        '
        Me.btnResetUDP.Image = CType(resources.GetObject("btnResetUDP.Image"), System.Drawing.Image)
        Me.btnResetUDP.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnResetUDP.Location = New System.Drawing.Point(329, 120)
        Me.btnResetUDP.Name = "btnResetUDP"
        Me.btnResetUDP.Size = New System.Drawing.Size(78, 41)
        Me.btnResetUDP.TabIndex = 4
        Me.btnResetUDP.Text = "&Reset"
        Me.btnResetUDP.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnResetUDP.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(326, 87)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(52, 13)
        Me.Label4.TabIndex = 29
        Me.Label4.Text = "PC Port:"
        '
        'txtRcvPort
        '
        Me.txtRcvPort.Location = New System.Drawing.Point(384, 84)
        Me.txtRcvPort.Name = "txtRcvPort"
        Me.txtRcvPort.Size = New System.Drawing.Size(72, 20)
        Me.txtRcvPort.TabIndex = 3
        Me.txtRcvPort.Text = "31336"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(321, 35)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(57, 13)
        Me.Label2.TabIndex = 26
        Me.Label2.Text = "SN PORT:"
        '
        'txtSendPort
        '
        Me.txtSendPort.Location = New System.Drawing.Point(384, 32)
        Me.txtSendPort.Name = "txtSendPort"
        Me.txtSendPort.Size = New System.Drawing.Size(72, 20)
        Me.txtSendPort.TabIndex = 1
        Me.txtSendPort.Text = "31337"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(330, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(48, 13)
        Me.Label1.TabIndex = 24
        Me.Label1.Text = "SN HOST"
        '
        'txtSendIP
        '
        Me.txtSendIP.Location = New System.Drawing.Point(384, 6)
        Me.txtSendIP.Name = "txtSendIP"
        Me.txtSendIP.Size = New System.Drawing.Size(104, 20)
        Me.txtSendIP.TabIndex = 0
        Me.txtSendIP.Text = "127.0.0.1"
        '
        'epErrorProvider
        '
        Me.epErrorProvider.ContainerControl = Me
        '
        'frmUDPtoSailVision
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(501, 333)
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.chkEnabled)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmUDPtoSailVision"
        Me.Text = "UDP to SailVision"
        Me.pnlMain.ResumeLayout(False)
        Me.pnlMain.PerformLayout()
        CType(Me.epErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

  End Sub
  Friend WithEvents chkEnabled As System.Windows.Forms.CheckBox
  Friend WithEvents pnlMain As System.Windows.Forms.Panel
  Friend WithEvents Label4 As System.Windows.Forms.Label
  Friend WithEvents txtRcvPort As System.Windows.Forms.TextBox
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents txtSendPort As System.Windows.Forms.TextBox
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents txtSendIP As System.Windows.Forms.TextBox
  Friend WithEvents btnResetUDP As System.Windows.Forms.Button
    Friend WithEvents epErrorProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents txtMessage As System.Windows.Forms.RichTextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtRcvIP As System.Windows.Forms.TextBox
    Friend WithEvents btnTestConx As System.Windows.Forms.Button
    Friend WithEvents chkAutoStartStartup As System.Windows.Forms.CheckBox
End Class
