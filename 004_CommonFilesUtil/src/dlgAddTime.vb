''' <summary>
''' Edits a date and time: typed into the picker, or stepped with the buttons of the frmAddTime pad
''' (±1 s to ±1 h, repeating while held). DateTime is read after OK.
''' </summary>
Public Class dlgAddTime
    Inherits System.Windows.Forms.Form

    Private dtpDateTime As New DateTimePicker With {.Format = DateTimePickerFormat.Custom, .CustomFormat = "yyyy-MM-dd HH:mm:ss", .ShowUpDown = True, .Location = New Point(12, 12), .Width = 170}
    Private WithEvents padAddTime As New frmAddTime With {.TopLevel = False, .Locked = False, .FormBorderStyle = FormBorderStyle.None, .Location = New Point(12, 42)}
    Private OK_Button As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Size = New Size(75, 23)}
    Private Cancel_Button As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Size = New Size(75, 23)}

    Public Sub New()
        Me.Text = "Set time"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        OK_Button.Location = New Point(12, padAddTime.Bottom + 8)
        Cancel_Button.Location = New Point(OK_Button.Right + 6, OK_Button.Top)
        Me.ClientSize = New Size(Math.Max(dtpDateTime.Right, Cancel_Button.Right) + 12, OK_Button.Bottom + 12)
        Me.Controls.AddRange(New Control() {dtpDateTime, padAddTime, OK_Button, Cancel_Button})
        padAddTime.Show()
        Me.AcceptButton = OK_Button
        Me.CancelButton = Cancel_Button
    End Sub

    Public Property DateTime As Date
        Get
            Return dtpDateTime.Value
        End Get
        Set(value As Date)
            dtpDateTime.Value = value
        End Set
    End Property

    ''' <summary>The picker's custom format, e.g. "H:mm:ss" for a duration.</summary>
    Public Property Format As String
        Get
            Return dtpDateTime.CustomFormat
        End Get
        Set(value As String)
            dtpDateTime.CustomFormat = value
        End Set
    End Property

    Private Sub dlgAddTime_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Mono's ShowDialog disables every other form, the pad hosted here included.
        padAddTime.Enabled = True
    End Sub

    Private Sub padAddTime_AddTime(ByVal seconds As Integer) Handles padAddTime.AddTime
        Try
            dtpDateTime.Value = dtpDateTime.Value.AddSeconds(seconds)
        Catch ex As ArgumentOutOfRangeException
        End Try
    End Sub
End Class
