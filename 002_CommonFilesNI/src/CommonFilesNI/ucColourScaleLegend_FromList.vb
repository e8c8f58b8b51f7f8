' Builds a colour-scale legend as a row or column of coloured labels, one per field string,
' optionally with a label showing the scale's variable name. The constructor stores the layout
' flags once, then UpdateColourScheme rebuilds every child label from the current scheme and
' fields and hands off to the horizontal or vertical layout routine, which also sizes the control
' to fit. The stored scheme and fields are shared by the getter properties, the context-menu
' handlers and the one-argument UpdateColourScheme overload, which reuses the last fields array. A
' context menu on every label can raise RequestEditColourScheme for the host or copy a picture of
' the legend to the clipboard, each allowed by its own property.
Namespace CommonFilesNI
Public Class ucColourScaleLegend_FromList

    Private _bShowLegend As Boolean = True
    Private _bShowLabel As Boolean
    Private _bLabelAtTop As Boolean
    Private _backColour As Drawing.Color
    Private _fields() As String
    ''' <summary>
    ''' Kept by reference as passed in; GetColourScheme hands out a Copy of it, while the edit event
    ''' passes this stored object itself.
    ''' </summary>
    Private _hColSch As clNICustomColourScale
    Private _bHorizontal As Boolean

    ''' <summary>
    ''' All layout flags are fixed here; later updates can change only the scheme and fields, not
    ''' orientation, label position or back colour.
    ''' </summary>
    Public Sub New(custCol_ As clNICustomColourScale, bShowLabel_ As Boolean, bLabelAtTop_ As Boolean, backColour_ As Drawing.Color, fields_() As String, bHorizontal_ As Boolean)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        If IsNothing(fields_) Then
            ' With no fields, the flags keep their defaults and no labels are built, so the
            ' control stays empty until UpdateColourScheme is called.
            Exit Sub
        End If


        _bShowLabel = bShowLabel_
        _bLabelAtTop = bLabelAtTop_
        _backColour = backColour_
        _bHorizontal = bHorizontal_

        UpdateColourScheme(custCol_, fields_)

    End Sub

    ''' <summary>
    ''' Raised only from the context menu; the host is expected to handle the editing and then call
    ''' UpdateColourScheme with the result.
    ''' </summary>
    Public Event RequestEditColourScheme(custCol_ As clNICustomColourScale, fields_() As String)

    ''' <summary>
    ''' Checked both when the menu opens and again in the click handler.
    ''' </summary>
    Public Property AllowContextMenu_EditColourScheme As Boolean = False
    Public Property AllowContextMenu_CopyToClipboard As Boolean = True

    ''' <summary>
    ''' Reuses the fields from the last update, so this suits a scheme change whose colour count
    ''' still matches the existing labels.
    ''' </summary>
    Public Sub UpdateColourScheme(custCol_ As clNICustomColourScale)
        UpdateColourScheme(custCol_, _fields)
    End Sub

    ''' <summary>
    ''' Returns tha assigned fields array (copy). Returns nothing if not assigned.
    ''' </summary>
    Public ReadOnly Property GetFields() As Object
        Get
            If IsNothing(_fields) Then
                Return Nothing
            Else
                ' UBound gives the last index, so the new array has the same length as _fields;
                ' with three fields, UBound is 2 and f has three slots.
                Dim f(UBound(_fields)) As String
                Array.Copy(_fields, f, _fields.Length)
                Return f

            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns this legend's clNICustomColourScale object. Returns nothing if not assigned.
    ''' </summary>
    Public ReadOnly Property GetColourScheme As clNICustomColourScale
        Get
            If IsNothing(_hColSch) Then
                Return Nothing
            Else
                Return _hColSch.Copy

            End If
        End Get
    End Property

    ''' <summary>
    ''' Callers must supply a scheme able to give a colour for each index from 0 up to
    ''' UBound(fields_), because GetColor is called once per field.
    ''' </summary>
    Public Sub UpdateColourScheme(custCol_ As clNICustomColourScale, fields_() As String)

        _fields = fields_
        _hColSch = custCol_

        ' Disposing a child removes it from Controls, so walking backwards keeps the remaining
        ' indexes valid; the Clear afterwards empties anything still listed.
        For i As Integer = Me.Controls.Count - 1 To 0 Step -1
            Me.Controls(i).Dispose()
        Next
        Me.Controls.Clear()

        ' _bLabelAtTop only affects the horizontal layout; the vertical layout always puts the
        ' name label above the colours.
        If _bHorizontal Then
            subCreateUIControls(custCol_, _bShowLabel, _bLabelAtTop, _backColour, _fields)
        Else
            subCreateUIControls_Vertical(custCol_, _bShowLabel, _backColour, _fields)

        End If

    End Sub

    ''' <summary>
    ''' Lays the colour labels left to right. The name label, if shown, is never moved, so it sits
    ''' at (0,0) either above the row or as the row's first cell.
    ''' </summary>
    Private Sub subCreateUIControls(custCol_ As clNICustomColourScale, bShowLabel_ As Boolean, bLabelAtTop_ As Boolean,
                                           defBackColour_ As Drawing.Color, fields_() As String)

        Dim totalHeight As Integer = 0
        Dim totalWidth As Integer = 0
        Dim totalWidthData As Integer = 0
        Dim totalHeightData As Integer = 0

        If bShowLabel_ Then

            Dim thisLabel As New Label
            Controls.Add(thisLabel)

            thisLabel.AutoSize = True
            thisLabel.BackColor = defBackColour_
            thisLabel.Text = custCol_.VariableName
            thisLabel.ContextMenuStrip = ctxMenu

            ' A name label on top pushes every colour label down by its auto-sized height and
            ' makes the control at least as wide as that label.
            If bLabelAtTop_ Then

                totalHeight = totalHeight + thisLabel.Height
                totalHeightData = totalHeightData + thisLabel.Height
                totalWidthData = thisLabel.Width

            Else
                ' A name label at the left takes the same 23-pixel height as the colour cells, and
                ' the colour row starts after it; for a 40-pixel-wide name, the first cell starts
                ' at Left 43.
                Dim labThisWidth As Integer = thisLabel.Width
                thisLabel.AutoSize = False
                thisLabel.Height = 23
                thisLabel.Width = labThisWidth + 3
                thisLabel.TextAlign = ContentAlignment.MiddleCenter
                totalWidth = totalWidth + thisLabel.Width
                totalHeightData = thisLabel.Height

            End If

        End If

        ' Each colour label is first auto-sized to measure its text, then fixed at 23 high and 3
        ' pixels wider than the measured text width.
        If Not IsNothing(fields_) Then

            'Make a label for every colour in values array
            Dim numFields As Integer = UBound(fields_)
            For i As Integer = 0 To numFields
                Dim thisLabel As New Label
                Controls.Add(thisLabel)

                thisLabel.BackColor = custCol_.GetColor(i)
                thisLabel.Text = fields_(i)
                thisLabel.AutoSize = True
                thisLabel.ContextMenuStrip = ctxMenu
                Dim labThisWidth As Integer = thisLabel.Width
                thisLabel.AutoSize = False
                thisLabel.Height = 23
                thisLabel.Width = labThisWidth + 3

                ' A name label at the left has already set the data height to 23, so the first
                ' cell adds its height only when the name is on top or absent; cells share one
                ' row, so only one is counted.
                If i = 0 And (bLabelAtTop_ Or (Not bShowLabel_)) Then
                    totalHeightData = totalHeightData + thisLabel.Height
                End If

                ' totalHeight is zero unless the name label sits on top, in which case every cell
                ' starts just below it.
                thisLabel.Top = totalHeight

                thisLabel.Left = totalWidth
                thisLabel.BorderStyle = BorderStyle.FixedSingle
                thisLabel.TextAlign = ContentAlignment.MiddleCenter
                thisLabel.Invalidate()
                totalWidth = totalWidth + thisLabel.Width
            Next
        End If
        ' Width is the wider of the top name label and the full row of cells; a 60-pixel name over
        ' two 30-pixel cells gives 60.
        totalWidthData = Math.Max(totalWidthData, totalWidth)

        Me.Height = totalHeightData
        Me.Width = totalWidthData

    End Sub

    ''' <summary>
    ''' Stacks the colour labels top to bottom under an optional 20-pixel name label, then stretches
    ''' every label to the widest one.
    ''' </summary>
    Private Sub subCreateUIControls_Vertical(custCol_ As clNICustomColourScale, bShowLabel_ As Boolean,
                                           defBackColour_ As Drawing.Color, fields_() As String)

        Dim totalHeight As Integer = 0
        ' labHeight is the running Top for the next colour label; it starts at zero and moves
        ' below the name label when one is shown.
        Dim labHeight As Integer = totalHeight
        Dim totalWidth As Integer = 0
        Dim totalHeightData As Integer = 0
        Dim totalWidthData As Integer = 0

        If bShowLabel_ Then

            Dim thisLabel As New Label
            Controls.Add(thisLabel)

            thisLabel.AutoSize = True
            thisLabel.Text = custCol_.VariableName
            thisLabel.ContextMenuStrip = ctxMenu
            Dim labThisWidth As Integer = thisLabel.Width
            thisLabel.AutoSize = False
            thisLabel.Height = 20
            thisLabel.Width = labThisWidth + 3
            thisLabel.BackColor = defBackColour_
            thisLabel.TextAlign = ContentAlignment.MiddleCenter
            totalHeight = totalHeight + thisLabel.Height
            labHeight = totalHeight
            totalHeightData = totalHeightData + thisLabel.Height
            totalWidthData = thisLabel.Width

        End If

        If Not IsNothing(fields_) Then

            'Make a label for every colour in values array
            Dim numFields As Integer = UBound(fields_)
            For i As Integer = 0 To numFields
                Dim thisLabel As New Label
                Controls.Add(thisLabel)

                thisLabel.BackColor = custCol_.GetColor(i)
                thisLabel.Text = fields_(i)
                thisLabel.AutoSize = True
                thisLabel.ContextMenuStrip = ctxMenu
                Dim labThisWidth As Integer = thisLabel.Width
                thisLabel.AutoSize = False
                thisLabel.Height = 23
                thisLabel.Width = labThisWidth + 3

                totalWidthData = Math.Max(totalWidthData, thisLabel.Width)
                totalHeightData = totalHeightData + thisLabel.Height

                ' With a name label and three cells, Tops are 20, 43 and 66 and the control height
                ' is 20 + 3 × 23 = 89.
                thisLabel.Top = labHeight
                thisLabel.Left = 0
                thisLabel.BorderStyle = BorderStyle.FixedSingle
                thisLabel.TextAlign = ContentAlignment.MiddleCenter
                thisLabel.Invalidate()
                labHeight = labHeight + thisLabel.Height
            Next
        End If

        Me.Height = totalHeightData
        Me.Width = totalWidthData

        ' Making all labels the control's width gives an even column; the right anchor keeps them
        ' filling the width if the control is resized later.
        For Each x As Control In Me.Controls
            If TypeOf x Is Label Then
                CType(x, Label).Width = Me.Width
                CType(x, Label).Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
            End If
        Next

    End Sub

    ''' <summary>
    ''' When both menu items are disallowed the menu is cancelled, so no empty menu appears;
    ''' otherwise only the allowed items are shown.
    ''' </summary>
    Private Sub ctxMenu_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ctxMenu.Opening

        If (Not AllowContextMenu_EditColourScheme) And (Not AllowContextMenu_CopyToClipboard) Then
            e.Cancel = True
        Else

            mnuEditColourScheme.Visible = AllowContextMenu_EditColourScheme
            mnuCopyToClipboard.Visible = AllowContextMenu_CopyToClipboard

        End If

    End Sub

    Private Sub mnuEditColourScheme_Click(sender As Object, e As EventArgs) Handles mnuEditColourScheme.Click
        If Not AllowContextMenu_EditColourScheme Then
            Exit Sub
        End If

        ' Passes the stored scheme and fields array themselves, not the copies returned by
        ' GetColourScheme and GetFields.
        RaiseEvent RequestEditColourScheme(_hColSch, _fields)
    End Sub

    Private Sub mnuCopyToClipboard_Click(sender As Object, e As EventArgs) Handles mnuCopyToClipboard.Click
        If Not AllowContextMenu_CopyToClipboard Then
            Exit Sub
        End If

        ' The capture area is worked out from the labels' positions instead of the control's size,
        ' starting at the top-left corner.
        Dim bds As New Rectangle

        If _bHorizontal Then

            bds.Location = New Point(0, 0)

            'Calculate approximate size
            Dim wd As Integer = 0
            Dim hg As Integer = 0
            For Each x As Control In Me.Controls
                If TypeOf x Is Label Then
                    ' Cells sit side by side, so the width is the furthest right edge and the
                    ' height the lowest bottom edge, which takes in a name label placed on top.
                    If x.Left + x.Width > wd Then
                        wd = x.Left + x.Width
                    End If
                    If x.Top + x.Height > hg Then
                        hg = x.Top + x.Height
                    End If
                End If
            Next

            bds.Size = New Size(wd, hg)
        Else
            bds.Location = New Point(0, 0)

            'Calculate approximate size
            Dim wd As Integer = 0
            Dim hg As Integer = 0
            For Each x As Control In Me.Controls
                If TypeOf x Is Label Then
                    If x.Top + x.Height > hg Then
                        hg = x.Top + x.Height
                    End If
                    ' Every vertical label starts at Left 0, so the widest label gives the width,
                    ' and the lowest bottom edge gives the height.
                    If x.Width > wd Then
                        wd = x.Width
                    End If
                End If
            Next

            bds.Size = New Size(wd, hg)

        End If


        ' The control renders itself into a bitmap the size of the computed area, and that image
        ' is put on the clipboard.
        Dim hBmp As New Bitmap(bds.Width, bds.Height)
        Me.DrawToBitmap(hBmp, bds)
        Clipboard.SetImage(hBmp)

    End Sub

End Class
End Namespace
