Namespace App
Public Class ListPickerDialog

    Private _Result As New List(Of String)

    Public ReadOnly Property GetFirstSelectedItem() As String
        Get


            '' first check if anything is selected
            If lsbListbox.SelectedItems.Count = 0 Then
                ' With nothing selected, the first entry is returned; an empty list returns
                ' Nothing.
                If Me.lsbListbox.Items.Count = 0 Then Return Nothing
                Return CStr(Me.lsbListbox.Items(0))
            End If
            '' if its a multi select.... only find the first one
            Return CStr(Me.lsbListbox.SelectedItems(0))
        End Get
    End Property
    Public ReadOnly Property GetSelectedItems() As List(Of String)
        Get


            Dim toRet As New List(Of String)
            '' first check if anything is selected
            If lsbListbox.SelectedItems.Count = 0 Then
                Return toRet
            End If
            '' loop through collection and add them
            For Each lbx_i As String In lsbListbox.SelectedItems
                toRet.Add(lbx_i)
            Next
            Return toRet
        End Get
    End Property

    Public ReadOnly Property GetUnselectedItems() As List(Of String)
        Get


            Dim toRet As New List(Of String)
            '' first check if everything is selected
            If lsbListbox.SelectedItems.Count = lsbListbox.Items.Count Then
                Return toRet
            End If
            '' loop through collection and add them
            For Each lbx_i As String In lsbListbox.Items
                ' Entries are compared by value, so a duplicate of a selected string also counts
                ' as selected.
                If Not lsbListbox.SelectedItems.Contains(lbx_i) Then
                    toRet.Add(lbx_i)
                End If
            Next
            Return toRet
        End Get
    End Property

    Private brSel As Brush = Brushes.Black
    Private brNotSel As Brush = Brushes.Black

    Public Sub New(ByVal m_listContents As List(Of String), ByVal m_selected As String, ByVal m_pubPrivate_as As Boolean, ByVal m_sender As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Dim imIn As New List(Of String)
        ' The single-string overload wraps its entry in a one-item list and passes True where the
        ' list overload passes False.
        imIn.Add(m_selected)
        Me.newme(m_listContents, imIn, True, m_pubPrivate_as, m_sender)
    End Sub

    Public Sub New(ByVal m_listContents As List(Of String), ByVal m_selected As List(Of String), ByVal m_pubPrivate_as As Boolean, ByVal m_sender As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.newme(m_listContents, m_selected, False, m_pubPrivate_as, m_sender)

    End Sub
End Class
End Namespace
