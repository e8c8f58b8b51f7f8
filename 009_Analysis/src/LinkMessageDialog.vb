' Message dialog whose link label passes mLinkTarget to Process.Start when clicked; an empty
' target or a failed start does nothing.
Imports System.Windows.Forms

Partial Public Class LinkMessageDialog

#Region "定数、変数、列挙"

    Private mLinkTarget As String

#End Region

    Public Sub New()
        InitializeComponent()
        AddHandler OK_Button.Click, AddressOf OK_Button_Click
        AddHandler lnkLabel.LinkClicked, AddressOf lnkLabel_LinkClicked
    End Sub

    Private Sub lnkLabel_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs)
        If String.IsNullOrEmpty(mLinkTarget) Then Return
        Try
            Process.Start(mLinkTarget)
        Catch ex As Exception
        End Try
    End Sub

End Class
