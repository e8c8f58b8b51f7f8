' A message box showing an optional icon, a message that resizes the form, and one hyperlink whose
' URL is kept apart from its displayed text. The constructor does all layout and link setup.
' Clicking the link opens the URL through the shell, and the dialog then closes with OK when the
' constructor's flag asks for it.
Imports System.Windows.Forms

Public Class dlgMessageBoxWebLink

    Private m_bCloseOnClickLink As Boolean

    Public Enum IconTypeEnum
        None
        Information
        Warning
        Critical
    End Enum

    Public Sub New(Message_ As String, strLinkLabel As String, strUrl As String, Title_ As String, iconType As IconTypeEnum, bCloseOnClickLink_ As Boolean)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Text = Title_
        m_bCloseOnClickLink = bCloseOnClickLink_
        If iconType = dlgMessageBoxWebLink.IconTypeEnum.None Then
            ' Without an icon the message moves to the left margin; with one it sits at 54 to
            ' clear the picture box.
            lblLabel.Left = 13
            picIcon.Visible = False
        Else
            lblLabel.Left = 54
            picIcon.Visible = True
            Select Case iconType
                Case dlgMessageBoxWebLink.IconTypeEnum.Information
                    picIcon.Image = imgIcon.Images("Information")
                Case dlgMessageBoxWebLink.IconTypeEnum.Warning
                    picIcon.Image = imgIcon.Images("Warning")
                Case dlgMessageBoxWebLink.IconTypeEnum.Critical
                    picIcon.Image = imgIcon.Images("Critical")
            End Select
        End If
        lblLabel.Text = Message_

        ' Grows the form by however far the label exceeds 13 pixels: a 41-pixel label adds 28, and
        ' a shorter label adds nothing.
        Me.Height = Me.Height + (Math.Max(0, lblLabel.Height - 13))
        ' Width follows the label, e.g. left 54 plus width 300 plus a 10-pixel margin gives 364.
        Me.Width = lblLabel.Left + lblLabel.Width + 10

        Me.LinkLabel1.Text = strLinkLabel
        ' Replaces the default link with one spanning the whole new text and carrying the URL as
        ' LinkData, which the click handler opens.
        Me.LinkLabel1.Links.Remove(Me.LinkLabel1.Links(0))
        Dim link As LinkLabel.Link = Me.LinkLabel1.Links.Add(0, Me.LinkLabel1.Text.Length, strUrl)
    End Sub

    Public WriteOnly Property OkButtonLabel() As String
        Set(value As String)
            Me.btnOk.Text = value
        End Set
    End Property

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    Private Sub lnkWeb_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Try
            Dim startInfo As ProcessStartInfo = New ProcessStartInfo(e.Link.LinkData.ToString)
            Dim sp As Process = Process.Start(startInfo)
        Catch ex As Exception
            ' Returning here keeps the dialog open after a failed launch, even when close-on-click
            ' is set.
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End Try
        System.Threading.Thread.Sleep(300)

        If m_bCloseOnClickLink Then
            DialogResult = Windows.Forms.DialogResult.OK
            Close()
        End If

    End Sub
End Class
