Imports System.Windows.Forms
Imports CommonFilesUtil

''' <summary>
''' Drives the add-time dialog modally: ShowDialog blocks the test thread in its own message loop,
''' so the click and the closing run from a WinForms timer tick inside that loop.
''' </summary>
Public Class AddTimeDialogTests
    <Fact>
    Public Sub PadStepsTheTimeWhileTheDialogIsModal()
        ' The 200 ms interval starts only after Shown, so the pad's buttons exist and have had
        ' their chance to enable before the tick fires.
        Using dlg As New dlgAddTime, tick As New Timer With {.Interval = 200}
            dlg.DateTime = New Date(2024, 5, 1, 10, 0, 0)
            Dim oneHour = dlg.Controls.OfType(Of frmAddTime).Single.Controls.OfType(Of Button).Single(Function(b) b.Name = "btnAddTimeToWand1h")
            Dim enabled As Boolean
            AddHandler tick.Tick, Sub()
                                      ' Stopping first keeps the tick from firing again while the
                                      ' press runs or the dialog closes.
                                      tick.Stop()
                                      ' A user's click reaches the button only when it is enabled.
                                      enabled = oneHour.Enabled
                                      If enabled Then
                                          Dim press = New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0)
                                          ' Calling the protected OnMouseDown and then OnMouseUp
                                          ' through reflection plays a left click on the button
                                          ' without a real mouse.
                                          oneHour.GetType.GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(oneHour, {press})
                                          oneHour.GetType.GetMethod("OnMouseUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(oneHour, {press})
                                      End If
                                      ' Closing ends the modal loop so ShowDialog returns; one
                                      ' press moves 10:00 to 11:00.
                                      dlg.Close()
                                  End Sub
            AddHandler dlg.Shown, Sub() tick.Start()
            dlg.ShowDialog()
            Assert.True(enabled)
            Assert.Equal(New Date(2024, 5, 1, 11, 0, 0), dlg.DateTime)
        End Using
    End Sub
End Class
