Namespace Sailing
Partial Public Class VariableOptionsForm

    Public Sub New()
        InitializeComponent()
        ' Handlers attach only after InitializeComponent, because the buttons are Nothing before
        ' it.
        AddHandler OK_Button.Click, AddressOf OK_Button_Click
        AddHandler Cancel_Button.Click, AddressOf Cancel_Button_Click
    End Sub

End Class
End Namespace
