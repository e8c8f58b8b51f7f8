Namespace CrossoverChartUC
Partial Public Class VariableOptionsForm

    Public Sub New()
        InitializeComponent()
        ' Handlers attach only after InitializeComponent, because the buttons are Nothing before
        ' it.
        AddHandler OK_Button.Click, AddressOf OK_Button_Click
        AddHandler Cancel_Button.Click, AddressOf Cancel_Button_Click
    End Sub

    ''' <summary>
    ''' Sets DialogResult to OK before closing, so a caller that opened the form with ShowDialog
    ''' gets OK back.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Mirrors the OK handler with Cancel, so the caller can tell the two buttons apart by the
    ''' returned result.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
End Namespace
