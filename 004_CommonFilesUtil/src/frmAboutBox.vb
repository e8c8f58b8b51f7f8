''' <summary>
''' Shows product, licence and support details passed in by the caller in an about dialog, which
''' closes when OK is clicked; the fields get their values only from Initialize, so call it before
''' showing the form.
''' </summary>
Public NotInheritable Class frmAboutBox

    Public Sub Initialize(ProductName_ As String, Copyright_ As String, Version_ As String, RegKey_ As String, bDongle As Boolean, DongleSerialNum_ As Integer, dtExpiry As Date, SupportEmail As String, ico_ As System.Drawing.Icon)
        Text = "About " & ProductName_
        Icon = ico_
        txtProductName.Text = ProductName_
        txtCopyright.Text = Copyright_
        txtVersion.Text = Version_
        txtRegKey.Text = RegKey_
        'If License Key is based on a Dongle, the serial number will be displayed
        lblDongleNum.Text = "Dongle"
        ' When bDongle is false the serial number argument is ignored and placeholder text is
        ' shown.
        If bDongle Then txtDongleNum.Text = CStr(DongleSerialNum_) Else txtDongleNum.Text = "Dongle number"

        ' The month abbreviation follows the current culture.
        txtLicenseExpiry.Text = dtExpiry.ToString("dd-MMM-yyyy")

        txtSupportEmail.Text = SupportEmail
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

End Class
