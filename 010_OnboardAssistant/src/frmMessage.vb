''' <summary>
''' Topmost message form that closes itself: Load starts Timer1 at 1500 ms, and the first tick stops
''' the timer and closes the form.
''' </summary>
Public Class frmMessage
    Inherits System.Windows.Forms.Form

    Public Event CloseMe(ByVal sender As frmMessage)

    Private Sub frmMessage_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = True
        Timer1.Interval = 1500
        Timer1.Start()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Stop()       'Stop timer
        Me.Close()          'Close form
    End Sub

End Class
