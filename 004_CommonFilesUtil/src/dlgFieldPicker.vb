''' <summary>
''' Shows a modal picker that lets the user choose one value from a given list, or type a new one
''' when bAllowUpdate is set. With no list and no editing allowed, the OK button and the combo box
''' are disabled, so only Cancel can close the dialog. Selection returns the combo box text after
''' the dialog closes.
''' </summary>
Public Class dlgFieldPicker

    Public Sub New(fields() As String, ByVal defaultvalue As String, bAllowUpdate As Boolean, ByVal title As String)

        ' This call is required by the designer.
        InitializeComponent()

        Me.Text = title

        If bAllowUpdate = True Then
            cboField.DropDownStyle = ComboBoxStyle.DropDown
        Else
            cboField.DropDownStyle = ComboBoxStyle.DropDownList
        End If

        If IsNothing(fields) Then
            If bAllowUpdate = False Then
                OK_Button.Enabled = False
                cboField.Enabled = False
                Exit Sub
            End If
        Else
            cboField.Items.AddRange(fields)
            Call AutosizeComboBoxDropDown(cboField)

            ' The default is preselected only on an exact, case-sensitive match with a list entry.
            If fields.Contains(defaultvalue) Then
                Try
                    cboField.SelectedIndex = cboField.Items.IndexOf(defaultvalue)
                Catch ex As Exception

                End Try
            End If
        End If

        cboField.Focus()

    End Sub

    Public ReadOnly Property Selection As String
        Get
            ' Returns the typed text in the editable mode, which may not be one of the listed
            ' fields.
            Return cboField.Text
        End Get
    End Property

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

End Class
