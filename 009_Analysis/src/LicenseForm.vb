''' <summary>
''' A dialog that shows license error details for a product and collects a license key from the
''' user. The constructor fills the title, product label, error code box, reference key box and icon
''' from its arguments, then wires the OK button and email link. Callers read LicenseKey afterwards
''' to get the typed key with four looked-up substrings removed.
''' </summary>
Public Class LicenseForm
    Public Sub New(productName As String, count As Integer, errorCode As String, referenceKey As String, formIcon As Icon)
        Me.InitializeComponent()

        Me.Text = productName & StringTable.jq(14665)
        Me.lblProduct.Text = StringTable.jq(14682) & productName & StringTable.jq(14749) & count & StringTable.jq(14860)
        Me.txtErrorCode.Text = errorCode
        Me.txtRefKey.Text = referenceKey
        Me.Icon = formIcon

        ' Handlers are attached only after InitializeComponent, because the controls are created
        ' there.
        AddHandler Me.btnOk.Click, AddressOf OK_Button_Click
        AddHandler Me.lnkEmail.LinkClicked, AddressOf lnkEmail_LinkClicked
    End Sub
    Public ReadOnly Property LicenseKey As String
        Get
            ' Empty input returns an empty string directly; otherwise the four strings are removed
            ' one after another.
            Return If(Me.txtLicenseKey.Text = "", "", Me.txtLicenseKey.Text.Replace(StringTable.jq(1187), "").Replace(StringTable.jq(4377), "").Replace(StringTable.jq(4380), "").Replace(StringTable.jq(4383), ""))
        End Get
    End Property

    Private Sub lnkEmail_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        Try
            ' Any exception from starting the mail handler is caught and ignored, so a click never
            ' breaks the dialog.
            Process.Start("mailto:" & lnkEmail.Text)
        Catch ex As Exception
        End Try
    End Sub

End Class
