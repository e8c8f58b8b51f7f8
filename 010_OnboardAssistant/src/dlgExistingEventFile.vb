''' <summary>
''' Dialog that asks what to do with an existing call file: overwrite it, start a new one for the
''' given configuration number, or carry on with it. The constructor fills in the file name and the
''' new-file option label, and callers read Action once the dialog closes.
''' </summary>
Public Class dlgExistingEventFile

#Region "New & Load"
    Public Sub New(curEventFileName As String, newConfigNum As Integer)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        txtEventFile.Text = curEventFileName
        ' The ampersand before "new" makes N the option's keyboard access key.
        rdbNew.Text = "Start a &new call file (configuration " & newConfigNum & ")"

        NewComplete = False
    End Sub
#End Region


#Region "Properties"
    Private NewComplete As Boolean = True

    ''' <summary>
    ''' the action the user wants to take
    ''' </summary>
    Public ReadOnly Property Action As ActionEnum
        Get
            ' Overwrite is checked first, then new; if neither is checked, the result is CarryOn.
            If rdbOverwrite.Checked Then
                Return ActionEnum.Overwrite
            ElseIf rdbNew.Checked Then
                Return ActionEnum.StartNew
            Else
                Return ActionEnum.CarryOn
            End If
        End Get
    End Property

#End Region

#Region "Buttons"

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

#End Region

End Class
