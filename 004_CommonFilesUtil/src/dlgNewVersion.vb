''' <summary>
''' Shows an update notice: Initialize fills the designer's label text with the product name and
''' version strings and keeps the URL that the link label displays and opens when clicked, and OK
''' closes with an OK result. Initialize must run before the link is clicked.
''' </summary>
Public Class dlgNewVersion

    Private m_Url As String

    Public Sub Initialize(ByVal ProductName As String, ByVal CurrentVersion As String, ByVal LatestVersion As String, ByVal url As String)
        ' This must run before the next line, which swaps every remaining "SysMaster", so that the
        ' longer sentence still matches here.
        lblText.Text = lblText.Text.Replace("Current version of SysMaster is x.", CurrentVersion)
        lblText.Text = lblText.Text.Replace("SysMaster", ProductName)
        lblText.Text = lblText.Text.Replace("x.x.x.x", LatestVersion)
        m_Url = url
        lnkLabel.Text = url
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub lnkLabel_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkLabel.LinkClicked
        Try
            ' Passes the stored URL to the shell, and any failure is reported in a message box.
            System.Diagnostics.Process.Start(m_Url)
        Catch ex As Exception
            MsgBox("Error: " & ex.Message)
        End Try
    End Sub
End Class
