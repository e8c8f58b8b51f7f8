' Shows a list of strings in a combo box and returns the chosen entry through SelectedText once
' the dialog closes. The constructor fills the box and preselects an entry, and it disables OK
' when no items are given.
Imports System.Windows.Forms

Partial Public Class ComboSelectDialog

#Region "コンストラクタ、デストラクタ"

    Public Sub New(ByVal pvItems As List(Of String), ByVal pvSelected As String, ByVal pvTitle As String)

        ' この呼び出しはデザイナーで必要です。
        Me.InitializeComponent()
        AddHandler OK_Button.Click, AddressOf OK_Button_Click
        AddHandler Cancel_Button.Click, AddressOf Cancel_Button_Click

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.Text = pvTitle
        ' With a null or empty list, returning here leaves the combo box empty and skips the
        ' preselection.
        If IsNothing(pvItems) OrElse pvItems.Count = 0 Then
            Me.OK_Button.Enabled = False
            Return
        End If
        For Each x As String In pvItems
            Me.Options.Items.Add(x)
        Next
        Me.Options.SelectedIndex = 0
        ' Index 0 stays selected unless pvSelected is in the list; for example, items {"a","b"}
        ' with "b" selects index 1.
        If pvItems.Contains(pvSelected) Then
            Try
                Me.Options.SelectedIndex = Me.Options.Items.IndexOf(pvSelected)
            Catch ex As Exception
            End Try
        End If
    End Sub

#End Region

#Region "プロパティ"
    Public ReadOnly Property SelectedText As String
        Get
            Return Me.Options.Text
        End Get
    End Property
#End Region

End Class
