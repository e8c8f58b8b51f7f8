''' <summary>
''' Shows a message box with an optional icon, an optional Cancel button and a "don't show again"
''' check box. The constructor sets the icon and then sizes the form to the message. The OK and
''' Cancel buttons set DialogResult and close the form. The caller reads DontShowAgain after the
''' dialog closes.
''' </summary>
Public Class dlgMessageBoxDontShowAgain



    Public Sub New(Message_ As String, Title_ As String, HasCancel As Boolean, iconType As IconTypeEnum)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        'Initialisation du titre
        Me.Text = Title_


        'Set icon
        If iconType = IconTypeEnum.None Then
            ' With no icon the label moves left to 13, taking the space the icon would use. With
            ' an icon it sits at 54.
            lblLabel.Left = 13
            picIcon.Visible = False
        Else
            lblLabel.Left = 54
            picIcon.Visible = True
            ' The images come from the imgIcon list by key. None was already handled above.
            Select Case iconType
                Case IconTypeEnum.Information
                    picIcon.Image = imgIcon.Images("imgInfo")
                Case IconTypeEnum.Warning
                    picIcon.Image = imgIcon.Images("imgWarning")
                Case IconTypeEnum.Critical
                    picIcon.Image = imgIcon.Images("imgError")
            End Select
        End If

        'Initialisation du label
        lblLabel.Text = Message_
        ' The form grows by however much the label is taller than 13 pixels. For example, a label
        ' 39 pixels high adds 26.
        Me.Height = Me.Height + Math.Max(0, lblLabel.Height - 13)
        ' The width follows the label's right edge plus a 30-pixel margin. For example, Left 54
        ' and Width 200 give 284.
        Me.Width = lblLabel.Left + lblLabel.Width + 30

        If Not HasCancel Then
            ' The lone OK button takes Cancel's position.
            btnOk.Top = btnCancel.Top
            btnOk.Left = btnCancel.Left
            btnCancel.Visible = False
        End If


    End Sub

    Public WriteOnly Property OkButtonLabel As String
        Set(value As String)
            btnOk.Text = value
        End Set
    End Property

    Public WriteOnly Property CancelButtonLabel As String
        Set(value As String)
            btnCancel.Text = value
        End Set
    End Property

    Public WriteOnly Property DontShowAgainLabel As String
        Set(value As String)
            chkDontShowAgain.Text = value
        End Set
    End Property

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btncancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Public ReadOnly Property DontShowAgain As Boolean
        Get
            DontShowAgain = chkDontShowAgain.Checked
        End Get
    End Property
    Public Enum IconTypeEnum
        None = 0
        Information = 1
        Warning = 2
        Critical = 3
    End Enum

End Class
