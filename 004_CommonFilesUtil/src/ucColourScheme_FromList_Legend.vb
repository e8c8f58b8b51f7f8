''' <summary>
''' Builds a legend of coloured, bordered labels, one per field of a ColourSchemeFromList,
''' optionally headed by a label showing the scheme's name. The constructor and UpdateColourScheme
''' settle on the scheme instance the control holds, then throw away every child control and rebuild
''' them through one of two AddFieldLabels overloads, horizontal or vertical, which also size the
''' control to fit. Every label shares one context menu. Its edit item raises
''' RequestEditColourScheme, and its copy item renders the labels to a bitmap on the clipboard. The
''' two Allow properties decide which items appear.
''' </summary>
Public Class ucColourScheme_FromList_Legend

    Private mp_bFormLoading As Boolean = True
    ''' <summary>
    ''' These are set only in the constructor and are passed to AddFieldLabels as field1 and field2
    ''' on every rebuild, so changing the layout needs a new control.
    ''' </summary>
    Private mp_bShowLabel As Boolean
    Private mp_bLabelAtTop As Boolean
    Private mp_backColour As Color

    Private mp_cs As ColourSchemeFromList
    ''' <summary>
    ''' This flag chooses both the layout overload in UpdateColourScheme and the way the clipboard
    ''' bounds are measured.
    ''' </summary>
    Private mp_bHorizontal As Boolean

    ''' <summary>
    ''' Both flags are read when the menu opens and again in the click handlers.
    ''' </summary>
    Private mp_bAllowEdit As Boolean = False
    Private mp_bAllowContextCopyToClipboard As Boolean = True

    Public Event RequestEditColourScheme(cs As ColourSchemeFromList)

    Public Sub New(ByVal cs_ As ColourSchemeFromList, ByVal bShowLabel_ As Boolean, ByVal bLabelAtTop_ As Boolean, ByVal backColour_ As Color, ByVal bHorizontal_ As Boolean)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mp_bShowLabel = bShowLabel_
        mp_bLabelAtTop = bLabelAtTop_
        mp_backColour = backColour_
        mp_bHorizontal = bHorizontal_

        ' Need to initialize
        If IsNothing(cs_) Then
            cs_ = New ColourSchemeFromList()
            cs_.Name = "ColourScheme"
        End If

        ' Highly dependednt on the Initialization procedure in the ColourScheme class.
        ' Make sure the two correspond.
        If cs_.Mappings.Count = 0 Then
            ' cs_ may still be the caller's own object here, so an empty scheme gets its default
            ' mappings in place before the control builds its own instance from it.
            cs_.InitializeDefaultMappings()
        End If

        ' From here on the control works on a separate instance, and UpdateColourScheme then
        ' builds the labels from it.
        mp_cs = New ColourSchemeFromList(cs_)
        UpdateColourScheme()
    End Sub
    Public Property AllowContextMenu_EditColourScheme() As Boolean
        Get
            Return mp_bAllowEdit
        End Get
        Set(value As Boolean)
            mp_bAllowEdit = value
        End Set
    End Property
    Public Property AllowContextMenu_CopyToClipboard() As Boolean
        Get
            Return mp_bAllowContextCopyToClipboard
        End Get
        Set(value As Boolean)
            mp_bAllowContextCopyToClipboard = value
        End Set
    End Property
    Public Sub UpdateColourScheme()
        UpdateColourScheme(mp_cs)
    End Sub
    Public Sub UpdateColourScheme(cs_ As ColourSchemeFromList)
        If IsNothing(cs_) Then Return

        ' A new instance is built only when the incoming scheme differs, so UpdateColourScheme()
        ' with no argument keeps the current mp_cs.
        If Not mp_cs.IsEqualTo(cs_) Then
            mp_cs = New ColourSchemeFromList(cs_)
        End If

        ' Disposing a child removes it from Controls, so the loop runs backwards to avoid skipping
        ' items.
        For i As Integer = Me.Controls.Count - 1 To 0 Step -1
            Me.Controls(i).Dispose()
        Next
        Me.Controls.Clear()

        If mp_bHorizontal Then
            Call AddFieldLabels(mp_bShowLabel, mp_bLabelAtTop, mp_backColour)
        Else
            Call AddFieldLabels(mp_bShowLabel, mp_backColour)
        End If

    End Sub
    Public ReadOnly Property GetFields() As List(Of String)
        Get
            If IsNothing(mp_cs) Then
                Return New List(Of String)
            ElseIf mp_cs.Mappings.Count = 0 Then
                Return New List(Of String)
            Else
                Return mp_cs.SortedFields
            End If
        End Get
    End Property
    Public ReadOnly Property GetColourScheme() As ColourSchemeFromList
        Get
            If IsNothing(mp_cs) Then
                Return New ColourSchemeFromList
            Else
                ' Callers get a new instance each time, so changing it does not alter the legend
                ' until it is passed back to UpdateColourScheme.
                Return New ColourSchemeFromList(mp_cs)
            End If
        End Get
    End Property

    ''' <summary>
    ''' This is the horizontal layout: field1 shows the name label, and field2 puts that label above
    ''' the row instead of at its left. Labels are placed left to right while xControl adds up their
    ''' widths. Example with the name on the left: a name 80 wide becomes 83, and fields 40 and 50
    ''' wide become 43 and 53, so the control is 179 by 23.
    ''' </summary>
    Private Sub AddFieldLabels(ByVal field1 As Boolean, ByVal field2 As Boolean, ByVal backColour As Color)

        Dim xControl As Integer = 0
        Dim yControl As Integer = 0
        Dim lblMaxWidth As Integer = 0
        Dim lblMaxHeight As Integer = 0


        ' Need to initialize
        If IsNothing(mp_cs) Then
            mp_cs = New ColourSchemeFromList()
            mp_cs.Name = "ColourScheme"
        End If

        ' Highly dependednt on the Initialization procedure in the ColourScheme class.
        ' Make sure the two correspond.
        If mp_cs.Mappings.Count = 0 Then
            mp_cs.InitializeDefaultMappings()
        End If

        Dim lblField1 As Label
        Dim lblWidth_orig As Integer


        ' Add the control name
        If field1 Then

            ' Add field 1 label
            lblField1 = New Label
            Controls.Add(lblField1)
            lblField1.AutoSize = True
            lblField1.BackColor = backColour
            lblField1.Text = mp_cs.Name
            lblField1.ContextMenuStrip = ctxMenu

            ' With the name on top, the row starts below it and its height counts toward the
            ' total. With the name on the left, it takes the row's first slot instead.
            If field2 Then
                yControl += lblField1.Height  ' field 1 and 2
                lblMaxHeight += lblField1.Height
            Else
                ' field 1 only

                lblWidth_orig = lblField1.Width
                ' The automatic width is read first and the fixed size is applied after, so the
                ' text gets 3 pixels of slack and the label matches the 23-pixel row height.
                lblField1.AutoSize = False

                lblField1.Height = 23
                lblField1.Width = lblWidth_orig + 3
                lblField1.TextAlign = ContentAlignment.MiddleCenter

                xControl += lblField1.Width
                lblMaxHeight = lblField1.Height

            End If
        End If

        ' Loop through fields and get the labels/colours
        Dim oFields As List(Of String) = mp_cs.SortedFields

        For n As Integer = 0 To oFields.Count - 1
            Dim lbl As New Label
            Me.Controls.Add(lbl)
            lbl.BackColor = mp_cs.GetColour(oFields(n), False)
            lbl.Text = oFields(n)
            lbl.AutoSize = True
            lbl.ContextMenuStrip = ctxMenu

            lblWidth_orig = lbl.Width
            lbl.AutoSize = False

            lbl.Height = 23
            lbl.Width = lblWidth_orig + 3

            ' First label sets height of the field
            If n = 0 And (field2 Or Not field1) Then
                lblMaxHeight += lbl.Height
            End If

            lbl.Top = yControl
            lbl.Left = xControl
            lbl.BorderStyle = BorderStyle.FixedSingle
            lbl.TextAlign = ContentAlignment.MiddleCenter
            lbl.Invalidate()

            xControl += lbl.Width


        Next n

        lblMaxWidth = xControl

        Me.Height = lblMaxHeight
        Me.Width = lblMaxWidth

    End Sub

    ''' <summary>
    ''' This is the vertical layout: an optional 20-pixel name label followed by one 23-pixel label
    ''' per field, stacked from the top. Here xControl holds the running top offset. Example: a name
    ''' plus three fields gives a height of 20 + 3 × 23 = 89.
    ''' </summary>
    Private Sub AddFieldLabels(ByVal field1 As Boolean, ByVal back As Color)

        Dim xControl As Integer = 0
        Dim yControl As Integer = 0
        Dim lblMaxWidth As Integer = 0
        Dim lblMaxHeight As Integer = 0

        ' Need to initialize
        If IsNothing(mp_cs) Then
            mp_cs = New ColourSchemeFromList()
            mp_cs.Name = "ColourScheme"
        End If

        ' Highly dependednt on the Initialization procedure in the ColourScheme class.
        ' Make sure the two correspond.
        If mp_cs.Mappings.Count = 0 Then
            mp_cs.InitializeDefaultMappings()
        End If


        Dim lblField1 As Label

        ' Add field 1 label
        If field1 Then
            lblField1 = New Label
            Controls.Add(lblField1)
            lblField1.AutoSize = True
            lblField1.Text = mp_cs.Name
            lblField1.ContextMenuStrip = ctxMenu

            Dim lblWidth_orig As Integer = lblField1.Width
            lblField1.AutoSize = False

            lblField1.Height = 20
            lblField1.Width = lblWidth_orig + 3


            lblField1.BackColor = back
            lblField1.TextAlign = ContentAlignment.MiddleCenter

            xControl += lblField1.Height
            lblMaxHeight += lblField1.Height

            lblMaxWidth = lblField1.Width
        End If

        ' Loop through fields and get the labels/colours
        Dim oFields As List(Of String) = mp_cs.SortedFields

        For n As Integer = 0 To oFields.Count - 1
            Dim lbl As New Label
            Me.Controls.Add(lbl)
            lbl.BackColor = mp_cs.GetColour(oFields(n), False)
            lbl.Text = oFields(n)
            lbl.AutoSize = True
            lbl.ContextMenuStrip = ctxMenu

            Dim lblWidth_orig As Integer = lbl.Width
            lbl.AutoSize = False

            lbl.Height = 23
            lbl.Width = lblWidth_orig + 3

            ' The widest label sets the control width, which the final loop then applies to every
            ' label.
            lblMaxWidth = Math.Max(lblMaxWidth, lbl.Width)
            lblMaxHeight += lbl.Height

            lbl.Top = xControl
            lbl.Left = 0
            lbl.BorderStyle = BorderStyle.FixedSingle
            lbl.TextAlign = ContentAlignment.MiddleCenter
            lbl.Invalidate()

            xControl += lbl.Height

        Next n

        Me.Height = lblMaxHeight
        Me.Width = lblMaxWidth

        ' set Anchor to Autosize
        For Each ctrl As Control In Me.Controls
            If TypeOf (ctrl) Is Label Then
                CType(ctrl, Label).Width = Me.Width
                CType(ctrl, Label).Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
            End If
        Next

    End Sub

    Private Sub ctxMenu_Opening(sender As Object,
        e As System.ComponentModel.CancelEventArgs) Handles ctxMenu.Opening

        ' Cancelling when both items are disabled keeps an empty menu from appearing.
        If Not mp_bAllowEdit And Not mp_bAllowContextCopyToClipboard Then
            e.Cancel = True
        Else
            mnuEditColourScheme.Visible = mp_bAllowEdit
            mnuCopyToClipboard.Visible = mp_bAllowContextCopyToClipboard
        End If

    End Sub

    '' colour scheme
    Private Sub mnuEditColourScheme_Click(sender As Object,
        e As System.EventArgs) Handles mnuEditColourScheme.Click

        If Not mp_bAllowEdit Then Return
        ' This passes mp_cs itself, unlike GetColourScheme, so a handler that edits it changes the
        ' scheme this control holds.
        RaiseEvent RequestEditColourScheme(mp_cs)

    End Sub

    Private Sub mnuCopyToClipboard_Click(sender As Object,
    e As System.EventArgs) Handles mnuCopyToClipboard.Click

        If Not mp_bAllowContextCopyToClipboard Then Exit Sub

        Dim rectCopy As New Rectangle

        ' Width runs to the rightmost label edge, and height runs to the lowest label edge.
        If mp_bHorizontal Then
            rectCopy.Location = New Point(0, 0)

            Dim w As Integer = 0
            Dim h As Integer = 0
            For Each ctrl As Control In Me.Controls
                If TypeOf (ctrl) Is Label Then

                    If ctrl.Left + ctrl.Width > w Then
                        w = ctrl.Left + ctrl.Width
                    End If
                    If ctrl.Top + ctrl.Height > h Then
                        h = ctrl.Top + ctrl.Height
                    End If



                End If
            Next
            rectCopy.Size = New Size(w, h)
        Else
            rectCopy.Location = New Point(0, 0)

            Dim w As Integer = 0
            Dim h As Integer = 0
            For Each ctrl As Control In Me.Controls
                If TypeOf (ctrl) Is Label Then

                    If ctrl.Top + ctrl.Height > h Then
                        h = ctrl.Top + ctrl.Height
                    End If
                    If ctrl.Width > w Then
                        w = ctrl.Width
                    End If

                End If
            Next
            rectCopy.Size = New Size(w, h)
        End If

        ' The rectangle starts at the origin, so DrawToBitmap captures only the area the labels
        ' cover.
        Dim bmpCopy As New Bitmap(rectCopy.Width, rectCopy.Height)


        DrawToBitmap(bmpCopy,
            rectCopy)

        Windows.Forms.Clipboard.SetImage(bmpCopy)
    End Sub

End Class
