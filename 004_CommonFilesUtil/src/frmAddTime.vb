''' <summary>
''' Lets the user adjust a time with buttons whose Tag holds a number of seconds, reported through
''' the AddTime event. Pressing a button raises AddTime once immediately and starts a timer, and
''' holding it repeats the same amount until the mouse is released. Losing focus or pressing Escape
''' closes the form. While Locked is True, closing only hides it, so the same instance can be shown
''' again.
''' </summary>
Public Class frmAddTime
    Public Event AddTime(ByVal seconds As Integer)
    ''' <summary>
    ''' When True, FormClosing cancels the close and hides the form instead.
    ''' </summary>
    Public Locked As Boolean = True

    Private curValue As Integer = 0
    Private btnCount As Integer
    Private Sub frmAddTime_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If Locked Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub
    Private Sub frmAddTime_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        curValue = 0
    End Sub

    Private Sub btnAddTime_MouseDown(sender As Object, e As MouseEventArgs) Handles btnAddTimeToWand1s.MouseDown, btnAddTimeToWand_1s.MouseDown, btnAddTimeToWand1m.MouseDown, btnAddTimeToWand_1m.MouseDown, btnAddTimeToWand1h.MouseDown, btnAddTimeToWand_1h.MouseDown, btnAddTimeToWand10s.MouseDown, btnAddTimeToWand_10s.MouseDown, btnAddTimeToWand10m.MouseDown, btnAddTimeToWand_10m.MouseDown
        ' Resetting the count gives each new press the full delay before repeating starts.
        btnCount = 0
        Me.tmrAddTimeToWand.Start()

        curValue = CInt(sender.Tag)
        RaiseEvent AddTime(curValue)
    End Sub
    Private Sub tmrAddTimeToWand_Tick(sender As Object, e As EventArgs) Handles tmrAddTimeToWand.Tick
        btnCount += 1
        ' Ticks one to four do nothing, so a short click adds the amount only once. Repetition
        ' starts on the fifth tick.
        If btnCount <= 4 Then
            Exit Sub
        End If

        RaiseEvent AddTime(curValue)
    End Sub

    Private Sub btnAddTime_MouseUp(sender As Object, e As MouseEventArgs) Handles btnAddTimeToWand1s.MouseUp, btnAddTimeToWand_1s.MouseUp, btnAddTimeToWand1m.MouseUp, btnAddTimeToWand_1m.MouseUp, btnAddTimeToWand1h.MouseUp, btnAddTimeToWand_1h.MouseUp, btnAddTimeToWand10s.MouseUp, btnAddTimeToWand_10s.MouseUp, btnAddTimeToWand10m.MouseUp, btnAddTimeToWand_10m.MouseUp
        tmrAddTimeToWand.Stop()
        curValue = 0
    End Sub

    Private Sub frmAddTime_Deactivate(sender As Object, e As EventArgs) Handles Me.Deactivate
        Me.Close()
    End Sub

    Private Sub frmAddTime_KeyUp(sender As Object, e As KeyEventArgs) Handles MyBase.KeyUp
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub
    Private Sub btnAddTime_KeyUp(sender As Object, e As KeyEventArgs) Handles btnAddTimeToWand1s.KeyUp, btnAddTimeToWand_1s.KeyUp, btnAddTimeToWand1m.KeyUp, btnAddTimeToWand_1m.KeyUp, btnAddTimeToWand1h.KeyUp, btnAddTimeToWand_1h.KeyUp, btnAddTimeToWand10s.KeyUp, btnAddTimeToWand_10s.KeyUp, btnAddTimeToWand10m.KeyUp, btnAddTimeToWand_10m.KeyUp
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub
End Class
