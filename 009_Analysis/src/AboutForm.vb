Public NotInheritable Class AboutForm

    Private Sub StartUp_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With My.Application.Info
            ApplicationTitle.Text = "Log Cleaner"
            Version.Text = "Version" & " " & g_stringVersion
            Copyright.Text = .Copyright
        End With
    End Sub

    ''' <summary>
    ''' The timer is stopped first so it cannot tick again while closing. ShowDialog then returns
    ''' OK.
    ''' </summary>
    Private Sub Timer1_Tick(sender As System.Object, e As System.EventArgs) Handles Timer1.Tick
        Timer1.Stop()
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
End Class
