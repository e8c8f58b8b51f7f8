' A dialog for editing one shape or line style. The constructor sets default choices and hides the
' opacity controls for lines. The Style setter loads an existing style into the controls, and the
' getter builds a new style object from the controls at the moment it is read. OK and Cancel only
' set DialogResult and close, so the edited values live in the controls until Style is read. The
' colour buttons keep the chosen colour in their own BackColor, which the getter reads back.
Imports CommonFilesUtil

Public Class dlgRenraNex_StyleEditor
    ''' <summary>
    ''' Set once in the constructor; it decides whether opacity is hidden, written by the getter and
    ''' loaded by the setter.
    ''' </summary>
    Dim bIsSail As Boolean = True

    Public Sub New(ByVal sailName As String, ByVal bIsSail_ As Boolean)

        ' This call is required by the designer.
        InitializeComponent()
        'defaults to sail style
        bIsSail = bIsSail_
        'hide shape options if a line
        If Not bIsSail Then
            Me.lblOpacity.Visible = False
            Me.cboShapeOpacity.Visible = False

        End If

        'populate fontsize combobox
        cboFontSize.Items.Clear()
        ' The items are not in numeric order and "10" appears twice; IndexOf returns the first
        ' match, so a size of 10 always selects the earlier "10".
        cboFontSize.Items.Add("5")
        cboFontSize.Items.Add("10")
        cboFontSize.Items.Add("12")
        cboFontSize.Items.Add("9")
        cboFontSize.Items.Add("10")
        cboFontSize.Items.Add("11")
        cboFontSize.Items.Add("7")
        cboFontSize.Items.Add("8")
        cboFontSize.Items.Add("14")
        cboFontSize.Items.Add("20")
        cboFontSize.Items.Add("18")
        cboFontSize.SelectedIndex = cboFontSize.Items.IndexOf("7")

        ' If a default text is not among the designer's items, IndexOf gives -1, which leaves that
        ' box with no selection.
        cboLineStyle.SelectedIndex = cboLineStyle.Items.IndexOf("Solid")
        cboLineWidth.SelectedIndex = cboLineWidth.Items.IndexOf("1")

        cboShapeOpacity.SelectedIndex = cboShapeOpacity.Items.IndexOf("50")

        txtName.Text = sailName

    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Public Property Style() As clShapeOrLineStyle
        Get
            Dim oStyle As New clShapeOrLineStyle(bIsSail)
            With oStyle
                .Colour = btnColour.BackColor
                Try
                    ' Text "1.5" becomes 1.5 and then rounds to 2. Empty or non-numeric text
                    ' throws, is ignored, and leaves LineWidth as the new object set it.
                    .LineWidth = CInt(CSng(cboLineWidth.Text))
                Catch ex As Exception

                End Try
                .LineStyle = cboLineStyle.Text
                ' For lines, ShapeOpacity keeps the value the new object gave it.
                If bIsSail Then .ShapeOpacity = CInt(cboShapeOpacity.Text)
                .LabelColour = btnLabelColour.BackColor
                .LabelFontBold = chkFontBold.Checked
                .LabelFontUnderline = chkFontUnderline.Checked
                .LabelFontItalic = chkFontItalic.Checked
                .LabelFontSize = CSng(cboFontSize.Text)
            End With
            Return oStyle
        End Get
        Set(js As clShapeOrLineStyle)
            btnColour.BackColor = js.Colour

            Try
                ' Items are matched by text, so a width of 3 looks for "3"; an unmatched value
                ' gives -1 and clears the selection.
                cboLineWidth.SelectedIndex = cboLineWidth.Items.IndexOf(js.LineWidth.ToString())
            Catch ex As Exception

            End Try

            Try
                cboLineStyle.SelectedIndex = cboLineStyle.Items.IndexOf(js.LineStyle)
            Catch ex As Exception

            End Try

            If bIsSail Then
                Try
                    cboShapeOpacity.SelectedIndex = cboShapeOpacity.Items.IndexOf(js.ShapeOpacity.ToString)
                Catch ex As Exception

                End Try
            End If

            btnLabelColour.BackColor = js.LabelColour

            chkFontBold.Checked = js.LabelFontBold
            chkFontUnderline.Checked = js.LabelFontUnderline
            chkFontItalic.Checked = js.LabelFontItalic
            Try
                ' A size of 7.0 becomes "7" and matches; 7.5 becomes "7.5", which is not listed,
                ' so the selection is cleared.
                cboFontSize.SelectedIndex = cboFontSize.Items.IndexOf(js.LabelFontSize.ToString)
            Catch ex As Exception

            End Try
        End Set
    End Property

    Private Sub btnColour_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnColour.Click
        Dim cdg As New ColorDialog
        cdg.Color = btnColour.BackColor
        ' The picker opens on the current colour; Cancel leaves the button colour unchanged.
        If cdg.ShowDialog = Windows.Forms.DialogResult.Cancel Then Return
        btnColour.BackColor = cdg.Color
    End Sub

    Private Sub btnLabelColour_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLabelColour.Click
        Dim cdg As New ColorDialog
        cdg.Color = btnLabelColour.BackColor
        If cdg.ShowDialog = Windows.Forms.DialogResult.Cancel Then Return
        btnLabelColour.BackColor = cdg.Color
    End Sub
End Class
