Namespace App
''' <summary>
''' Class used to set the line settings in an easy manner, without hijacking a form
''' </summary>
Public Class LineOptionsForm
    ''' <summary>
    ''' Handler for changes in the line settings
    ''' </summary>
    ''' <param name="visible">State of whether the line should be visible</param>
    ''' <param name="lineWidth">Line thickness</param>
    ''' <param name="colour">The colour of the line</param>
    Public Delegate Sub LineOptionsChangedHandler(visible As Boolean, lineWidth As Integer, colour As Color)

    ''' <summary>
    ''' Event raised when something has been changed
    ''' </summary>
    Public Event Changed As LineOptionsChangedHandler
    ''' <summary>
    ''' Starts True so that values set in the constructor, which fire CheckedChanged and
    ''' ValueChanged, do not raise Changed before the user has touched anything.
    ''' </summary>
    Dim m_Loading As Boolean = True

    ''' <summary>
    ''' Initialise the values on the form to the ones passed in
    ''' </summary>
    ''' <param name="Visible">State of whether the line should be visible</param>
    ''' <param name="LineSize">Line thickness</param>
    ''' <param name="Colour">The colour of the line</param>
    Public Sub New(Visible As Boolean, LineSize As Integer, Colour As Color)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        chkVisible.Checked = Visible
        Try
            ' NumericUpDown rejects a value outside its Minimum to Maximum range by throwing, so
            ' an out-of-range width falls back to 1.
            numLineSize.Value = LineSize
        Catch ex As Exception
            numLineSize.Value = 1 'LineSize could be too big...
        End Try

        Try
            btnColour.BackColor = Colour
        Catch ex As Exception
            btnColour.BackColor = Color.Red
        End Try

        ' CheckedChanged does not fire when the value is unchanged, so the enabled state is set
        ' directly here as well.
        numLineSize.Enabled = chkVisible.Checked
        btnColour.Enabled = chkVisible.Checked

        ' Cleared last, so only edits made after construction raise Changed.
        m_Loading = False

    End Sub

    ''' <summary>
    ''' Update the line size numeric box so it is enabled when this is ticked
    ''' </summary>
    Private Sub chkVisible_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkVisible.CheckedChanged
        numLineSize.Enabled = chkVisible.Checked
        btnColour.Enabled = chkVisible.Checked
        RaiseChanged()
    End Sub

    ''' <summary>
    ''' Save the state of this form
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Listeners receive the final values on OK even if nothing was edited. Cancel only sets
        ' DialogResult; Changed events already raised are not undone.
        RaiseChanged()
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' Close this form
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Launch a colour chooser dialog to get the line's colour
    ''' </summary>
    Private Sub btnColour_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnColour.Click
        If dlgCol.ShowDialog = System.Windows.Forms.DialogResult.OK Then btnColour.BackColor = dlgCol.Color
        ' Raised even when the colour dialog is cancelled, with the colour unchanged.
        RaiseChanged()
    End Sub

    ''' <summary>
    ''' Update line size
    ''' </summary>
    Private Sub numLineSize_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numLineSize.ValueChanged
        RaiseChanged()
    End Sub

    ''' <summary>
    ''' Raise the event for changes in the settings
    ''' </summary>
    Private Sub RaiseChanged()
        If m_Loading Then Exit Sub
        ' The Decimal from numLineSize is implicitly converted to Integer for the handler.
        RaiseEvent Changed(chkVisible.Checked, numLineSize.Value, btnColour.BackColor)
    End Sub

End Class
End Namespace
