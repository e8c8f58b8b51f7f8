' Draws a display tile with a label band and up to two value cells, and turns its context menu
' into requests that a hosting container handles. The layout and font sizes are worked out
' entirely in the Paint handler. Each property setter stores its value and calls Invalidate, so
' every change is applied on the next repaint. The _ReflowNeeded flag, together with cached
' measured text sizes, decides whether the label and value fonts are refitted on a paint. Menu
' clicks only raise events carrying this control, so the host must act on moves, inserts, deletes,
' spans and variable selection.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text

Public Class ucAverageDataDisplay

    Public Enum ValueDisplayTypeEnum
        Average = 0
        Min = 1
        Max = 2
        Stddev = 3
    End Enum
    Public Enum MoveBoxEnum
        Up = 0 : Down : Left : Right
    End Enum

    ''' <summary>
    ''' Slots 0 to 2 of the per-cell arrays below line up with the cell index; slot 0 is never read
    ''' or written, and only cells 1 and 2 are used.
    ''' </summary>
    Private _Orientation As Orientation = Orientation.Horizontal
    Private _Label As String = "Select Variable..."
    Private _ValueDisplayType As ValueDisplayTypeEnum = ValueDisplayTypeEnum.Average
    Private _AvgValues() As String = {"", "--", "--"}
    Private _AvgValuesVisible() As Boolean = {False, True, True}
    Private _LabelBackgroundColour As Color = Color.White
    Private _AvgValueBackgroundColours() As Color = {Color.Empty, Color.LightGray, Color.FromArgb(255, 255, 192, 192)}
    Private _LabelFontColour As Color = Color.Black
    Private _AvgValueFontColours() As Color = {Color.Empty, Color.Black, Color.Black}
    ''' <summary>
    ''' Set by setters that change layout or label text and by Resize, and cleared at the end of
    ''' each paint; while it is True, both fonts are refitted whatever the cached sizes say.
    ''' </summary>
    Private _ReflowNeeded As Boolean = True
    Private _LabelFont As New Font(New FontFamily("Microsoft sans serif"), 20, FontStyle.Regular, GraphicsUnit.Point)
    ''' <summary>
    ''' Holds the label size measured with the last fitted font; a paint refits the label only when
    ''' a new measurement differs from it.
    ''' </summary>
    Private _LabelSize As SizeF = Nothing
    Private _ValueFont As New Font(New FontFamily("Microsoft sans serif"), 20, FontStyle.Regular, GraphicsUnit.Point)
    Private _ValueSizes() As SizeF = {Nothing, Nothing, Nothing}
    ''' <summary>
    ''' Text is fitted to 98% of its target box, leaving a small margin at the edges.
    ''' </summary>
    Private _TextConstrieSizeFactor As Double = 0.98

    Private Sub ucAverageDataDisplay_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        e.Graphics.TextRenderingHint = TextRenderingHint.ClearTypeGridFit
        e.Graphics.CompositingQuality = CompositingQuality.HighQuality

        ' Define string format 
        Dim drawFormat As New StringFormat()
        drawFormat.Alignment = StringAlignment.Center
        drawFormat.LineAlignment = StringAlignment.Center


        Dim rectLabel As New RectangleF()
        Dim rectAvg() As RectangleF = {New RectangleF(), New RectangleF, New RectangleF}
        ' A cell is shown if it was requested or if the other cell is hidden, so at least one cell
        ' is always drawn; cell 1 wins when both are set hidden.
        Dim avgVis() As Boolean = {False, _AvgValuesVisible(1) Or Not _AvgValuesVisible(2), _AvgValuesVisible(2)}
        Dim avgCnt As Integer = 2
        ' avgCnt is 2 only when both cells are visible; otherwise the single visible cell gets the
        ' whole lower area.
        If Not (avgVis(1) And avgVis(2)) Then avgCnt = 1
        ' Every layout gives the label the top third of the height; orientation only decides
        ' whether two cells are stacked or side by side.
        If avgCnt = 2 Then
            If Me._Orientation = Orientation.Vertical Then
                ' Set label
                rectLabel = New RectangleF(0, 0, Me.Width, Me.Height / 3)
                ' Set values
                rectAvg(1) = New RectangleF(0, Me.Height / 3, Me.Width, Me.Height / 3)
                rectAvg(2) = New RectangleF(0, Me.Height * 2 / 3, Me.Width, Me.Height / 3)
            Else
                ' Set label
                rectLabel = New RectangleF(0, 0, Me.Width, Me.Height / 3)
                ' Set values
                rectAvg(1) = New RectangleF(0, Me.Height / 3, Me.Width / 2, Me.Height * 2 / 3)
                rectAvg(2) = New RectangleF(Me.Width / 2, Me.Height / 3, Me.Width / 2, Me.Height * 2 / 3)
            End If
        ElseIf avgVis(1) Then
            If Me._Orientation = Orientation.Vertical Then
                ' Set label
                rectLabel = New RectangleF(0, 0, Me.Width, Me.Height / 3)
                ' Set values
                rectAvg(1) = New RectangleF(0, Me.Height / 3, Me.Width, Me.Height * 2 / 3)
                rectAvg(2) = New RectangleF(0, 0, 0, 0)
            Else
                ' Set label
                rectLabel = New RectangleF(0, 0, Me.Width, Me.Height / 3)
                ' Set values
                rectAvg(1) = New RectangleF(0, Me.Height / 3, Me.Width, Me.Height * 2 / 3)
                rectAvg(2) = New RectangleF(0, 0, 0, 0)
            End If
        Else
            If Me._Orientation = Orientation.Vertical Then
                ' Set label
                rectLabel = New RectangleF(0, 0, Me.Width, Me.Height / 3)
                ' Set values
                rectAvg(1) = New RectangleF(0, 0, 0, 0)
                rectAvg(2) = New RectangleF(0, Me.Height / 3, Me.Width, Me.Height * 2 / 3)
            Else
                ' Set label
                rectLabel = New RectangleF(0, 0, Me.Width, Me.Height / 3)
                ' Set values
                rectAvg(1) = New RectangleF(0, 0, 0, 0)
                rectAvg(2) = New RectangleF(0, Me.Height / 3, Me.Width, Me.Height * 2 / 3)
            End If
        End If

        ' Fillin background
        Using bgBrush As New SolidBrush(Me._LabelBackgroundColour)
            e.Graphics.FillRectangle(bgBrush, rectLabel)
            bgBrush.Color = Me._AvgValueBackgroundColours(1)
            If avgVis(1) Then e.Graphics.FillRectangle(bgBrush, rectAvg(1))
            bgBrush.Color = Me._AvgValueBackgroundColours(2)
            If avgVis(2) Then e.Graphics.FillRectangle(bgBrush, rectAvg(2))
        End Using

        ' Borders are drawn after the fills so the fills do not cover them, and hidden cells get
        ' neither.
        e.Graphics.DrawRectangle(Pens.Black, rectLabel.X, rectLabel.Y, rectLabel.Width, rectLabel.Height)
        If avgVis(1) Then e.Graphics.DrawRectangle(Pens.Black, rectAvg(1).X, rectAvg(1).Y, rectAvg(1).Width, rectAvg(1).Height)
        If avgVis(2) Then e.Graphics.DrawRectangle(Pens.Black, rectAvg(2).X, rectAvg(2).Y, rectAvg(2).Width, rectAvg(2).Height)

        ' Draw label
        If Me._Label <> "" Then
            ' The suffix makes the label say which statistic is shown; Average adds nothing.
            Dim lbl As String = Me._Label
            Select Case Me._ValueDisplayType
                Case ValueDisplayTypeEnum.Max
                    lbl &= " (max)"
                Case ValueDisplayTypeEnum.Min
                    lbl &= " (min)"
                Case ValueDisplayTypeEnum.Stddev
                    lbl &= " (std)"
            End Select
            ' The label is measured with the current font; after a refit this equals _LabelSize,
            ' so an unchanged label is not refitted again.
            Dim newSize As SizeF = e.Graphics.MeasureString(lbl, Me._LabelFont)
            If Me._ReflowNeeded OrElse Me._LabelSize <> newSize Then
                Dim size As Single = Me._LabelFont.SizeInPoints
                Dim trgtWidth As Double = rectLabel.Width * Me._TextConstrieSizeFactor
                Dim trgtHeight As Double = rectLabel.Height * Me._TextConstrieSizeFactor
                ' The font is scaled by whichever side overflows more. For a 200x60 band the
                ' targets are 196x58.8; text measuring 300x30 at 20pt gives width ratio 1.53
                ' against height ratio 0.51, so the size becomes 20*196/300, about 13.1pt.
                If (newSize.Width / trgtWidth > newSize.Height / trgtHeight) Then
                    size *= (trgtWidth) / newSize.Width
                Else
                    size *= (trgtHeight) / newSize.Height
                End If
                ' A 5pt floor stops very small bands from producing an unreadable or zero font
                ' size.
                size = Math.Max(size, 5)
                ' The old font is disposed before it is replaced, so each refit does not leave a
                ' GDI font handle behind.
                Me._LabelFont.Dispose()
                Me._LabelFont = New Font("Microsoft sans serif", size, FontStyle.Regular, GraphicsUnit.Point)
                Me._LabelSize = e.Graphics.MeasureString(lbl, Me._LabelFont)
            End If
            Using lblBrush As New SolidBrush(Me._LabelFontColour)
                ' The point is horizontally centred in the band, and vertically sits half the
                ' text's measured height below the top, so the label hugs the top edge.
                e.Graphics.DrawString(lbl, _
                                      Me._LabelFont, _
                                      lblBrush, _
                                      New PointF(rectLabel.Width / 2, Me._LabelSize.Height / 2), _
                                      drawFormat)
            End Using
        End If


        ' Draw values
        If Me._AvgValues(1) <> "" OrElse Me._AvgValues(2) <> "" Then
            Dim newSize1 As SizeF = e.Graphics.MeasureString(Me._AvgValues(1), Me._ValueFont)
            Dim newSize2 As SizeF = e.Graphics.MeasureString(Me._AvgValues(2), Me._ValueFont)
            ' AvgValue does not set _ReflowNeeded; new value text is caught here because its
            ' measurement differs from the cached size.
            If Me._ReflowNeeded OrElse (Me._ValueSizes(1) <> newSize1 OrElse Me._ValueSizes(2) <> newSize2) Then
                Dim size As Single = Me._ValueFont.SizeInPoints
                Dim trgtWidth As Double
                Dim trgtHeight As Double
                ' The target box is the per-cell space and is doubled along the split axis when
                ' only one cell is shown. For example, a vertical tile 300 high with one cell
                ' gives a target height of 300*2*0.98/3 = 196.
                If Me._Orientation = Windows.Forms.Orientation.Vertical Then
                    trgtWidth = Me.Width * Me._TextConstrieSizeFactor
                    trgtHeight = (Me.Height * IIf(avgCnt = 1, 2, 1)) * Me._TextConstrieSizeFactor / (3)
                Else
                    trgtWidth = Me.Width * IIf(avgCnt = 1, 2, 1) * Me._TextConstrieSizeFactor / (2)
                    trgtHeight = (Me.Height) * Me._TextConstrieSizeFactor / 2
                End If
                Try
                    Dim adjValue As Double
                    ' With a single cell, only the visible value decides the scale, using the same
                    ' overflow test as the label.
                    If avgCnt = 1 Then
                        If avgVis(1) Then
                            If (newSize1.Width / trgtWidth > newSize1.Height / trgtHeight) Then
                                adjValue = newSize1.Width / trgtWidth
                                size *= trgtWidth / newSize1.Width
                            Else
                                adjValue = newSize1.Height / trgtHeight
                                size *= trgtHeight / newSize1.Height
                            End If
                        Else
                            If (newSize2.Width / trgtWidth > newSize2.Height / trgtHeight) Then
                                adjValue = newSize2.Width / trgtWidth
                                size *= trgtWidth / newSize2.Width
                            Else
                                adjValue = newSize2.Height / trgtHeight
                                size *= trgtHeight / newSize2.Height
                            End If
                        End If
                    Else
                        ' adjValue is the worst overflow across both values and both sides. The
                        ' chain below then finds which measurement produced it. For targets
                        ' 100x50, sizes 120x30 and 80x40 give a width ratio of 1.2 and a height
                        ' ratio of 0.8, so the size is scaled by 100/120.
                        adjValue = Math.Max(Math.Max(newSize1.Width, newSize2.Width) / trgtWidth, Math.Max(newSize1.Height, newSize2.Height) / trgtHeight)
                        If adjValue = newSize1.Width / trgtWidth Then
                            size *= trgtWidth / newSize1.Width
                        ElseIf adjValue = newSize2.Width / trgtWidth Then
                            size *= trgtWidth / newSize2.Width
                        ElseIf adjValue = newSize1.Height / trgtHeight Then
                            size *= trgtHeight / newSize1.Height
                        Else
                            size *= trgtHeight / newSize2.Height
                        End If
                    End If
                Catch ex As Exception
                    size = 12
                End Try
                ' The size is clamped to 5 to 200 points, which bounds the result when a value
                ' measures very small or a target is tiny.
                size = Math.Min(Math.Max(size, 5), 200)
                Me._ValueFont.Dispose()
                ' Non-Average statistics draw italic and underlined, so they stand apart from
                ' plain averages.
                If Me.ValueDisplayType = ValueDisplayTypeEnum.Average Then
                    Me._ValueFont = New Font("Microsoft sans serif", size, FontStyle.Regular, GraphicsUnit.Point)
                Else
                    Me._ValueFont = New Font("Microsoft sans serif", size, FontStyle.Italic Or FontStyle.Underline, GraphicsUnit.Point)
                End If
                ' Only visible cells are re-measured; a hidden cell keeps its older cached size,
                ' which it is compared against again once it is shown.
                If avgVis(1) Then
                    Me._ValueSizes(1) = e.Graphics.MeasureString(Me._AvgValues(1), Me._ValueFont)
                End If
                If avgVis(2) Then
                    Me._ValueSizes(2) = e.Graphics.MeasureString(Me._AvgValues(2), Me._ValueFont)
                End If
            End If
            ' Each value is centred in its own rectangle; empty strings are skipped, while the
            ' border and fill are still drawn.
            If avgVis(1) Then
                If Me._AvgValues(1) <> "" Then
                    Using valBrush As New SolidBrush(Me._AvgValueFontColours(1))
                        e.Graphics.DrawString(Me._AvgValues(1), _
                                              Me._ValueFont, _
                                              valBrush, _
                                              New PointF(rectAvg(1).X + rectAvg(1).Width / 2, rectAvg(1).Y + rectAvg(1).Height / 2), _
                                              drawFormat)
                    End Using
                End If
            End If
            If avgVis(2) Then
                If Me._AvgValues(2) <> "" Then
                    Using valBrush As New SolidBrush(Me._AvgValueFontColours(2))
                        e.Graphics.DrawString(Me._AvgValues(2), _
                                              Me._ValueFont, _
                                              valBrush, _
                                              New PointF(rectAvg(2).X + rectAvg(2).Width / 2, rectAvg(2).Y + rectAvg(2).Height / 2), _
                                              drawFormat)
                    End Using
                End If
            End If
        End If

        ' The flag is cleared only after both fits have run, so one paint applies every pending
        ' layout change.
        Me._ReflowNeeded = False
    End Sub

    ''' <summary>
    ''' As the default property, it lets callers write tile(1) = False. Indexes outside 1 to 2 read
    ''' as False and are ignored when set.
    ''' </summary>
    Default Public Property CellVisible(ByVal cell As Integer) As Boolean
        Get
            If cell <= 0 Or cell > 2 Then Return False
            Return Me._AvgValuesVisible(cell)
        End Get
        Set(ByVal value As Boolean)
            If cell <= 0 Or cell > 2 Then Return
            Me._AvgValuesVisible(cell) = value
            Me._ReflowNeeded = True
            Me.Invalidate()
        End Set
    End Property


    Public Property Label() As String
        Get
            Return Me._Label
        End Get
        Set(ByVal value As String)
            ' Changing the label forces a refit even when the new text measures the same size.
            Me._Label = value
            Me._ReflowNeeded = True
            Me.Invalidate()
        End Set
    End Property

    Public Property ValueDisplayType() As ValueDisplayTypeEnum
        Get
            Return Me._ValueDisplayType
        End Get
        Set(ByVal value As ValueDisplayTypeEnum)
            ' The display type changes the label suffix and the value font style, so both fonts
            ' must be refitted.
            Me._ValueDisplayType = value
            Me._ReflowNeeded = True
            Me.Invalidate()
        End Set
    End Property

    Public Property LabelBackgroundColour() As Color
        Get
            Return Me._LabelBackgroundColour
        End Get
        Set(ByVal value As Color)
            ' Colour changes only repaint; they do not change text size, so no refit is requested.
            Me._LabelBackgroundColour = value
            Me.Invalidate()
        End Set
    End Property

    Public Property LabelForeColour() As Color
        Get
            Return Me._LabelFontColour
        End Get
        Set(ByVal value As Color)
            Me._LabelFontColour = value
            Me.Invalidate()
        End Set
    End Property

    Public Property AvgValue(ByVal cell As Integer) As String
        Get
            ' Only cells 1 and 2 are addressable; other indexes read as an empty string and ignore
            ' writes.
            If cell = 1 Or cell = 2 Then Return Me._AvgValues(cell)
            Return ""
        End Get
        Set(ByVal value As String)
            If cell = 1 Or cell = 2 Then
                Me._AvgValues(cell) = value
                Me.Invalidate()
            End If
        End Set
    End Property

    Public Property AvgValueBackgroundColour(ByVal cell As Integer) As Color
        Get
            ' Out-of-range indexes read as White, and writes to them are ignored.
            If cell = 1 Or cell = 2 Then Return Me._AvgValueBackgroundColours(cell)
            Return Color.White
        End Get
        Set(ByVal value As Color)
            If cell = 1 Or cell = 2 Then
                Me._AvgValueBackgroundColours(cell) = value
                Me.Invalidate()
            End If
        End Set
    End Property
    Public Property AvgValueForeColour(ByVal cell As Integer) As Color
        Get
            If cell = 1 Or cell = 2 Then Return Me._AvgValueFontColours(cell)
            Return Color.White
        End Get
        Set(ByVal value As Color)
            If cell = 1 Or cell = 2 Then
                Me._AvgValueFontColours(cell) = value
                Me.Invalidate()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Raised on double-click and from the select-variable menu item, carrying the current label so
    ''' the host can show the current selection.
    ''' </summary>
    Public Event RequestSelectVariable(ByVal varName As String, ByVal sender As ucAverageDataDisplay)
    Private Sub ucAverageDataDisplay_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DoubleClick
        RaiseEvent RequestSelectVariable(Me._Label, Me)
    End Sub
    Private Sub ucAverageDataDisplay_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' The menu opens at the click point, in the coordinates of the control that was
            ' clicked.
            ctxMenu.Show(sender, e.Location)
        End If
    End Sub

    ''' <summary>
    ''' Only shows or hides the matching move item, so the host can hide moves that are not possible
    ''' from the tile's position.
    ''' </summary>
    WriteOnly Property AllowMoveDisplay(ByVal direction As MoveBoxEnum) As Boolean
        Set(ByVal value As Boolean)
            Select Case direction
                Case MoveBoxEnum.Up
                    mnuMoveUp.Visible = value
                Case MoveBoxEnum.Down
                    mnuMoveDown.Visible = value
                Case MoveBoxEnum.Left
                    mnuMoveLeft.Visible = value
                Case MoveBoxEnum.Right
                    mnuMoveRight.Visible = value
            End Select
        End Set
    End Property

    WriteOnly Property MaxCellSpan() As Integer
        Set(ByVal value As Integer)
            ' Values of zero or below leave the menu unchanged. A maximum of 1 disables the whole
            ' span submenu; otherwise each span item is enabled up to the maximum.
            If value <= 0 Then Return
            If value <= 1 Then
                mnuCellSpan.Enabled = False
            Else
                mnuCellSpan.Enabled = True
                mnuCellSpan_1.Enabled = value >= 1
                mnuCellSpan_2.Enabled = value >= 2
                mnuCellSpan_3.Enabled = value >= 3
            End If
        End Set
    End Property

    WriteOnly Property CurrentCellSpan() As Integer
        Set(ByVal value As Integer)
            ' Exactly the matching item is checked; a value outside 1 to 3 clears every check.
            mnuCellSpan_1.Checked = value = 1
            mnuCellSpan_2.Checked = value = 2
            mnuCellSpan_3.Checked = value = 3
        End Set
    End Property

    ''' <summary>
    ''' Restores the label and values to their starting placeholders but keeps the colours and
    ''' orientation. With an empty label, the label text is not drawn.
    ''' </summary>
    Public Sub Clear()
        Me._Label = ""
        Me._AvgValues = {"", "--", "--"}
        Me.Invalidate()
    End Sub

    Property DisplayOrientation() As Orientation
        Get
            Return Me._Orientation
        End Get
        Set(ByVal value As Orientation)
            Me._Orientation = value
            Me._ReflowNeeded = True
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' A new size changes every target box, so both fonts must be refitted on the next paint.
    ''' </summary>
    Private Sub ucAverageDataDisplay_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me._ReflowNeeded = True
        Me.Invalidate()
    End Sub

    Private Sub mnuSelectVariable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSelectVariable.Click
        RaiseEvent RequestSelectVariable(Me._Label, Me)
    End Sub

    Public Event RequestMove(ByVal direction As MoveBoxEnum, ByVal sender As ucAverageDataDisplay)
    Private Sub mnuMoveUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMoveUp.Click
        RaiseEvent RequestMove(MoveBoxEnum.Up, Me)
    End Sub

    Private Sub mnuMoveDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMoveDown.Click
        RaiseEvent RequestMove(MoveBoxEnum.Down, Me)
    End Sub

    Private Sub mnuMoveLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMoveLeft.Click
        RaiseEvent RequestMove(MoveBoxEnum.Left, Me)
    End Sub

    Private Sub mnuMoveRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMoveRight.Click
        RaiseEvent RequestMove(MoveBoxEnum.Right, Me)
    End Sub

    Private Sub mnuBackColour_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBackColour.Click
        ' The dialog starts from the current colour, and only a non-cancel result applies the
        ' choice.
        Dim cDlg As New ColorDialog
        cDlg.Color = Me._LabelBackgroundColour
        If cDlg.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            Me._LabelBackgroundColour = cDlg.Color
            Me.Invalidate()
        End If
    End Sub

    Private Sub mnuClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClear.Click
        Me.Clear()
    End Sub

    Public Event RequestInsertRow(ByVal sender As ucAverageDataDisplay)
    Private Sub mnuInsertRow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuInsertRow.Click
        RaiseEvent RequestInsertRow(Me)
    End Sub

    Public Event RequestInsertColumn(ByVal sender As ucAverageDataDisplay)
    Private Sub mnuInsertColumn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuInsertColumn.Click
        RaiseEvent RequestInsertColumn(Me)
    End Sub

    Public Event RequestDeleteRow(ByVal sender As ucAverageDataDisplay)
    Private Sub mnuDeleteRow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDeleteRow.Click
        RaiseEvent RequestDeleteRow(Me)
    End Sub

    Public Event RequestDeleteColumn(ByVal sender As ucAverageDataDisplay)
    Private Sub mnuDeleteColumn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDeleteColumn.Click
        RaiseEvent RequestDeleteColumn(Me)
    End Sub

    ''' <summary>
    ''' Check marks are refreshed each time the menu opens, so they follow orientation changes made
    ''' through DisplayOrientation as well.
    ''' </summary>
    Private Sub ucAverageDataDisplay_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ctxMenu.Opening
        mnuOrientation_Vertical.Checked = (Me._Orientation = windows.forms.Orientation.Vertical)
        mnuOrientation_Horizontal.Checked = (Me._Orientation = windows.forms.Orientation.Horizontal)
    End Sub

    ''' <summary>
    ''' One handler serves both orientation items, and sender tells them apart; going through
    ''' DisplayOrientation sets the reflow flag.
    ''' </summary>
    Private Sub mnuOrientation_Horizontal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOrientation_Horizontal.Click, mnuOrientation_Vertical.Click
        If sender Is mnuOrientation_Horizontal Then
            Me.DisplayOrientation = Windows.Forms.Orientation.Horizontal
        Else
            Me.DisplayOrientation = Windows.Forms.Orientation.Vertical
        End If
    End Sub

    ''' <summary>
    ''' One handler serves all three span items; any sender other than items 3 or 2 is treated as
    ''' span 1.
    ''' </summary>
    Private Sub mnuCellSpan_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCellSpan_1.Click, mnuCellSpan_2.Click, mnuCellSpan_3.Click
        If sender Is mnuCellSpan_3 Then
            RaiseEvent RequestSetCellSpan(Me, 3)
        ElseIf sender Is mnuCellSpan_2 Then
            RaiseEvent RequestSetCellSpan(Me, 2)
        Else
            RaiseEvent RequestSetCellSpan(Me, 1)
        End If
    End Sub

    ''' <summary>
    ''' The host decides whether to apply the span and can report it back through CurrentCellSpan.
    ''' </summary>
    Public Event RequestSetCellSpan(ByVal sender As ucAverageDataDisplay, ByVal cellSpan_ As Integer)
End Class
