' Draws a movable colour legend box onto a NationalInstruments ScatterGraph and handles its
' dragging, position, font size and right-click menu. Show copies the labels and colours in; Draw,
' given the graph's Graphics, measures the text and sizes the box. It then places the box by
' mOffset relative to an anchor 10 px inside the graph's right edge and vertically centred,
' records mBounds and paints it. HitTest, the drag methods and LocationPctg all work from mBounds
' and mOffset, so they reflect the last Draw. Show must run before Draw, because Draw reads the
' label list that Show creates. Most setters raise RequestRedraw for the host to repaint, but drag
' moves and Highlighted do not, and Draw never checks Visible itself.
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports System.Drawing.Imaging
Imports System.Drawing.Printing

Namespace CommonFilesNI
Public Class clNiGraph_Legend

    ''' <summary>
    ''' Only the graph's Width and Height are read here; they define the anchor that mOffset and the
    ''' TopLeft conversions are measured from.
    ''' </summary>
    Private mGraph As NationalInstruments.UI.WindowsForms.ScatterGraph

    Private mVisible As Boolean = False ' Visible
    Private mHeader As String = ""
    ''' <summary>
    ''' Parallel to mColours and stays Nothing until the first Show; after a successful Show both
    ''' lists have the same length.
    ''' </summary>
    Private mLabels As List(Of String) ' Labels
    Private mColours As List(Of Color) ' Colours
    Private mInterpolate As Boolean = False ' Interpolate legend or discrete list?
    Private mShowAsList As Boolean = False ' True - display as a list of discrete entries; False - display labels as boundaries between colour bands
    Private mFontPtSize As Single = 10.0F
    ''' <summary>
    ''' Both fonts are rebuilt, and the previous ones disposed, whenever LabelFontSize is set.
    ''' </summary>
    Private mLabelFont As Font = New Font(New FontFamily(A.h.db(507)), 10.0F, FontStyle.Regular, GraphicsUnit.Point)
    Private mHeaderFont As Font = New Font(New FontFamily(A.h.db(507)), 12.0F, FontStyle.Bold, GraphicsUnit.Point)
    Private mTextBrush As SolidBrush = New SolidBrush(Color.Black)

    Private mBounds As RectangleF ' Bounds of the legend box, in screen coordinates, relative to the graph
    ''' <summary>
    ''' Shift of the box from its anchor; (0,0) leaves it 10 px inside the right edge and vertically
    ''' centred.
    ''' </summary>
    Private mOffset As PointF = New PointF(0.0, 0.0)

    Private mDefaultOffset As PointF = PointF.Empty ' Default relative offset to top-right of graph (legend can shift down if exceed length vertically)
    Private mDefaultOffsetSet As Boolean = False ' Default offset has been taken from a Draw
    Private mHighlighted As Boolean = False ' Legend currently highlighted (following move by user)
    ''' <summary>
    ''' Requested right-aligned position from Show; the next Draw converts it into mOffset once and
    ''' then clears it.
    ''' </summary>
    Private mInitPosition As PointF = PointF.Empty
    Private mDragging As Boolean = False ' Dragging is in progress

    Private ctxLegend As ContextMenu
    Private mnuReset As MenuItem
    Private mnuOptions As MenuItem
    Private mnuFontSize As MenuItem
    Private mnuSeparator As MenuItem
    Private mnuHide As MenuItem

    ' RELATES TO DRAGGING / MOVING:
    Private mDragRef As PointF
    ''' <summary>
    ''' Offset at drag start, restored by CancelClickDrag; mDragRef is the mouse point that the drag
    ''' deltas are measured from.
    ''' </summary>
    Private mDragOrigOffset As PointF

    ''' <summary>
    ''' RequestRedraw is raised after most state changes; this class never repaints the graph
    ''' itself.
    ''' </summary>
    Public Event RequestRedraw()
    Public Event RequestShowOptions()
    Public Event LegendHidden()

    ''' <summary>
    ''' Builds the context menu in the order options, font size, reset, separator, hide, and wires
    ''' each item to its handler.
    ''' </summary>
    Public Sub New(ByVal gr_ As NationalInstruments.UI.WindowsForms.ScatterGraph)

        mGraph = gr_

        mnuOptions = New MenuItem()
        mnuReset = New MenuItem()
        mnuFontSize = New MenuItem()
        mnuSeparator = New MenuItem()
        mnuHide = New MenuItem()

        ctxLegend = New ContextMenu()
        ctxLegend.MenuItems.AddRange(New MenuItem() {mnuOptions, mnuFontSize, mnuReset, mnuSeparator, mnuHide})

        mnuOptions.Text = A.h.db(522)

        ' Every font-size item shares one Click handler, which later parses the item's own Text as
        ' the point size.
        For Each ss In New String() {A.h.db(537), A.h.db(540), A.h.db(543), A.h.db(546), A.h.db(549), A.h.db(554), A.h.db(559), A.h.db(564), A.h.db(569), A.h.db(574), A.h.db(579), A.h.db(584), A.h.db(589), A.h.db(594), A.h.db(599), A.h.db(604), A.h.db(609), A.h.db(614), A.h.db(619), A.h.db(624), A.h.db(629)}
            Dim mFontSize As New MenuItem()
            mFontSize.Name = A.h.db(636) + ss
            mFontSize.Text = ss
            mnuFontSize.MenuItems.Add(mFontSize)
            AddHandler mFontSize.Click, AddressOf mnuFontSizeItem_Click
        Next
        mnuFontSize.Text = A.h.db(667)

        mnuReset.Text = A.h.db(676)
        mnuSeparator.Text = A.h.db(687)
        mnuHide.Text = A.h.db(690)

        ' EVENT HANDLERS
        AddHandler ctxLegend.Popup, AddressOf ctxLegend_Popup
        AddHandler mnuOptions.Click, AddressOf mnuOptions_Click
        AddHandler mnuHide.Click, AddressOf mnuHide_Click
        AddHandler mnuReset.Click, AddressOf mnuReset_Click

    End Sub

    ''' <summary>
    ''' Sizes the box from the measured text, positions it, stores mBounds and paints it; mLabels
    ''' must be set by Show, and in band mode it must hold at least one label.
    ''' </summary>
    Public Sub Draw(ByVal GFX As Graphics)

        If IsNothing(GFX) Then Exit Sub

        Dim boxHeaderDimensions As New Size()
        Dim boxLegendDimensions As New Size()
        Dim colourBoxDimensions As Size

        ' Get optimum boxHeader height
        If mHeader <> "" Then
            ' With no header, the header size stays 0x0 and adds nothing to the box.
            Dim sizeEstHeader As SizeF = GFX.MeasureString(mHeader, mHeaderFont)
            boxHeaderDimensions = New Size(CInt(sizeEstHeader.Width), CInt(sizeEstHeader.Height))
        End If

        ' Get optimum boxLegend height and width
        For af = 0 To mLabels.Count - 1
            ' The row height comes from the tallest label and the text column width from the
            ' widest label.
            Dim sizeEst As SizeF = GFX.MeasureString(mLabels(af), mLabelFont)
            If sizeEst.Width > boxLegendDimensions.Width Then boxLegendDimensions.Width = CInt(sizeEst.Width)
            If sizeEst.Height > boxLegendDimensions.Height Then boxLegendDimensions.Height = CInt(sizeEst.Height)
        Next
        ' Padding added to each row; list mode adds 2 more so stacked swatches are taller.
        Dim strokeHeight As Integer = 2
        If mShowAsList Then strokeHeight += 2
        boxLegendDimensions.Height += strokeHeight
        ' Rounding to even lets band mode split each row into two equal integer halves that add up
        ' to exactly one row.
        If boxLegendDimensions.Height Mod 2 <> 0 Then boxLegendDimensions.Height += 1

        ' The swatch is about 1.62 times as wide as it is tall; for example, an 18 px row gives
        ' CInt(29.16) = 29 px.
        colourBoxDimensions = New Size(CInt(boxLegendDimensions.Height * 1.62), boxLegendDimensions.Height)
        Dim textGap As Integer = 5
        ' Worked example: three 40x15 labels, no header, band mode give a row of 17, rounded to
        ' 18, and a 29 px swatch, so the box is 40+29+15 = 84 wide and 3*18+15 = 69 tall.
        Dim boxDimensions As New Size(Math.Max(boxHeaderDimensions.Width, boxLegendDimensions.Width + colourBoxDimensions.Width) + 3 * textGap, boxHeaderDimensions.Height + mLabels.Count * boxLegendDimensions.Height + If(mShowAsList, 1, 3) * textGap)
        If mShowAsList Then boxDimensions.Height += textGap

        Dim legendTopLeft As PointF
        ' This loop runs at most twice: a pending mInitPosition is turned into mOffset, and the
        ' position is then recomputed from that new offset.
        While True
            ' Original: Top-left; New: Top-right
            legendTopLeft = New PointF(mGraph.Width + mOffset.X - boxDimensions.Width - 10, (mGraph.Height - boxDimensions.Height) / 2 + mOffset.Y)
            mBounds = New RectangleF(legendTopLeft, boxDimensions)
            If mInitPosition.IsEmpty Then Exit While
            ' mBounds must already hold the new size here, because the TopLeft setter uses
            ' mBounds.Width and Height to derive the offset; it also raises RequestRedraw while
            ' drawing.
            TopLeft = New PointF(mInitPosition.X - mBounds.Width, mInitPosition.Y)
            mInitPosition = PointF.Empty
        End While
        ' The first offset seen while no default is held becomes the reset target. A zero offset
        ' is kept as the default once taken, so a later Draw does not replace it.
        If Not mDefaultOffsetSet Then
            mDefaultOffset = mOffset
            mDefaultOffsetSet = True
        End If

        Using bgBrush As New SolidBrush(Color.White)
            GFX.FillRectangle(bgBrush, mBounds)
        End Using
        ' A highlighted legend gets a 2 px border instead of 1 px.
        Using borderPen As New Pen(Color.Black, If(mHighlighted, 2, 1))
            GFX.DrawRectangle(borderPen, New Rectangle(CInt(mBounds.X), CInt(mBounds.Y), CInt(mBounds.Width), CInt(mBounds.Height)))
        End Using

        legendTopLeft.X += textGap
        legendTopLeft.Y += textGap
        If mHeader <> "" Then
            GFX.DrawString(mHeader, mHeaderFont, mTextBrush, legendTopLeft)
            legendTopLeft.Y += boxHeaderDimensions.Height
        End If

        ' Band mode treats labels as boundaries: each swatch starts half a row below one label and
        ' ends half a row below the next, so N labels give N-1 swatches.
        If Not mShowAsList Then
            Dim boxHeight_Half As Integer = CInt(boxLegendDimensions.Height / 2)
            For af = 0 To mLabels.Count - 2
                GFX.DrawString(mLabels(af), mLabelFont, mTextBrush, New PointF(legendTopLeft.X + colourBoxDimensions.Width + textGap, legendTopLeft.Y + strokeHeight / 2))
                legendTopLeft.Y += boxHeight_Half
                If mInterpolate Then
                    Dim clLower As Color = mColours(af)
                    Dim clUpper As Color = mColours(af + 1)
                    ' In this case the gradient runs top to bottom from colour af to colour af+1,
                    ' so mColours(0) is used only as the first gradient start.
                    Dim r As New Rectangle(CInt(legendTopLeft.X), CInt(legendTopLeft.Y), colourBoxDimensions.Width, boxLegendDimensions.Height)
                    Dim gradBrush As New LinearGradientBrush(r, clLower, clUpper, LinearGradientMode.Vertical)
                    GFX.FillRectangle(gradBrush, legendTopLeft.X, legendTopLeft.Y, colourBoxDimensions.Width, boxLegendDimensions.Height)
                    gradBrush.Dispose()
                    Dim linePen As New Pen(clUpper, 1)
                    ' A one-pixel line in the upper colour is drawn along the swatch's bottom
                    ' edge.
                    GFX.DrawLine(linePen, New Point(CInt(legendTopLeft.X), CInt(legendTopLeft.Y + boxLegendDimensions.Height)), New Point(CInt(legendTopLeft.X + colourBoxDimensions.Width), CInt(legendTopLeft.Y + boxLegendDimensions.Height)))
                    linePen.Dispose()
                    legendTopLeft.Y += boxHeight_Half
                Else
                    ' A discrete band is filled with the colour of its upper boundary, so
                    ' mColours(0) is never drawn in this mode.
                    Using bandBrush As New SolidBrush(mColours(af + 1))
                        GFX.FillRectangle(bandBrush, legendTopLeft.X, legendTopLeft.Y, colourBoxDimensions.Width, boxLegendDimensions.Height)
                    End Using
                    GFX.DrawRectangle(Pens.Black, legendTopLeft.X, legendTopLeft.Y, colourBoxDimensions.Width, boxLegendDimensions.Height)
                    legendTopLeft.Y += boxHeight_Half
                End If
            Next

            ' The final boundary label has no swatch after it, so it is drawn outside the loop.
            GFX.DrawString(mLabels(mLabels.Count - 1), mLabelFont, mTextBrush, New PointF(legendTopLeft.X + colourBoxDimensions.Width + textGap, legendTopLeft.Y + strokeHeight / 2))
        Else
            ' List mode pairs each label with its own colour, one full row apiece.
            For af = 0 To mLabels.Count - 1
                Using swatchBrush As New SolidBrush(mColours(af))
                    GFX.FillRectangle(swatchBrush, legendTopLeft.X, legendTopLeft.Y, colourBoxDimensions.Width, boxLegendDimensions.Height)
                End Using
                GFX.DrawRectangle(Pens.Black, legendTopLeft.X, legendTopLeft.Y, colourBoxDimensions.Width, boxLegendDimensions.Height)
                GFX.DrawString(mLabels(af), mLabelFont, mTextBrush, New PointF(legendTopLeft.X + colourBoxDimensions.Width + textGap, legendTopLeft.Y))
                legendTopLeft.Y += boxLegendDimensions.Height
            Next
        End If
    End Sub

    ''' <summary>
    ''' Restores the offset captured on the first Draw, which includes any conversion of an initial
    ''' position from Show.
    ''' </summary>
    Public Sub ResetLegendOffset()

        If mDefaultOffset.IsEmpty Then mDefaultOffset = New PointF(0.0, 0.0)
        mOffset = mDefaultOffset
        RaiseEvent RequestRedraw()
    End Sub

    ''' <summary>
    ''' Goes through LabelFontSize, so both fonts are rebuilt and the old ones disposed.
    ''' </summary>
    Public Sub ResetLegendFontSize()
        LabelFontSize = 10.0
        RaiseEvent RequestRedraw()
    End Sub

    Public ReadOnly Property ClickDragging() As Boolean
        Get
            Return mDragging
        End Get
    End Property

    ''' <summary>
    ''' Setting this only requests a redraw; Draw paints regardless, so the host must check Visible.
    ''' </summary>
    Public Property Visible() As Boolean
        Get
            Return mVisible
        End Get
        Set(value As Boolean)
            mVisible = value
            RaiseEvent RequestRedraw()
        End Set
    End Property

    ''' <summary>
    ''' Exact inverse of Draw's placement formula: it gives the offset that would put the box's
    ''' top-left at the given point, using the current mBounds size.
    ''' </summary>
    Private Property TopLeft() As PointF
        Get
            Dim pTopLeft As New PointF(mBounds.Left, mBounds.Top)
            Return pTopLeft
        End Get
        Set(value As PointF)
            mOffset.X = value.X - (mGraph.Width - mBounds.Width - 10)
            mOffset.Y = value.Y - (mGraph.Height - mBounds.Height) / 2
            RaiseEvent RequestRedraw()
        End Set
    End Property

    ''' <summary>
    ''' The getter reports the top-left corner as a percentage of the graph size; it falls back to
    ''' (90, 50) if that computation throws.
    ''' </summary>
    Public Property LocationPctg() As PointF
        Get
            Dim ptPctg As PointF

            Try
                ptPctg = New PointF(mBounds.Left * 100.0F / mGraph.Width, mBounds.Top * 100.0F / mGraph.Height)
            Catch ex As Exception
                ptPctg = New PointF(90.0, 50.0)
            End Try
            Return ptPctg
        End Get
        Set(value As PointF)
            ' Values are clamped rather than rejected; for example, (120, -5) becomes (90, 0).
            If value.X < 0.0 Then value.X = 0.0
            If value.X >= 100.0 Then value.X = 90.0
            If value.Y < 0.0 Then value.Y = 0.0
            If value.Y >= 100.0 Then value.Y = 50.0
            ' The percentage is the top-left corner that the getter reports. It is stored as an
            ' offset from the right-aligned, vertically centred anchor.
            TopLeft = New PointF(mGraph.Width * value.X / 100.0F, mGraph.Height * value.Y / 100.0F)
            RaiseEvent RequestRedraw()
        End Set
    End Property

    ''' <summary>
    ''' The value is clamped to 4 to 100 points, and the header is always 2 points larger and bold;
    ''' for example, 3 gives labels at 4 and the header at 6.
    ''' </summary>
    Public Property LabelFontSize() As Single
        Get
            Return mFontPtSize
        End Get
        Set(value As Single)
            If value <= 4.0 Then value = 4.0
            If value > 100.0 Then value = 100.0
            mFontPtSize = value
            Dim oldLabelFont As Font = mLabelFont
            Dim oldHeaderFont As Font = mHeaderFont
            Using ff As New FontFamily(A.h.db(507))
                mLabelFont = New Font(ff, mFontPtSize, FontStyle.Regular, GraphicsUnit.Point)
                mHeaderFont = New Font(ff, mFontPtSize + 2.0F, FontStyle.Bold, GraphicsUnit.Point)
            End Using
            ' The old fonts are disposed only after the replacements exist, so the fields are
            ' never left holding a disposed font.
            If oldLabelFont IsNot Nothing Then oldLabelFont.Dispose()
            If oldHeaderFont IsNot Nothing Then oldHeaderFont.Dispose()
            RaiseEvent RequestRedraw()
        End Set
    End Property

    ''' <summary>
    ''' Changing this does not request a redraw; the border width changes on the next Draw.
    ''' </summary>
    Public Property Highlighted() As Boolean
        Get
            Return mHighlighted
        End Get
        Set(value As Boolean)
            mHighlighted = value
        End Set
    End Property

    ''' <summary>
    ''' Same as the full overload, with no initial position, so the box starts at its anchor plus
    ''' the current offset.
    ''' </summary>
    Public Sub Show(ByVal header As String, ByVal arrValues As List(Of String), ByVal arrColours As List(Of Color), ByVal bShowAsList As Boolean, ByVal bInterpolate As Boolean)
        Show(header, arrValues, arrColours, bShowAsList, bInterpolate, PointF.Empty)
    End Sub

    ''' <summary>
    ''' Replaces the content and shows it, or leaves the legend hidden and empty; RequestRedraw is
    ''' raised either way.
    ''' </summary>
    Public Sub Show(ByVal header As String, ByVal arrValues As List(Of String), ByVal arrColours As List(Of Color), ByVal bShowAsList As Boolean, ByVal bInterpolate As Boolean, ByVal ptInitRightAlignScreenPosition_ As PointF)
        Try
            mVisible = False
            mLabels = New List(Of String)
            mColours = New List(Of Color)
            mInitPosition = ptInitRightAlignScreenPosition_ ' caller can specify initial top-right position of legend

            ' A missing or empty list of values or colours leaves both lists empty and mVisible
            ' False.
            If IsNothing(arrValues) OrElse arrValues.Count = 0 Then Exit Try
            If IsNothing(arrColours) OrElse arrColours.Count = 0 Then Exit Try
            ' This pads the caller's own list with blue until it is as long as the values list;
            ' any extra colours are ignored by the copy below.
            While arrColours.Count < arrValues.Count
                arrColours.Add(Color.Blue)
            End While

            ' Have to do this, otherwise appears binary chop fails on equal min and max values ?
            If bInterpolate And arrValues.Count = 1 Then
                ' A single value, for example "5", gains a second entry "6" with the same colour;
                ' if the value is not numeric, CDbl throws and the catch hides the legend.
                arrValues.Add(CStr(CDbl(arrValues.Item(0)) + 1.0))
                arrColours.Add(arrColours.Item(0))
            End If

            For idx = 0 To arrValues.Count - 1
                mLabels.Add(arrValues.Item(idx))
                mColours.Add(arrColours.Item(idx))
            Next

            ' Header and modes are stored only after the lists are fully copied.
            mHeader = header
            mInterpolate = bInterpolate
            mShowAsList = bShowAsList
            mVisible = True
        Catch ex As Exception
            ' On failure, lists already partly filled are kept, but the legend is marked hidden.
            mVisible = False
        End Try

        RaiseEvent RequestRedraw()
    End Sub

    Public ReadOnly Property Interpolate() As Boolean
        Get
            Return mInterpolate
        End Get
    End Property

    Public ReadOnly Property Header() As String
        Get
            Return mHeader
        End Get
    End Property

    ''' <summary>
    ''' Builds a fresh map on every read; for duplicate labels the first colour wins, and before any
    ''' Show the catch yields an empty map.
    ''' </summary>
    Public ReadOnly Property ValuesToColours() As Dictionary(Of String, Color)
        Get
            Dim sc As New Dictionary(Of String, Color)
            Try
                For ax = 0 To mLabels.Count - 1
                    If sc.ContainsKey(mLabels.Item(ax)) Then
                    Else
                        sc.Add(mLabels.Item(ax), mColours.Item(ax))
                    End If
                Next
            Catch ex As Exception

            End Try
            Return sc

        End Get
    End Property

    ''' <summary>
    ''' This hides or shows the Options menu item rather than disabling it.
    ''' </summary>
    Public WriteOnly Property OptionsMenuEnabled() As Boolean
        Set(value As Boolean)
            mnuOptions.Visible = value
        End Set
    End Property

    Public WriteOnly Property OptionsMenuLabel() As String
        Set(value As String)
            Try
                mnuOptions.Text = value
            Catch ex As Exception

            End Try
        End Set
    End Property

    ''' <summary>
    ''' Tests against mBounds from the last Draw; the point is rounded to whole pixels first.
    ''' </summary>
    Public Function HitTest(ByVal ptMouse As PointF) As Boolean
        HitTest = mBounds.Contains(New Point(CInt(ptMouse.X), CInt(ptMouse.Y)))
    End Function

    Public Function HitTest(ByVal ptMouse As Point) As Boolean
        HitTest = mBounds.Contains(ptMouse)
    End Function


    ''' <summary>
    ''' Drag changes are measured from this point and the current offset, so mouse moves use
    ''' absolute rather than step-wise deltas.
    ''' </summary>
    Public Sub StartClickDrag(ByVal ptRefClickDrag_ As PointF)
        mDragRef = New PointF(ptRefClickDrag_.X, ptRefClickDrag_.Y)
        mDragOrigOffset = mOffset

        mDragging = True
    End Sub


    ''' <summary>
    ''' Worked example: with the reference at (100, 50) and the mouse at (130.6, 42), the delta is
    ''' (31, -8) and is added to the start offset; no redraw is requested here.
    ''' </summary>
    Public Sub ClickDragTo(ByVal ptMouse As PointF)
        Dim dXY As PointF = New Point(CInt(ptMouse.X - mDragRef.X), CInt(ptMouse.Y - mDragRef.Y))

        mOffset = New PointF((mDragOrigOffset.X + dXY.X), (mDragOrigOffset.Y + dXY.Y))
    End Sub

    ''' <summary>
    ''' Puts the legend back where it was when the drag started.
    ''' </summary>
    Public Sub CancelClickDrag()
        mOffset = mDragOrigOffset
        mDragging = False
    End Sub

    ''' <summary>
    ''' The offset set by the last ClickDragTo is kept.
    ''' </summary>
    Public Sub EndClickDrag()
        mDragging = False
    End Sub

    ''' <summary>
    ''' The sender must be a Control, and location is relative to that control.
    ''' </summary>
    Public Sub ShowLegendContextMenu(ByVal sender As Object, ByVal location As Point)
        ctxLegend.Show(CType(sender, Control), location)
    End Sub

    ''' <summary>
    ''' Ticks the size item whose text equals the current size exactly as Single.ToString formats
    ''' it, for example "10" for 10.0.
    ''' </summary>
    Private Sub ctxLegend_Popup(sender As Object, e As EventArgs)
        For Each t In mnuFontSize.MenuItems
            DirectCast(t, MenuItem).Checked = DirectCast(t, MenuItem).Text = mFontPtSize.ToString()
        Next
    End Sub

    ''' <summary>
    ''' The Visible setter requests a redraw before LegendHidden is raised.
    ''' </summary>
    Private Sub mnuHide_Click(sender As Object, e As EventArgs)
        Visible = False
        RaiseEvent LegendHidden()

    End Sub

    Private Sub mnuOptions_Click(sender As Object, e As EventArgs)
        RaiseEvent RequestShowOptions()
    End Sub

    ''' <summary>
    ''' Resets the position and then the font size; each step raises its own RequestRedraw.
    ''' </summary>
    Private Sub mnuReset_Click(sender As Object, e As EventArgs)
        ResetLegendOffset()
        ResetLegendFontSize()
    End Sub

    ''' <summary>
    ''' Text that does not parse as a number is ignored, and parsed values still pass through the 4
    ''' to 100 clamp.
    ''' </summary>
    Private Sub mnuFontSizeItem_Click(sender As Object, e As EventArgs)
        Try
            LabelFontSize = CSng(DirectCast(sender, MenuItem).Text)
        Catch ex As Exception

        End Try
    End Sub

End Class
End Namespace
