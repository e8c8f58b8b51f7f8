''' <summary>
''' Asks how dlgEditColourScheme_FromList colours its fields automatically: each field its own
''' colour (NumDistinctColours = -1), or a given number of colours repeated.
''' </summary>
Public Class dlgAutoColourMode
    Inherits System.Windows.Forms.Form

    Private WithEvents rdoAutomatic As New RadioButton With {.Text = "Fully automatic", .Checked = True, .AutoSize = True, .Location = New Point(12, 12)}
    Private WithEvents rdoNumColours As New RadioButton With {.Text = "Number of colours:", .AutoSize = True, .Location = New Point(12, 40)}
    ''' <summary>
    ''' The spinner starts disabled because Fully automatic starts checked; its range of 1 to 100
    ''' means NumDistinctColours gives either -1 or a count of at least 1, never 0.
    ''' </summary>
    Private numColours As New NumericUpDown With {.Minimum = 1, .Maximum = 100, .Value = 5, .Enabled = False, .Location = New Point(150, 38), .Width = 60}
    Private OK_Button As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(54, 76), .Size = New Size(75, 23)}
    Private Cancel_Button As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Location = New Point(135, 76), .Size = New Size(75, 23)}

    ''' <summary>
    ''' OK and Cancel carry their own DialogResult, so either button closes ShowDialog with that
    ''' result; Enter and Escape press them through AcceptButton and CancelButton.
    ''' </summary>
    Public Sub New()
        Me.Text = "Automatic colours"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.ClientSize = New Size(222, 111)
        Me.Controls.AddRange(New Control() {rdoAutomatic, rdoNumColours, numColours, OK_Button, Cancel_Button})
        Me.AcceptButton = OK_Button
        Me.CancelButton = Cancel_Button
    End Sub

    Public ReadOnly Property NumDistinctColours As Integer
        Get
            ' The spinner's value is ignored while automatic is checked: with the spinner at 8 and
            ' Fully automatic selected, the result is -1.
            If rdoAutomatic.Checked Then Return -1
            Return CInt(numColours.Value)
        End Get
    End Property

    ''' <summary>
    ''' Both radio buttons sit directly on the form, so checking either one unchecks the other and
    ''' raises this event; that keeps the spinner enabled only while its own button is checked.
    ''' </summary>
    Private Sub rdoNumColours_CheckedChanged(sender As Object, e As EventArgs) Handles rdoNumColours.CheckedChanged
        numColours.Enabled = rdoNumColours.Checked
    End Sub
End Class
