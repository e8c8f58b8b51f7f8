''' <summary>
''' A name-entry dialog that offers a combo box prefilled with existing items and the current text,
''' and checks the typed name before it accepts OK. CheckName sets or clears one error icon on the
''' layout panel. It fails on empty text and, when enabled, on characters outside the allowed set.
''' The combo box events call CheckName only after construction ends, so filling the list doesn't
''' trigger checks. The caller reads Result after the dialog returns OK.
''' </summary>
Public Class dlgCustomInputBox
    ''' <summary>
    ''' Starts True so the combo box events raised while the constructor adds items and sets the
    ''' text skip checking; it is cleared as the last constructor step.
    ''' </summary>
    Private bSkipEvents As Boolean = True
    Private bCheckIllegalChars As Boolean
    Private strAllowedChars As String
    Public Sub New(ByVal strPrompt As String, ByVal strTitle As String, ByVal curSelection As String, ByVal AllItems() As String, ByVal CheckIllegalChars_ As Boolean, ByVal AllowedChars_ As String, ByVal ico As System.Drawing.Icon)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        lblPrompt.Text = strPrompt
        Me.Text = strTitle
        Me.Icon = ico
        bCheckIllegalChars = CheckIllegalChars_
        strAllowedChars = AllowedChars_
        epErrorProvider.SetIconAlignment(tlpTableLayoutPanel, ErrorIconAlignment.MiddleLeft)
        If Not IsNothing(AllItems) Then
            Dim ixl As Integer
            For ixl = 0 To UBound(AllItems)
                cboItems.Items.Add(AllItems(ixl))
            Next
        End If
        cboItems.Text = curSelection

        bSkipEvents = False
    End Sub

    Private Function CheckName() As Boolean
        ' The old error is cleared first, so a name that passes leaves no icon.
        epErrorProvider.SetError(tlpTableLayoutPanel, "")
        If cboItems.Text = "" Then
            epErrorProvider.SetError(tlpTableLayoutPanel, "DEFINE A NEW NAME")
            Return False
        End If
        If bCheckIllegalChars Then
            ' The allowed-character string is passed as given; the check runs only when the
            ' constructor flag asked for it.
            If HasIllegalCharacter(cboItems.Text, strAllowedChars) Then
                epErrorProvider.SetError(tlpTableLayoutPanel, "BAD NAME. ILLEGAL CHARACTERS: " & GetIllegalCharactersForDisplay(cboItems.Text, strAllowedChars))
                Return False
            End If
        End If

        Return True

    End Function
    Public ReadOnly Property Result() As String
        Get
            Return cboItems.Text
        End Get
    End Property
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' An invalid name keeps the dialog open with the error icon shown, and DialogResult is not
        ' set.
        If Not CheckName() Then Exit Sub

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub cboItems_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboItems.KeyUp
        If bSkipEvents Then Exit Sub
        If Not CheckName() Then Exit Sub
    End Sub

    Private Sub cboItems_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboItems.SelectedIndexChanged
        If bSkipEvents Then Exit Sub
        If Not CheckName() Then Exit Sub
    End Sub

    ''' <summary>
    ''' KeyPress fires before the typed character reaches the text, so this checks the previous
    ''' text; KeyUp then checks again with the new text.
    ''' </summary>
    Private Sub cboItems_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboItems.KeyPress
        If bSkipEvents Then Exit Sub
        If Not CheckName() Then Exit Sub
    End Sub
End Class
