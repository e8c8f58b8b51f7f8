' Shows each supplied colour scale as a row with a read-only name box, a legend control and a
' Select button. Pressing Select stores that scale and closes the dialog with OK. If no scales are
' given, a message appears instead and the form shrinks. The caller reads the choice back through
' GetColourScheme after the dialog closes.
Namespace CommonFilesNI
Public Class dlgSelectColourScale

    Private m_colS_selected As clNICustomColourScale = Nothing
    Private m_colS_() As clNICustomColourScale = Nothing

#Region "Initialization Methods"

    Public Sub New(ByVal colS_() As clNICustomColourScale)
        '********************************************************************************************
        '* This method initializes the UI class.   
        '********************************************************************************************

        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_colS_ = colS_
        ' An array that is Nothing and an empty array (UBound -1) both count as having no schemes.
        If IsNothing(m_colS_) OrElse UBound(m_colS_) < 0 Then
            pnlSchemes.Visible = False
            lblMessage.Visible = True

            Me.Width = 429
            Me.Height = 118
        Else
            lblMessage.Visible = False
            LoadColourSchemes()
        End If

    End Sub 'New

#End Region 'Initialization Methods

#Region "Public Methods"

    Public Function GetColourScheme() As clNICustomColourScale
        ' Returns Nothing unless a Select button was pressed.
        Return m_colS_selected
    End Function

    Public Function GetColourSchemeName() As String
        ' Valid only after a selection; with none, m_colS_selected is Nothing and reading Name
        ' throws.
        Return m_colS_selected.Name
    End Function

#End Region 'Public Methods

    Private Sub LoadColourSchemes()
        If IsNothing(m_colS_) Then
            Exit Sub
        End If

        Dim iTop As Integer = 0
        For x = 0 To UBound(m_colS_)
            Dim tb As New TextBox
            pnlSchemes.Controls.Add(tb)
            tb.Top = iTop
            tb.Width = 100
            tb.ReadOnly = True
            tb.TextAlign = HorizontalAlignment.Center
            tb.Text = m_colS_(x).Name
            tb.Anchor = AnchorStyles.Top Or AnchorStyles.Left

            Dim b As New Button
            pnlSchemes.Controls.Add(b)
            b.Top = iTop
            b.Width = 61
            b.Height = 23
            b.Left = pnlSchemes.Width - b.Width - 15
            b.Text = "Select"
            b.Anchor = AnchorStyles.Top Or AnchorStyles.Right
            ' The Tag holds the scheme's array index, which btnSelect_Click reads back.
            b.Tag = x
            AddHandler b.Click, AddressOf btnSelect_Click

            Dim s As ucColourScaleLegend
            s = m_colS_(x).GetLegendControl(False, False, pnlSchemes.BackColor, True)
            pnlSchemes.Controls.Add(s)
            s.Top = iTop
            s.Left = tb.Left + tb.Width + 3
            ' The legend fills the space between the name box and the button, keeping a 3 px gap
            ' on each side and the same 15 px right margin as the button.
            s.Width = pnlSchemes.Width - tb.Left - tb.Width - b.Width - 6 - 15
            s.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right

            ' Rows advance by the legend's height, because that control decides how tall each row
            ' is.
            iTop = iTop + s.Height + 3

        Next 'x
    End Sub


#Region "Form/Control Event Methods"

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        '********************************************************************************************
        '* This method closes the dialog without an OK (return a value of False).                    *
        '********************************************************************************************

        Me.DialogResult = DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub btnSelect_Click(sender As Object, e As EventArgs)
        Try
            ' Tag is read late-bound and used directly as the index into m_colS_.
            m_colS_selected = m_colS_(sender.Tag)
            ' A blank name is filled from the variable name and the reverse; if both are blank,
            ' both stay blank.
            If m_colS_selected.Name = "" Then
                m_colS_selected.Name = m_colS_selected.VariableName
            End If
            If m_colS_selected.VariableName = "" Then
                m_colS_selected.VariableName = m_colS_selected.Name
            End If
            Me.DialogResult = DialogResult.OK

        Catch ex As Exception
            ' Any failure during selection still closes the dialog, but with Cancel;
            ' m_colS_selected may already hold the scheme by then.
            Me.DialogResult = DialogResult.Cancel
        End Try
        Me.Close()
    End Sub
#End Region 'Form/Control Event Methods

End Class
End Namespace
