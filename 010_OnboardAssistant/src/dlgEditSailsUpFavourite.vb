''' <summary>
''' A modal dialog for editing a favourite, used in a fixed order. The caller loads the label,
''' colour, sails-up text and optional UDP id through properties, and chooses which delete and move
''' controls show. It then shows the dialog and reads the values and public flags back. OK, Delete
''' and the four move buttons share one handler that sets the matching flag and closes with
''' DialogResult.OK, so after OK the caller checks the flags to tell a plain save from a delete or
''' move. Cancel sets no flag.
''' </summary>
Public Class dlgEditSailsUpFavourite

    Public WriteOnly Property EnableUDPIds() As Boolean
        Set(ByVal value As Boolean)
            lblUDPId.Visible = value
            numUDPId.Visible = value
            ' The dialog is 41 pixels taller, 337 instead of 296, when the UDP id row is shown.
            Me.Height = IIf(value, 337, 296)
        End Set
    End Property
    Public Property UDPId() As Integer
        Get
            Return numUDPId.Value
        End Get
        Set(ByVal value As Integer)
            ' If the control rejects the value, the exception is discarded and the control keeps
            ' its previous value.
            Try
                numUDPId.Value = value
            Catch ex As Exception

            End Try
        End Set
    End Property
    ''' <summary>
    ''' Each direction is enabled on its own, so the caller can turn off moves that are not
    ''' possible.
    ''' </summary>
    Public Sub ShowMoveButtons(ByVal canMoveUp As Boolean, ByVal canMoveDn As Boolean, ByVal canMoveLeft As Boolean, ByVal canMoveRight As Boolean)
        lblMove.Visible = True
        tlpMove.Visible = True
        btnMoveUp.Enabled = canMoveUp
        btnMoveDn.Enabled = canMoveDn
        btnMoveLeft.Enabled = canMoveLeft
        btnMoveRight.Enabled = canMoveRight
    End Sub
    Public Sub HideMoveButtons()
        lblMove.Visible = False
        tlpMove.Visible = False
    End Sub
    Public Property FavLabel() As String
        Get
            Return txtLabel.Text
        End Get
        Set(ByVal value As String)
            txtLabel.Text = value
        End Set
    End Property
    Public Property FavColour() As Color
        Get
            Return btnColour.BackColor
        End Get
        Set(ByVal value As Color)
            btnColour.BackColor = value
        End Set
    End Property
    Public WriteOnly Property SailsUp() As String
        Set(ByVal value As String)
            txtSailsUp.Text = value
        End Set
    End Property
    Public Sub HideDeleteButton()
        btnDelete.Visible = False
    End Sub

    ''' <summary>
    ''' Nothing in this class resets these flags. At most one is set per showing, because the
    ''' handler closes straight away.
    ''' </summary>
    Public Delete As Boolean = False
    Public MoveUp As Boolean = False
    Public MoveDn As Boolean = False
    Public MoveLeft As Boolean = False
    Public MoveRight As Boolean = False

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click, _
                btnDelete.Click, _
                btnMoveLeft.Click, _
                btnMoveDn.Click, _
                btnMoveRight.Click, _
                btnMoveUp.Click
        If sender Is btnDelete Then Delete = True
        If sender Is btnMoveLeft Then MoveLeft = True
        If sender Is btnMoveDn Then MoveDn = True
        If sender Is btnMoveRight Then MoveRight = True
        If sender Is btnMoveUp Then MoveUp = True
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnColour_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnColour.Click
        Dim c As ColorDialog = New ColorDialog
        c.Color = btnColour.BackColor
        ' The colour picker opens on the current colour, and only a result other than Cancel
        ' replaces it.
        Select Case c.ShowDialog
            Case Windows.Forms.DialogResult.Cancel
            Case Else
                btnColour.BackColor = c.Color
        End Select

    End Sub
End Class
