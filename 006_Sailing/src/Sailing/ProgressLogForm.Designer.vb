Namespace Sailing
Partial Class ProgressLogForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblProgressBar_ As System.Windows.Forms.Label
    Friend WithEvents prbProgressBar_ As System.Windows.Forms.ProgressBar
    Friend WithEvents txtErrorLog_ As System.Windows.Forms.TextBox

End Class
End Namespace
