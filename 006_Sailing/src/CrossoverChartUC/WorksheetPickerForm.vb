Namespace CrossoverChartUC
''' <summary>
''' Barebones form, will be exactly as it is designed. We'll do the mundane stuff in the controller code
''' </summary>
Partial Public Class WorksheetPickerForm
    Inherits Form

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        AddHandler OK_Button.Click, AddressOf OK_Button_Click
        AddHandler Cancel_Button.Click, AddressOf Cancel_Button_Click
    End Sub

    Public ReadOnly Property GetSelectedWorksheet() As String
        Get
            ' Returns the displayed combo text, not an index.
            Return Me.cboWorksheet.Text
        End Get
    End Property


    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
End Namespace
