''' <summary>
''' The OK and Cancel buttons of the dialogs, which their constructors attach by these names: each
''' closes the dialog it stands on with its answer.
''' </summary>
Friend Module DialogButtons

    Friend Sub OK_Button_Click(ByVal sender As Object, ByVal e As EventArgs)
        CloseDialog(sender, DialogResult.OK)
    End Sub

    Friend Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As EventArgs)
        CloseDialog(sender, DialogResult.Cancel)
    End Sub

    Private Sub CloseDialog(ByVal button As Object, ByVal result As DialogResult)
        Dim dlg As Form = CType(button, Control).FindForm
        dlg.DialogResult = result
        dlg.Close()
    End Sub

End Module
