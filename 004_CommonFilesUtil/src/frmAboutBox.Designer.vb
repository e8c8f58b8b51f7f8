<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAboutBox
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
    Friend WithEvents OKButton As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAboutBox))
        Me.OKButton = New System.Windows.Forms.Button()
        Me.lblDongleNum = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtRegKey = New System.Windows.Forms.TextBox()
        Me.txtDongleNum = New System.Windows.Forms.TextBox()
        Me.txtProductName = New System.Windows.Forms.TextBox()
        Me.txtVersion = New System.Windows.Forms.TextBox()
        Me.txtCopyright = New System.Windows.Forms.TextBox()
        Me.txtLicenseExpiry = New System.Windows.Forms.TextBox()
        Me.lblLicenseExpiry = New System.Windows.Forms.Label()
        Me.LogoPictureBox = New System.Windows.Forms.PictureBox()
        Me.txtSupportEmail = New System.Windows.Forms.TextBox()
        Me.lblSupportEmail = New System.Windows.Forms.Label()
        CType(Me.LogoPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'OKButton
        '
        Me.OKButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.OKButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.OKButton.ForeColor = System.Drawing.Color.MidnightBlue
        Me.OKButton.Location = New System.Drawing.Point(402, 192)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(58, 24)
        Me.OKButton.TabIndex = 0
        Me.OKButton.Text = "&Close"
        '
        'lblDongleNum
        '
        Me.lblDongleNum.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDongleNum.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblDongleNum.Location = New System.Drawing.Point(137, 110)
        Me.lblDongleNum.Margin = New System.Windows.Forms.Padding(6, 0, 3, 0)
        Me.lblDongleNum.Name = "lblDongleNum"
        Me.lblDongleNum.Size = New System.Drawing.Size(93, 17)
        Me.lblDongleNum.TabIndex = 7
        Me.lblDongleNum.Text = "Serial Number"
        Me.lblDongleNum.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.MidnightBlue
        Me.Label2.Location = New System.Drawing.Point(137, 9)
        Me.Label2.Margin = New System.Windows.Forms.Padding(6, 0, 3, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(93, 17)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Product Name"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.MidnightBlue
        Me.Label3.Location = New System.Drawing.Point(137, 34)
        Me.Label3.Margin = New System.Windows.Forms.Padding(6, 0, 3, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(93, 17)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Version"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.MidnightBlue
        Me.Label4.Location = New System.Drawing.Point(137, 60)
        Me.Label4.Margin = New System.Windows.Forms.Padding(6, 0, 3, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(93, 17)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Copyright"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.MidnightBlue
        Me.Label5.Location = New System.Drawing.Point(137, 85)
        Me.Label5.Margin = New System.Windows.Forms.Padding(6, 0, 3, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(93, 17)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Reg. Key"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtRegKey
        '
        Me.txtRegKey.ForeColor = System.Drawing.Color.MidnightBlue
        Me.txtRegKey.Location = New System.Drawing.Point(234, 85)
        Me.txtRegKey.Margin = New System.Windows.Forms.Padding(6, 0, 3, 0)
        Me.txtRegKey.Name = "txtRegKey"
        Me.txtRegKey.Size = New System.Drawing.Size(226, 20)
        Me.txtRegKey.TabIndex = 18
        Me.txtRegKey.Text = "RegKey"
        Me.txtRegKey.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtDongleNum
        '
        Me.txtDongleNum.ForeColor = System.Drawing.Color.MidnightBlue
        Me.txtDongleNum.Location = New System.Drawing.Point(234, 110)
        Me.txtDongleNum.Margin = New System.Windows.Forms.Padding(6, 0, 3, 0)
        Me.txtDongleNum.Name = "txtDongleNum"
        Me.txtDongleNum.Size = New System.Drawing.Size(226, 20)
        Me.txtDongleNum.TabIndex = 17
        Me.txtDongleNum.Text = "Dongle number"
        Me.txtDongleNum.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtProductName
        '
        Me.txtProductName.ForeColor = System.Drawing.Color.MidnightBlue
        Me.txtProductName.Location = New System.Drawing.Point(234, 9)
        Me.txtProductName.Margin = New System.Windows.Forms.Padding(6, 0, 3, 0)
        Me.txtProductName.Name = "txtProductName"
        Me.txtProductName.Size = New System.Drawing.Size(226, 20)
        Me.txtProductName.TabIndex = 16
        Me.txtProductName.Text = "Product Name"
        Me.txtProductName.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtVersion
        '
        Me.txtVersion.ForeColor = System.Drawing.Color.MidnightBlue
        Me.txtVersion.Location = New System.Drawing.Point(234, 34)
        Me.txtVersion.Margin = New System.Windows.Forms.Padding(6, 0, 3, 0)
        Me.txtVersion.Name = "txtVersion"
        Me.txtVersion.Size = New System.Drawing.Size(226, 20)
        Me.txtVersion.TabIndex = 15
        Me.txtVersion.Text = "Version"
        Me.txtVersion.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtCopyright
        '
        Me.txtCopyright.ForeColor = System.Drawing.Color.MidnightBlue
        Me.txtCopyright.Location = New System.Drawing.Point(234, 60)
        Me.txtCopyright.Margin = New System.Windows.Forms.Padding(6, 0, 3, 0)
        Me.txtCopyright.Name = "txtCopyright"
        Me.txtCopyright.Size = New System.Drawing.Size(226, 20)
        Me.txtCopyright.TabIndex = 14
        Me.txtCopyright.Text = "Copyright XYZ"
        Me.txtCopyright.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtLicenseExpiry
        '
        Me.txtLicenseExpiry.ForeColor = System.Drawing.Color.MidnightBlue
        Me.txtLicenseExpiry.Location = New System.Drawing.Point(234, 136)
        Me.txtLicenseExpiry.Margin = New System.Windows.Forms.Padding(6, 0, 3, 0)
        Me.txtLicenseExpiry.Name = "txtLicenseExpiry"
        Me.txtLicenseExpiry.Size = New System.Drawing.Size(226, 20)
        Me.txtLicenseExpiry.TabIndex = 20
        Me.txtLicenseExpiry.Text = "License Expiry"
        Me.txtLicenseExpiry.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblLicenseExpiry
        '
        Me.lblLicenseExpiry.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLicenseExpiry.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblLicenseExpiry.Location = New System.Drawing.Point(157, 136)
        Me.lblLicenseExpiry.Margin = New System.Windows.Forms.Padding(6, 0, 3, 0)
        Me.lblLicenseExpiry.Name = "lblLicenseExpiry"
        Me.lblLicenseExpiry.Size = New System.Drawing.Size(73, 17)
        Me.lblLicenseExpiry.TabIndex = 19
        Me.lblLicenseExpiry.Text = "Expiry"
        Me.lblLicenseExpiry.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LogoPictureBox
        '
        Me.LogoPictureBox.Image = CType(resources.GetObject("LogoPictureBox.Image"), System.Drawing.Image)
        Me.LogoPictureBox.Location = New System.Drawing.Point(3, 37)
        Me.LogoPictureBox.Name = "LogoPictureBox"
        Me.LogoPictureBox.Size = New System.Drawing.Size(134, 112)
        Me.LogoPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.LogoPictureBox.TabIndex = 1
        Me.LogoPictureBox.TabStop = False
        '
        'txtSupportEmail
        '
        Me.txtSupportEmail.ForeColor = System.Drawing.Color.MidnightBlue
        Me.txtSupportEmail.Location = New System.Drawing.Point(234, 163)
        Me.txtSupportEmail.Margin = New System.Windows.Forms.Padding(6, 0, 3, 0)
        Me.txtSupportEmail.Name = "txtSupportEmail"
        Me.txtSupportEmail.Size = New System.Drawing.Size(226, 20)
        Me.txtSupportEmail.TabIndex = 22
        Me.txtSupportEmail.Text = "SupportEmail"
        Me.txtSupportEmail.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblSupportEmail
        '
        Me.lblSupportEmail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSupportEmail.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblSupportEmail.Location = New System.Drawing.Point(157, 163)
        Me.lblSupportEmail.Margin = New System.Windows.Forms.Padding(6, 0, 3, 0)
        Me.lblSupportEmail.Name = "lblSupportEmail"
        Me.lblSupportEmail.Size = New System.Drawing.Size(73, 17)
        Me.lblSupportEmail.TabIndex = 21
        Me.lblSupportEmail.Text = "Support"
        Me.lblSupportEmail.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'frmAboutBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.OKButton
        Me.ClientSize = New System.Drawing.Size(472, 224)
        Me.Controls.Add(Me.txtSupportEmail)
        Me.Controls.Add(Me.lblSupportEmail)
        Me.Controls.Add(Me.txtLicenseExpiry)
        Me.Controls.Add(Me.lblLicenseExpiry)
        Me.Controls.Add(Me.txtRegKey)
        Me.Controls.Add(Me.txtDongleNum)
        Me.Controls.Add(Me.txtProductName)
        Me.Controls.Add(Me.txtVersion)
        Me.Controls.Add(Me.txtCopyright)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lblDongleNum)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.LogoPictureBox)
        Me.ForeColor = System.Drawing.Color.MidnightBlue
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAboutBox"
        Me.Padding = New System.Windows.Forms.Padding(9)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "About AXS"
        CType(Me.LogoPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LogoPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents lblDongleNum As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtRegKey As System.Windows.Forms.TextBox
    Friend WithEvents txtDongleNum As System.Windows.Forms.TextBox
    Friend WithEvents txtProductName As System.Windows.Forms.TextBox
    Friend WithEvents txtVersion As System.Windows.Forms.TextBox
    Friend WithEvents txtCopyright As System.Windows.Forms.TextBox
    Friend WithEvents txtLicenseExpiry As System.Windows.Forms.TextBox
    Friend WithEvents lblLicenseExpiry As System.Windows.Forms.Label
    Friend WithEvents txtSupportEmail As System.Windows.Forms.TextBox
    Friend WithEvents lblSupportEmail As System.Windows.Forms.Label
End Class
