''' <summary>
''' Shows a list of strings in a listbox, preselects given items and lets the caller read back the
''' selection after the dialog closes. Both constructors pass their arguments to initialize, which
''' merges the preselected items into the list, sorts it, fills the listbox and sets the selection
''' mode. The single-item constructor forces one-at-a-time selection. Optional Add and Delete
''' buttons edit the entries, and SetHighlightedItems switches to owner drawing so that chosen
''' entries appear in another colour. The bFirst flag stops the selection handler from changing OK
''' until initialize has finished, and after that OK follows whether anything is selected.
''' </summary>
Public Class dlgSelectFromList
    ''' <summary>
    ''' Stays True while initialize selects entries, so lsbListbox_SelectedIndexChanged ignores
    ''' those events.
    ''' </summary>
    Dim bFirst As Boolean = True
    ''' <summary>
    ''' Entries whose text is in this list are drawn with HighLightBrush once owner drawing is on,
    ''' and it stays empty until SetHighlightedItems runs.
    ''' </summary>
    Dim SelList As List(Of String) = New List(Of String)
    ''' <summary>
    ''' Starts as the shared Brushes.Black, which is never disposed here; only brushes made by
    ''' SetHighlightedItems are released.
    ''' </summary>
    Dim HighLightBrush As Brush = Brushes.Black
    Dim ForeBrush As Brush = Brushes.Black
    ''' <summary>
    ''' When non-empty, text typed into the Add prompt is checked against these characters.
    ''' </summary>
    Dim _validChars As String = ""
    Public Sub New(ByVal AllItems As List(Of String), _
                   ByVal selItem As String, _
                   bAllowAddItem As Boolean, _
                   bAllowDeleteItem As Boolean, _
                   ByVal title As String)
        InitializeComponent()
        ' Wraps the one preselected item in a list so that both constructors share initialize,
        ' passing True for single selection.
        Dim sels As New List(Of String)
        sels.Add(selItem)
        initialize(AllItems, sels, True, bAllowAddItem, bAllowDeleteItem, title)
    End Sub
    Public Sub New(ByVal AllItems As List(Of String), _
                   ByVal selItems As List(Of String), _
                   bAllowAddItem As Boolean, _
                   bAllowDeleteItem As Boolean, _
                   ByVal title As String)
        InitializeComponent()
        ' False gives MultiSimple mode and shows the All and None buttons.
        initialize(AllItems, selItems, False, bAllowAddItem, bAllowDeleteItem, title)
    End Sub
    Private Sub initialize(ByVal AllItems As List(Of String), _
                           ByVal selItems As List(Of String), _
                           ByVal SingleSelection As Boolean, _
                           bAllowAddItem As Boolean, _
                           bAllowDeleteItem As Boolean, _
                           ByVal title As String)
        Text = title
        If IsNothing(AllItems) Then AllItems = New List(Of String)
        If IsNothing(selItems) Then selItems = New List(Of String)
        btnAdd.Visible = bAllowAddItem
        btnDelete.Visible = bAllowDeleteItem
        ' With no items, OK starts disabled.
        If IsNothing(AllItems) OrElse (AllItems.Count = 0) Then
            OK_Button.Enabled = False
        End If
        btnAll.Visible = Not SingleSelection
        btnNone.Visible = Not SingleSelection
        If SingleSelection Then
            lsbListbox.SelectionMode = SelectionMode.One
        Else
            lsbListbox.SelectionMode = SelectionMode.MultiSimple
        End If
        ' Preselected items missing from AllItems are appended so they can show as selected, and
        ' blanks are skipped. For example, AllItems {"b","a"} with selItems {"c"} becomes
        ' {"a","b","c"} after the sort.
        For Each item As String In selItems
            If item = "" Then Continue For
            If AllItems.Contains(item) Then Continue For
            AllItems.Add(item)
        Next

        AllItems.Sort()
        For Each item As String In AllItems
            If item = "" Then Continue For
            lsbListbox.Items.Add(item)
        Next
        AutosizeListBoxColumns(lsbListbox)
        ' Selection is matched by text. In single mode only the first match is selected.
        For i As Integer = 0 To lsbListbox.Items.Count - 1
            If selItems.Contains(lsbListbox.Items(i)) Then
                lsbListbox.SetSelected(i, True)
                If SingleSelection Then Exit For
            End If
        Next
        ' In single mode there is always a selection when entries exist, and it defaults to the
        ' first sorted entry.
        If SingleSelection AndAlso (lsbListbox.Items.Count > 0) AndAlso (lsbListbox.SelectedItems.Count = 0) Then lsbListbox.SetSelected(0, True)
        ' Cleared only here, so later selection changes update OK. The next line sets OK for the
        ' starting state and overrides the earlier disable.
        bFirst = False
        OK_Button.Enabled = (lsbListbox.SelectedItems.Count > 0)
    End Sub

    WriteOnly Property ValidChars As String
        Set(value As String)
            _validChars = value
        End Set
    End Property

    WriteOnly Property ListFontSize As Single

        Set(NewFontSize As Single)
            Try
                ' If the new font cannot be created, the exception is swallowed and the current
                ' font stays.
                lsbListbox.Font = New Font(lsbListbox.Font.FontFamily, NewFontSize)
            Catch ex As Exception
            End Try
        End Set
    End Property

    Public Sub SetHighlightedItems(ByVal items As List(Of String), foreCol As Color)
        ' Copies the input, so later changes to the caller's list do not change the highlighting.
        SelList = New List(Of String)
        For Each item As String In items
            SelList.Add(item)
        Next
        ' Releases a brush made by an earlier call before replacing it.
        If HighLightBrush IsNot Brushes.Black Then HighLightBrush.Dispose()
        HighLightBrush = New SolidBrush(foreCol)
        ' Owner drawing is needed for lsbListbox_DrawItem to run and apply the colour.
        lsbListbox.DrawMode = Windows.Forms.DrawMode.OwnerDrawFixed
        lsbListbox.Invalidate()
    End Sub

    ReadOnly Property SelectedSingleItem As String
        Get
            ' With nothing selected, this falls back to the first entry; an empty list gives Nothing.
            If lsbListbox.Items.Count = 0 Then Return Nothing
            If lsbListbox.SelectedItems.Count = 0 Then Return lsbListbox.Items(0)
            Return lsbListbox.SelectedItems(0)
        End Get
    End Property

    ReadOnly Property SelectedItems As List(Of String)
        Get
            ' Returns a new list, so callers can change it without touching the listbox.
            Dim s As New List(Of String)
            If lsbListbox.SelectedItems.Count = 0 Then Return s
            For Each item As String In lsbListbox.SelectedItems
                s.Add(item)
            Next
            Return s
        End Get
    End Property
    ReadOnly Property UnselectedItems As List(Of String)
        Get
            Dim s As New List(Of String)
            ' When every entry is selected, including both counts being zero, the result is empty
            ' and no scan is done.
            If lsbListbox.Items.Count = lsbListbox.SelectedItems.Count Then Return s
            For Each item As String In lsbListbox.Items
                If lsbListbox.SelectedItems.Contains(item) Then Continue For
                s.Add(item)
            Next
            Return s
        End Get
    End Property
    ReadOnly Property AllItems As List(Of String)
        Get
            Dim s As New List(Of String)
            If lsbListbox.Items.Count = 0 Then Return s
            For Each item As String In lsbListbox.Items
                s.Add(item)
            Next
            Return s
        End Get
    End Property

    Private Sub lsbListbox_DoubleClick(sender As Object, e As EventArgs) Handles lsbListbox.DoubleClick
        ' Double-click closes with OK only in single-selection mode.
        If lsbListbox.SelectionMode = SelectionMode.One Then
            DialogResult = Windows.Forms.DialogResult.OK
            Close()
        End If
    End Sub

    Private Sub OK_Button_Click(sender As System.Object, e As System.EventArgs) Handles OK_Button.Click
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As System.Object, e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        Dim s As String = InputBox("Add a new item ===>", "Add item...")
        ' An empty answer, including a cancelled prompt, leaves the list unchanged.
        If s = "" Then Exit Sub
        If _validChars <> "" Then
            If HasIllegalCharacter(s, _validChars) Then
                Dim result As MsgBoxResult = MsgBox("The following character(s) are not supported:" + vbNewLine + GetIllegalCharactersForDisplay(s, _validChars), MsgBoxStyle.Exclamation, "Error")
                Exit Sub
            End If
        End If
        ' Text that already exists is not added twice; the loop below selects the matching entry
        ' instead.
        If lsbListbox.Items.Contains(s) = False Then lsbListbox.Items.Add(s)
        For i As Integer = 0 To lsbListbox.Items.Count - 1
            If lsbListbox.Items(i) = s Then
                lsbListbox.SetSelected(i, True)
                Exit For
            End If
        Next
        OK_Button.Enabled = True
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        If lsbListbox.Items.Count = 0 OrElse lsbListbox.SelectedItems.Count = 0 Then
            Dim result As MsgBoxResult = MsgBox("No item is selected for the deletion. Please make a selection first.", MsgBoxStyle.Information, "Delete...")
            Exit Sub
        End If
        ' The selected items are copied first, because removing entries while enumerating
        ' SelectedItems would change that collection during the loop.
        Dim items As New List(Of String)
        For Each item As String In lsbListbox.SelectedItems
            items.Add(item)
        Next
        For Each item As String In items
            lsbListbox.Items.Remove(item)
        Next
        ' Set after the removals, so OK ends enabled even if nothing is still selected.
        OK_Button.Enabled = True
    End Sub

    ''' <summary>
    ''' One handler serves both buttons, and the sender decides whether each entry is selected (All)
    ''' or cleared (None).
    ''' </summary>
    Private Sub btnAll_Click(sender As Object, e As EventArgs) Handles btnAll.Click, btnNone.Click
        If lsbListbox.Items.Count = 0 Then Exit Sub
        For i As Integer = 0 To lsbListbox.Items.Count - 1
            lsbListbox.SetSelected(i, sender Is btnAll)
        Next
    End Sub

    Private Sub lsbListbox_DrawItem(sender As Object, e As System.Windows.Forms.DrawItemEventArgs) Handles lsbListbox.DrawItem
        e.DrawBackground()
        ' Index is negative when there is no entry to draw, so only the background is painted.
        If e.Index < 0 Then Exit Sub
        ' Matching is by displayed text, so every entry whose text is in SelList gets the
        ' highlight brush.
        If SelList.Contains(lsbListbox.Items.Item(e.Index).ToString()) Then
            e.Graphics.DrawString(lsbListbox.Items.Item(e.Index).ToString(), e.Font, HighLightBrush, e.Bounds, StringFormat.GenericDefault)
        Else
            e.Graphics.DrawString(lsbListbox.Items.Item(e.Index).ToString(), e.Font, ForeBrush, e.Bounds, StringFormat.GenericDefault)
        End If
        e.DrawFocusRectangle()
    End Sub

    Private Sub lsbListbox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lsbListbox.SelectedIndexChanged
        If bFirst Then Exit Sub
        OK_Button.Enabled = lsbListbox.SelectedItems.Count > 0
    End Sub

    Private Sub dlgSelectFromList_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        ' Disposes a brush made by SetHighlightedItems when the form is disposed.
        If HighLightBrush IsNot Brushes.Black Then HighLightBrush.Dispose()
    End Sub
End Class
