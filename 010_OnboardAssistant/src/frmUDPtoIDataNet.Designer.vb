<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmUDPtoIDataNet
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUDPtoIDataNet))
        Me.txtMessage = New System.Windows.Forms.TextBox()
        Me.btnResetUDP = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.epErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.chkSplitSailsUp = New System.Windows.Forms.CheckBox()
        Me.ttToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.chkMainsail = New System.Windows.Forms.CheckBox()
        Me.chkAutoStart = New System.Windows.Forms.CheckBox()
        Me.numPort = New System.Windows.Forms.NumericUpDown()
        Me.numIP1 = New System.Windows.Forms.NumericUpDown()
        Me.numIP2 = New System.Windows.Forms.NumericUpDown()
        Me.numIP3 = New System.Windows.Forms.NumericUpDown()
        Me.numIP4 = New System.Windows.Forms.NumericUpDown()
        Me.btnStop = New System.Windows.Forms.Button()
        Me.chkSendSails = New System.Windows.Forms.CheckBox()
        Me.chkManEntry = New System.Windows.Forms.CheckBox()
        Me.chkTime = New System.Windows.Forms.CheckBox()
        CType(Me.epErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numPort, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numIP1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numIP2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numIP3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numIP4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtMessage
        '
        Me.txtMessage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtMessage.Location = New System.Drawing.Point(2, 42)
        Me.txtMessage.Multiline = True
        Me.txtMessage.Name = "txtMessage"
        Me.txtMessage.Size = New System.Drawing.Size(303, 310)
        Me.txtMessage.TabIndex = 27
        '
        'btnResetUDP
        '
        Me.btnResetUDP.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnResetUDP.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnResetUDP.Location = New System.Drawing.Point(335, 198)
        Me.btnResetUDP.Name = "btnResetUDP"
        Me.btnResetUDP.Size = New System.Drawing.Size(109, 24)
        Me.btnResetUDP.TabIndex = 4
        Me.btnResetUDP.Text = "Start UDP socket"
        Me.btnResetUDP.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(57, 13)
        Me.Label2.TabIndex = 26
        Me.Label2.Text = "Port number"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(161, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(48, 13)
        Me.Label1.TabIndex = 24
        Me.Label1.Text = "Send IP"
        '
        'epErrorProvider
        '
        Me.epErrorProvider.ContainerControl = Me
        '
        'chkSplitSailsUp
        '
        Me.chkSplitSailsUp.AutoSize = True
        Me.chkSplitSailsUp.Location = New System.Drawing.Point(328, 88)
        Me.chkSplitSailsUp.Name = "chkSplitSailsUp"
        Me.chkSplitSailsUp.Size = New System.Drawing.Size(125, 17)
        Me.chkSplitSailsUp.TabIndex = 28
        Me.chkSplitSailsUp.Text = "Send sails separately"
        Me.ttToolTip.SetToolTip(Me.chkSplitSailsUp, "Should the messages be separated on sails up UDP")
        Me.chkSplitSailsUp.UseVisualStyleBackColor = True
        '
        'chkMainsail
        '
        Me.chkMainsail.AutoSize = True
        Me.chkMainsail.Location = New System.Drawing.Point(328, 65)
        Me.chkMainsail.Name = "chkMainsail"
        Me.chkMainsail.Size = New System.Drawing.Size(91, 17)
        Me.chkMainsail.TabIndex = 29
        Me.chkMainsail.Text = "Send mainsail"
        Me.ttToolTip.SetToolTip(Me.chkMainsail, "Should the mainsail be sent within the UDP")
        Me.chkMainsail.UseVisualStyleBackColor = True
        '
        'chkAutoStart
        '
        Me.chkAutoStart.AutoSize = True
        Me.chkAutoStart.Location = New System.Drawing.Point(311, 165)
        Me.chkAutoStart.Name = "chkAutoStart"
        Me.chkAutoStart.Size = New System.Drawing.Size(71, 17)
        Me.chkAutoStart.TabIndex = 33
        Me.chkAutoStart.Text = "Auto start"
        Me.ttToolTip.SetToolTip(Me.chkAutoStart, "Should the socket be opened on application load")
        Me.chkAutoStart.UseVisualStyleBackColor = True
        '
        'numPort
        '
        Me.numPort.Location = New System.Drawing.Point(75, 7)
        Me.numPort.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.numPort.Minimum = New Decimal(New Integer() {500, 0, 0, 0})
        Me.numPort.Name = "numPort"
        Me.numPort.Size = New System.Drawing.Size(80, 20)
        Me.numPort.TabIndex = 27
        Me.numPort.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numPort.Value = New Decimal(New Integer() {6001, 0, 0, 0})
        '
        'numIP1
        '
        Me.numIP1.Location = New System.Drawing.Point(215, 7)
        Me.numIP1.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.numIP1.Name = "numIP1"
        Me.numIP1.Size = New System.Drawing.Size(54, 20)
        Me.numIP1.TabIndex = 28
        Me.numIP1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numIP1.Value = New Decimal(New Integer() {127, 0, 0, 0})
        '
        'numIP2
        '
        Me.numIP2.Location = New System.Drawing.Point(275, 7)
        Me.numIP2.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.numIP2.Name = "numIP2"
        Me.numIP2.Size = New System.Drawing.Size(54, 20)
        Me.numIP2.TabIndex = 29
        Me.numIP2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'numIP3
        '
        Me.numIP3.Location = New System.Drawing.Point(335, 7)
        Me.numIP3.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.numIP3.Name = "numIP3"
        Me.numIP3.Size = New System.Drawing.Size(54, 20)
        Me.numIP3.TabIndex = 30
        Me.numIP3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'numIP4
        '
        Me.numIP4.Location = New System.Drawing.Point(395, 7)
        Me.numIP4.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.numIP4.Name = "numIP4"
        Me.numIP4.Size = New System.Drawing.Size(54, 20)
        Me.numIP4.TabIndex = 31
        Me.numIP4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numIP4.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'btnStop
        '
        Me.btnStop.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnStop.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnStop.Location = New System.Drawing.Point(335, 228)
        Me.btnStop.Name = "btnStop"
        Me.btnStop.Size = New System.Drawing.Size(109, 24)
        Me.btnStop.TabIndex = 32
        Me.btnStop.Text = "Stop UDP socket"
        Me.btnStop.UseVisualStyleBackColor = True
        '
        'chkSendSails
        '
        Me.chkSendSails.AutoSize = True
        Me.chkSendSails.Checked = True
        Me.chkSendSails.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSendSails.Location = New System.Drawing.Point(311, 42)
        Me.chkSendSails.Name = "chkSendSails"
        Me.chkSendSails.Size = New System.Drawing.Size(74, 17)
        Me.chkSendSails.TabIndex = 34
        Me.chkSendSails.Text = "Send sails"
        Me.chkSendSails.UseVisualStyleBackColor = True
        '
        'chkManEntry
        '
        Me.chkManEntry.AutoSize = True
        Me.chkManEntry.Checked = True
        Me.chkManEntry.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkManEntry.Location = New System.Drawing.Point(311, 111)
        Me.chkManEntry.Name = "chkManEntry"
        Me.chkManEntry.Size = New System.Drawing.Size(137, 17)
        Me.chkManEntry.TabIndex = 35
        Me.chkManEntry.Text = "Send manual entry item"
        Me.chkManEntry.UseVisualStyleBackColor = True
        '
        'chkTime
        '
        Me.chkTime.AutoSize = True
        Me.chkTime.Checked = True
        Me.chkTime.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkTime.Location = New System.Drawing.Point(311, 134)
        Me.chkTime.Name = "chkTime"
        Me.chkTime.Size = New System.Drawing.Size(90, 17)
        Me.chkTime.TabIndex = 36
        Me.chkTime.Text = "Send PC time"
        Me.chkTime.UseVisualStyleBackColor = True
        '
        'frmUDPtoIDataNet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(459, 356)
        Me.Controls.Add(Me.chkTime)
        Me.Controls.Add(Me.chkManEntry)
        Me.Controls.Add(Me.chkSendSails)
        Me.Controls.Add(Me.chkAutoStart)
        Me.Controls.Add(Me.btnStop)
        Me.Controls.Add(Me.chkMainsail)
        Me.Controls.Add(Me.numIP4)
        Me.Controls.Add(Me.chkSplitSailsUp)
        Me.Controls.Add(Me.numIP3)
        Me.Controls.Add(Me.btnResetUDP)
        Me.Controls.Add(Me.txtMessage)
        Me.Controls.Add(Me.numIP2)
        Me.Controls.Add(Me.numIP1)
        Me.Controls.Add(Me.numPort)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmUDPtoIDataNet"
        Me.Text = "IData UDP dump"
        CType(Me.epErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numPort, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numIP1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numIP2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numIP3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numIP4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents btnResetUDP As Button
    Friend WithEvents epErrorProvider As ErrorProvider
    Friend WithEvents txtMessage As TextBox
    Friend WithEvents chkSplitSailsUp As CheckBox
    Friend WithEvents ttToolTip As ToolTip
    Friend WithEvents chkMainsail As CheckBox
    Friend WithEvents numPort As NumericUpDown
    Friend WithEvents numIP4 As NumericUpDown
    Friend WithEvents numIP3 As NumericUpDown
    Friend WithEvents numIP2 As NumericUpDown
    Friend WithEvents numIP1 As NumericUpDown
    Friend WithEvents btnStop As Button
    Friend WithEvents chkAutoStart As CheckBox
    Friend WithEvents chkSendSails As CheckBox
    Friend WithEvents chkManEntry As CheckBox
    Friend WithEvents chkTime As CheckBox
End Class
