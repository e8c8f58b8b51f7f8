<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LicenseForm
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

    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents lblProduct As System.Windows.Forms.Label
    Friend WithEvents txtLicenseKey As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtErrorCode As System.Windows.Forms.TextBox
    Friend WithEvents txtRefKey As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lnkEmail As System.Windows.Forms.LinkLabel
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.lblProduct = New System.Windows.Forms.Label()
        Me.txtLicenseKey = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtErrorCode = New System.Windows.Forms.TextBox()
        Me.txtRefKey = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lnkEmail = New System.Windows.Forms.LinkLabel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Text = "OK"
        Me.lblProduct.Name = "lblProduct"
        Me.lblProduct.AutoSize = True
        Me.txtLicenseKey.Name = "txtLicenseKey"
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "License key"
        Me.Label2.AutoSize = True
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "Error code"
        Me.Label3.AutoSize = True
        Me.Label4.Name = "Label4"
        Me.Label4.Text = "Reference key"
        Me.Label4.AutoSize = True
        Me.txtErrorCode.Name = "txtErrorCode"
        Me.txtRefKey.Name = "txtRefKey"
        Me.Label6.Name = "Label6"
        Me.Label6.Text = ""
        Me.Label6.AutoSize = True
        Me.lnkEmail.Name = "lnkEmail"
        Me.lnkEmail.Text = ""
        Me.lnkEmail.AutoSize = True
        Me.Label7.Name = "Label7"
        Me.Label7.Text = ""
        Me.Label7.AutoSize = True
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Text = "Cancel"
        Me.lblProduct.Location = New System.Drawing.Point(8, 8)
        Me.lblProduct.Size = New System.Drawing.Size(110, 20)
        Me.Controls.Add(Me.lblProduct)
        Me.Label2.Location = New System.Drawing.Point(124, 8)
        Me.Label2.Size = New System.Drawing.Size(110, 20)
        Me.Controls.Add(Me.Label2)
        Me.txtLicenseKey.Location = New System.Drawing.Point(240, 8)
        Me.txtLicenseKey.Size = New System.Drawing.Size(200, 22)
        Me.Controls.Add(Me.txtLicenseKey)
        Me.Label3.Location = New System.Drawing.Point(446, 8)
        Me.Label3.Size = New System.Drawing.Size(110, 20)
        Me.Controls.Add(Me.Label3)
        Me.txtErrorCode.Location = New System.Drawing.Point(562, 8)
        Me.txtErrorCode.Size = New System.Drawing.Size(200, 22)
        Me.Controls.Add(Me.txtErrorCode)
        Me.Label4.Location = New System.Drawing.Point(8, 36)
        Me.Label4.Size = New System.Drawing.Size(110, 20)
        Me.Controls.Add(Me.Label4)
        Me.txtRefKey.Location = New System.Drawing.Point(124, 36)
        Me.txtRefKey.Size = New System.Drawing.Size(200, 22)
        Me.Controls.Add(Me.txtRefKey)
        Me.Label6.Location = New System.Drawing.Point(330, 36)
        Me.Label6.Size = New System.Drawing.Size(110, 20)
        Me.Controls.Add(Me.Label6)
        Me.lnkEmail.Location = New System.Drawing.Point(446, 36)
        Me.lnkEmail.Size = New System.Drawing.Size(200, 20)
        Me.Controls.Add(Me.lnkEmail)
        Me.Label7.Location = New System.Drawing.Point(652, 36)
        Me.Label7.Size = New System.Drawing.Size(110, 20)
        Me.Controls.Add(Me.Label7)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.GrowStyle = TableLayoutPanelGrowStyle.AddRows
        Me.TableLayoutPanel1.AutoSize = True
        Me.btnOk.Size = New System.Drawing.Size(110, 26)
        Me.TableLayoutPanel1.Controls.Add(Me.btnOk)
        Me.btnCancel.Size = New System.Drawing.Size(110, 26)
        Me.TableLayoutPanel1.Controls.Add(Me.btnCancel)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(8, 64)
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(260, 40)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.btnOk.DialogResult = DialogResult.OK
        Me.btnCancel.DialogResult = DialogResult.Cancel
        Me.txtErrorCode.ReadOnly = True
        Me.txtRefKey.ReadOnly = True
        Me.ClientSize = New System.Drawing.Size(768, 114)
        Me.AutoScroll = True
        Me.Name = "LicenseForm"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
