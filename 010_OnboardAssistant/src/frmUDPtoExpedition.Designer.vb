Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUDPtoExpedition
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If components IsNot Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUDPtoExpedition))
        Me.chkEnabled = New System.Windows.Forms.CheckBox()
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.txtRcvPort = New System.Windows.Forms.TextBox()
        Me.numSendPort = New System.Windows.Forms.NumericUpDown()
        Me.btnTestConx = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtRcvIP = New System.Windows.Forms.TextBox()
        Me.txtMessage = New System.Windows.Forms.RichTextBox()
        Me.btnResetUDP = New System.Windows.Forms.Button()
        Me.lblRcvPort = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtSendIP = New System.Windows.Forms.TextBox()
        Me.epErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.btnClose = New System.Windows.Forms.Button()
        Me.pnlMain.SuspendLayout()
        CType(Me.numSendPort, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.pnlMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlMain.Controls.Add(Me.txtRcvPort)
        Me.pnlMain.Controls.Add(Me.numSendPort)
        Me.pnlMain.Controls.Add(Me.btnTestConx)
        Me.pnlMain.Controls.Add(Me.Label3)
        Me.pnlMain.Controls.Add(Me.txtRcvIP)
        Me.pnlMain.Controls.Add(Me.txtMessage)
        Me.pnlMain.Controls.Add(Me.btnResetUDP)
        Me.pnlMain.Controls.Add(Me.lblRcvPort)
        Me.pnlMain.Controls.Add(Me.Label2)
        Me.pnlMain.Controls.Add(Me.Label1)
        Me.pnlMain.Controls.Add(Me.txtSendIP)
        Me.pnlMain.Location = New System.Drawing.Point(3, 36)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(495, 295)
        Me.pnlMain.TabIndex = 1
        '
        'txtRcvPort
        '
        Me.txtRcvPort.Location = New System.Drawing.Point(382, 142)
        Me.txtRcvPort.Name = "txtRcvPort"
        Me.txtRcvPort.ReadOnly = True
        Me.txtRcvPort.Size = New System.Drawing.Size(104, 20)
        Me.txtRcvPort.TabIndex = 37
        Me.txtRcvPort.Text = "3002"
        Me.txtRcvPort.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txtRcvPort.Visible = False
        '
        'numSendPort
        '
        Me.numSendPort.Location = New System.Drawing.Point(384, 32)
        Me.numSendPort.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.numSendPort.Minimum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.numSendPort.Name = "numSendPort"
        Me.numSendPort.Size = New System.Drawing.Size(102, 20)
        Me.numSendPort.TabIndex = 36
        Me.numSendPort.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numSendPort.Value = New Decimal(New Integer() {5010, 0, 0, 0})
        '
        'btnTestConx
        '
        Me.btnTestConx.Image = CType(resources.GetObject("btnTestConx.Image"), System.Drawing.Image)
        Me.btnTestConx.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnTestConx.Location = New System.Drawing.Point(413, 84)
        Me.btnTestConx.Name = "btnTestConx"
        Me.btnTestConx.Size = New System.Drawing.Size(75, 41)
        Me.btnTestConx.TabIndex = 5
        Me.btnTestConx.Text = "Test"
        Me.btnTestConx.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnTestConx.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(341, 61)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(37, 13)
        Me.Label3.TabIndex = 33
        Me.Label3.Text = "Rcv IP"
        '
        'txtRcvIP
        '
        Me.txtRcvIP.Location = New System.Drawing.Point(384, 58)
        Me.txtRcvIP.Name = "txtRcvIP"
        Me.txtRcvIP.Size = New System.Drawing.Size(104, 20)
        Me.txtRcvIP.TabIndex = 2
        Me.txtRcvIP.Text = "127.0.0.1"
        Me.txtRcvIP.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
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
        Me.btnResetUDP.Location = New System.Drawing.Point(329, 84)
        Me.btnResetUDP.Name = "btnResetUDP"
        Me.btnResetUDP.Size = New System.Drawing.Size(78, 41)
        Me.btnResetUDP.TabIndex = 4
        Me.btnResetUDP.Text = "Connect"
        Me.btnResetUDP.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnResetUDP.UseVisualStyleBackColor = True
        '
        'lblRcvPort
        '
        Me.lblRcvPort.AutoSize = True
        Me.lblRcvPort.Location = New System.Drawing.Point(324, 145)
        Me.lblRcvPort.Name = "lblRcvPort"
        Me.lblRcvPort.Size = New System.Drawing.Size(52, 13)
        Me.lblRcvPort.TabIndex = 29
        Me.lblRcvPort.Text = "Rcv Port"
        Me.lblRcvPort.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(324, 35)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(55, 13)
        Me.Label2.TabIndex = 26
        Me.Label2.Text = "Send Port"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(337, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(41, 13)
        Me.Label1.TabIndex = 24
        Me.Label1.Text = "Send IP"
        '
        'txtSendIP
        '
        Me.txtSendIP.Location = New System.Drawing.Point(384, 6)
        Me.txtSendIP.Name = "txtSendIP"
        Me.txtSendIP.Size = New System.Drawing.Size(104, 20)
        Me.txtSendIP.TabIndex = 0
        Me.txtSendIP.Text = "127.0.0.1"
        Me.txtSendIP.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'epErrorProvider
        '
        Me.epErrorProvider.ContainerControl = Me
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnClose.Location = New System.Drawing.Point(414, 294)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 30)
        Me.btnClose.TabIndex = 6
        Me.btnClose.Text = "Close"
        Me.btnClose.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'frmUDPtoExpedition
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(501, 333)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.chkEnabled)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmUDPtoExpedition"
        Me.Text = "Privitix® Expedition"
        Me.pnlMain.ResumeLayout(False)
        Me.pnlMain.PerformLayout()
        CType(Me.numSendPort, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.epErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents lblRcvPort As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtSendIP As System.Windows.Forms.TextBox
    Friend WithEvents btnResetUDP As System.Windows.Forms.Button
    Friend WithEvents epErrorProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents txtMessage As System.Windows.Forms.RichTextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtRcvIP As System.Windows.Forms.TextBox
    Friend WithEvents btnTestConx As System.Windows.Forms.Button
    Friend WithEvents numSendPort As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtRcvPort As System.Windows.Forms.TextBox
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
