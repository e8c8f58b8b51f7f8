' Lets the user pick a field delimiter with radio buttons and returns it through Delimiter, under
' a prompt the caller sets through Message.
Imports System.Windows.Forms

Partial Public Class SeparatorDialog

    Public Sub New()
        InitializeComponent()
        AddHandler OK_Button.Click, AddressOf OK_Button_Click
        AddHandler Cancel_Button.Click, AddressOf Cancel_Button_Click
    End Sub

#Region "プロパティ"
    Public ReadOnly Property Delimiter() As String
        Get
            If Me.rdbCOMMA.Checked Then
                Return StringTable.jq(8343)
            ElseIf Me.rdbSEMICOLUMN.Checked Then
                Return StringTable.jq(7673)
            End If
            ' When neither the comma nor the semicolon button is checked, this default is
            ' returned.
            Return StringTable.jq(4377)
        End Get
    End Property
    Public WriteOnly Property Message() As String
        Set(ByVal value As String)
            Me.Label1.Text = value
        End Set
    End Property

#End Region

End Class
