''' <summary>
''' Asks for a licence key. It only collects the key: the programs check it themselves (005
''' frmMain, 010 frmStartup). The error code and reference key are shown for the user to quote.
''' </summary>
Public Class frmLicensePrompt
    Inherits System.Windows.Forms.Form

    Private lblProduct As New Label With {.AutoSize = True}
    Private txtLicenseKey As New TextBox With {.Width = 260}
    ''' <summary>
    ''' The error code and reference key are read-only, so the user can select and copy them but not
    ''' change them.
    ''' </summary>
    Private txtErrorCode As New TextBox With {.Width = 260, .ReadOnly = True}
    Private txtRefKey As New TextBox With {.Width = 260, .ReadOnly = True}
    Private btnOk As New Button With {.Text = "OK", .Size = New Size(75, 23), .DialogResult = DialogResult.OK}
    Private btnCancel As New Button With {.Text = "Cancel", .Size = New Size(75, 23), .DialogResult = DialogResult.Cancel}

    ''' <summary>
    ''' The count is added to the title in parentheses, so "Name" and 3 give "Name (3)" for both the
    ''' caption and the label.
    ''' </summary>
    Public Sub New(productName As String, count As Integer, errorCode As String, referenceKey As String, formIcon As Icon)
        Me.New(productName & " (" & count & ")", errorCode, referenceKey, formIcon)
    End Sub

    Public Sub New(productName As String, errorCode As String, referenceKey As String, formIcon As Icon)
        Me.Text = productName
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        ' The icon is replaced only when one is passed; otherwise the form keeps its default icon.
        If Not IsNothing(formIcon) Then Me.Icon = formIcon
        lblProduct.Text = productName
        txtErrorCode.Text = errorCode
        txtRefKey.Text = referenceKey

        ' The two-column table puts the product label across both columns in row 0, the captions
        ' in column 0 and the boxes in column 1 for rows 1 to 3, and the buttons across row 4.
        Dim tlp As New TableLayoutPanel With {.ColumnCount = 2, .AutoSize = True, .Dock = DockStyle.Fill, .Padding = New Padding(8)}
        tlp.Controls.Add(lblProduct, 0, 0)
        tlp.SetColumnSpan(lblProduct, 2)
        tlp.Controls.Add(New Label With {.Text = "License key", .AutoSize = True}, 0, 1)
        tlp.Controls.Add(txtLicenseKey, 1, 1)
        tlp.Controls.Add(New Label With {.Text = "Error code", .AutoSize = True}, 0, 2)
        tlp.Controls.Add(txtErrorCode, 1, 2)
        tlp.Controls.Add(New Label With {.Text = "Reference key", .AutoSize = True}, 0, 3)
        tlp.Controls.Add(txtRefKey, 1, 3)
        ' Because the flow runs right to left, Cancel, added first, sits at the right edge and OK
        ' sits to its left.
        Dim buttons As New FlowLayoutPanel With {.FlowDirection = FlowDirection.RightToLeft, .AutoSize = True, .Dock = DockStyle.Fill}
        buttons.Controls.AddRange(New Control() {btnCancel, btnOk})
        tlp.Controls.Add(buttons, 0, 4)
        tlp.SetColumnSpan(buttons, 2)
        Me.Controls.Add(tlp)
        ' No fixed size is set: AutoSize with GrowAndShrink fits the form to the table, which
        ' itself sizes to its contents.
        Me.AutoSize = True
        Me.AutoSizeMode = AutoSizeMode.GrowAndShrink
        Me.AcceptButton = btnOk
        Me.CancelButton = btnCancel
    End Sub

    ''' <summary>The key as typed, without surrounding spaces.</summary>
    Public ReadOnly Property License As String
        Get
            Return Trim(txtLicenseKey.Text)
        End Get
    End Property
End Class
