' Dialog for editing a line's visibility, width and colour, which reports each edit at once
' through SettingsChanged rather than only on OK. The initializing flag stays True while the
' constructor loads the starting values, so the change handlers raise no events until the dialog
' is built.
Namespace CommonFilesNI
Public Class dlgCustomizeLine
    Public Event SettingsChanged(visible As Boolean, lineWidth As Integer, colour As Color)
    Private initializing As Boolean = True

    Public Sub New(visible As Boolean, lineWidth As Integer, colour As Color)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.chkVisible.Checked = visible
        ' A width outside the numeric control's range makes the assignment throw, so the width
        ' falls back to 1.
        Try
            Me.numLineSize.Value = lineWidth
        Catch ex As Exception
            Me.numLineSize.Value = 1
        End Try
        Try
            Me.btnColour.BackColor = colour
        Catch ex As Exception
            Me.btnColour.BackColor = Color.Red
        End Try
        ' Set here because the CheckedChanged handler returns early during initialization.
        Me.numLineSize.Enabled = Me.chkVisible.Checked
        Me.btnColour.Enabled = Me.chkVisible.Checked

        initializing = False
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnColour_Click(sender As Object, e As EventArgs) Handles btnColour.Click
        ' The picker opens on the current colour; cancelling leaves the colour unchanged and
        ' raises no event.
        dlgCol.Color = btnColour.BackColor
        If dlgCol.ShowDialog = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        Else
            btnColour.BackColor = dlgCol.Color
            RaiseEvent SettingsChanged(chkVisible.Checked, numLineSize.Value, btnColour.BackColor)
        End If
    End Sub

    Private Sub numLineSize_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numLineSize.ValueChanged
        If (initializing) Then Exit Sub

        RaiseEvent SettingsChanged(chkVisible.Checked, numLineSize.Value, btnColour.BackColor)
    End Sub

    Private Sub chkVisible_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkVisible.CheckedChanged
        If (initializing) Then Exit Sub

        ' The width and colour controls can be edited only while the line is visible.
        Me.numLineSize.Enabled = Me.chkVisible.Checked
        Me.btnColour.Enabled = Me.chkVisible.Checked

        RaiseEvent SettingsChanged(chkVisible.Checked, numLineSize.Value, btnColour.BackColor)
    End Sub
End Class
End Namespace
