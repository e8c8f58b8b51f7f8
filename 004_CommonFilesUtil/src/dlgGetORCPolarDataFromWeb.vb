' A modal dialog that collects pasted text and hands it to the caller through Data after the
' caller checks for an OK result. Two link labels open whatever text they display through the
' shell, and a launch failure shows an error box while leaving the dialog open.
Imports System.Windows.Forms

Public Class dlgGetORCPolarDataFromWeb
    Public ReadOnly Property Data As String
        Get
            ' Reads the text box live, so it still returns the text after Cancel; callers must
            ' check DialogResult first.
            Return txtData.Text
        End Get
    End Property

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    Private Sub lnkWeb_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkWeb1.LinkClicked, lnkWeb2.LinkClicked
        Try
            ' The target is the label's visible text, not its LinkData, so editing a label's text
            ' changes where the link goes.
            Dim sp As Process = Process.Start(CType(sender, Windows.Forms.LinkLabel).Text)
        Catch ex As Exception
            MsgBox(String.Format("Oops, something went wrong while trying to open the associated link: '{0}'. Please check the error message: ",
                                 CType(sender, Windows.Forms.LinkLabel).Text) & vbCrLf & ex.Message,
                   MsgBoxStyle.Critical, "Error Opening the link")
        End Try
    End Sub
End Class
