' A WinForms dialog that lets the user pick one or several strings from a list, and optionally
' type in new ones. Both constructors pass their input to FillDialog, which merges the preselected
' values into the full list, sorts it, fills the list box and applies the starting selection. The
' single-value constructor also switches the dialog to single selection. Once the dialog closes,
' callers read SelectedSingleItem, SelectedItems or UnselectedItems. SetHighlightedItems turns on
' owner drawing so that chosen entries are painted in another colour.
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Windows.Forms

Namespace CommonFilesNI
Public Class dlgSelectFromList

    ''' <summary>
    ''' Wraps the one preselected value in a list and asks FillDialog for single selection.
    ''' </summary>
    Sub New(AllItems As List(Of String), selItem As String, bAllowAddItem As Boolean, title As String)

        ' This call is required by the designer.
        InitializeComponent()

        Dim selItems As New List(Of String)
        selItems.Add(selItem)

        ' Add any initialization after the InitializeComponent() call.
        FillDialog(AllItems, selItems, True, bAllowAddItem, title)

    End Sub


    ''' <summary>
    ''' Multi-select variant; the All and None buttons stay visible.
    ''' </summary>
    Sub New(AllItems As List(Of String), selItems As List(Of String), bAllowAddItem As Boolean, title As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        FillDialog(AllItems, selItems, False, bAllowAddItem, title)

    End Sub

    Private Sub FillDialog(AllItems As List(Of String), selItems As List(Of String), bSingleSelection As Boolean, bAllowAddItem As Boolean, [as] As String)
        Me.Text = [as]

        ' Null inputs become empty lists. A non-null AllItems is the caller's own list, so the Add
        ' and Sort calls below change it in place.
        If IsNothing(AllItems) Then AllItems = New List(Of String)
        If IsNothing(selItems) Then selItems = New List(Of String)
        btnAdd.Visible = bAllowAddItem

        ' With no items, OK is disabled and setup stops here, so preselected values are not shown.
        ' A later btnAdd click can still add an item and enable OK.
        If IsNothing(AllItems) OrElse AllItems.Count = 0 Then
            OK_Button.Enabled = False
            Exit Sub
        Else
            btnAll.Visible = Not bSingleSelection
            btnNone.Visible = Not bSingleSelection

            If bSingleSelection Then
                lsbListbox.SelectionMode = SelectionMode.One
            Else
                lsbListbox.SelectionMode = SelectionMode.MultiSimple
            End If
        End If

        ' Preselected values missing from AllItems are appended so they can be displayed and
        ' selected. Empty strings are ignored.
        For Each sel In selItems
            If sel = "" Then Continue For

            If Not AllItems.Contains(sel) Then AllItems.Add(sel)
        Next

        ' Sorting before filling gives an alphabetical list box, and the selection loop below
        ' works on the sorted indices.
        AllItems.Sort()
        For Each sc In AllItems

            If sc = "" Then Continue For

            Dim idx As Integer
            idx = lsbListbox.Items.Add(sc)
        Next
        For idx = 0 To lsbListbox.Items.Count - 1
            If selItems.Contains(lsbListbox.Items(idx)) Then
                lsbListbox.SetSelected(idx, True)
                If bSingleSelection Then Exit For
            End If

        Next

        ' Fallback for single mode when no value matched. For example, a selItem of "" selects the
        ' alphabetically first entry.
        If bSingleSelection And lsbListbox.SelectedItems.Count = 0 Then
            lsbListbox.SetSelected(0, True)
        End If
    End Sub

    ''' <summary>
    ''' Names in this list are drawn with highlightBrush. Both brushes start as the shared system
    ''' black brush, which is why disposal checks against Brushes.Black.
    ''' </summary>
    Dim nHighlight As New List(Of String)
    Dim highlightBrush As Brush = Brushes.Black
    Dim normalBrush As Brush = Brushes.Black
    ''' <summary>
    ''' Copies the names and replaces the brush, disposing any earlier custom one. It then switches
    ''' to owner drawing and invalidates so that DrawItem repaints every row.
    ''' </summary>
    Public Sub SetHighlightedItems(items As List(Of String), foreCol As Color)
        nHighlight = New List(Of String)
        For Each it In items
            nHighlight.Add(it)
        Next

        If highlightBrush IsNot Brushes.Black Then highlightBrush.Dispose()
        highlightBrush = New SolidBrush(foreCol)
        lsbListbox.DrawMode = DrawMode.OwnerDrawFixed
        lsbListbox.Invalidate()



    End Sub

    Public ReadOnly Property SelectedSingleItem As String
        Get
            ' With nothing selected, the first entry is returned; an empty list returns Nothing.
            If lsbListbox.Items.Count = 0 Then Return Nothing
            If lsbListbox.SelectedItems.Count = 0 Then
                Return lsbListbox.Items(0)
            Else
                Return lsbListbox.SelectedItems(0)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns the selected entries in list-box order, or an empty list.
    ''' </summary>
    Public ReadOnly Property SelectedItems As List(Of String)
        Get
            Dim l As New List(Of String)

            If lsbListbox.SelectedItems.Count = 0 Then
                Return l
            End If

            For Each item In lsbListbox.SelectedItems
                l.Add(item)
            Next

            Return l

        End Get
    End Property

    ''' <summary>
    ''' Returns an empty list at once when every entry is selected; otherwise it collects the
    ''' unselected entries in list order.
    ''' </summary>
    Public ReadOnly Property UnselectedItems As List(Of String)
        Get
            Dim l As New List(Of String)

            If lsbListbox.SelectedItems.Count = lsbListbox.Items.Count Then
                Return l
            End If

            For Each item In lsbListbox.Items

                If Not lsbListbox.SelectedItems.Contains(item) Then l.Add(item)
            Next

            Return l

        End Get
    End Property

    ''' <summary>
    ''' Double-click confirms only in single-selection mode, where it behaves like OK.
    ''' </summary>
    Private Sub lsbListbox_DoubleClick(sender As Object, e As EventArgs) Handles lsbListbox.DoubleClick

        If lsbListbox.SelectionMode = SelectionMode.One Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' An empty or cancelled InputBox returns "" and changes nothing. Otherwise the name is added
    ''' if new and then selected; in single mode this replaces the previous selection.
    ''' </summary>
    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click

        Dim st As String
        st = InputBox("Please enter a name to add to the list.", "Add item")

        If st = "" Then
            Exit Sub
        End If
        If Not lsbListbox.Items.Contains(st) Then
            lsbListbox.Items.Add(st)

        End If

        For idx = 0 To lsbListbox.Items.Count - 1
            If lsbListbox.Items(idx) = st Then
                lsbListbox.SetSelected(idx, True)
                Exit For
            End If
        Next

        OK_Button.Enabled = True

    End Sub

    ''' <summary>
    ''' Shared by both buttons: the sender decides whether every entry is selected or cleared.
    ''' </summary>
    Private Sub btnNone_Click(sender As Object, e As EventArgs) Handles btnNone.Click, btnAll.Click
        If lsbListbox.Items.Count = 0 Then Exit Sub

        For idx As Integer = 0 To lsbListbox.Items.Count - 1
            lsbListbox.SetSelected(idx, sender Is btnAll)
        Next

    End Sub

    ''' <summary>
    ''' Index is negative when there is no item to draw, so only the background is painted.
    ''' Highlighting uses an exact string match.
    ''' </summary>
    Private Sub lsbListbox_DrawItem(sender As Object, e As DrawItemEventArgs) Handles lsbListbox.DrawItem
        e.DrawBackground()
        If e.Index < 0 Then Exit Sub

        If nHighlight.Contains(lsbListbox.Items(e.Index).ToString()) Then

            ' Draw the text using brush created for highlighted items
            e.Graphics.DrawString(lsbListbox.Items(e.Index).ToString(), e.Font, highlightBrush, e.Bounds, StringFormat.GenericDefault)

        Else
            e.Graphics.DrawString(lsbListbox.Items(e.Index).ToString(), e.Font, normalBrush, e.Bounds, StringFormat.GenericDefault)

        End If

        e.DrawFocusRectangle()
    End Sub

    ''' <summary>
    ''' Releases the custom highlight brush, if any, together with the form.
    ''' </summary>
    Private Sub dlgSelectFromList_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        If highlightBrush IsNot Brushes.Black Then highlightBrush.Dispose()
    End Sub
End Class
End Namespace
