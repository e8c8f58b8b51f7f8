''' <summary>
''' A user control that paints a label string over a value string inside a bordered box, scaling
''' each string's font so the text fills its own horizontal band of the control. Setters for text
''' and colours call Invalidate, and Paint rebuilds a font when pInvalidate is set (by Resize) or
''' when a fresh measurement of its text differs from the cached one, then clears the flag. Most
''' context-menu items only raise request events carrying the control itself, leaving the host to
''' move, insert, delete or re-span cells; the colour and clear items act locally. The write-only
''' properties let the host show, enable or check menu items.
''' </summary>
Public Class ucDataDisplay

    Inherits System.Windows.Forms.UserControl


    Public Index As Integer = -1

    Private pLabel As String = ""
    Private pValue As String = ""

    Private pBackColour As Color = Color.White
    Private pLabelColour As Color = Color.Black
    Private pValueColour As Color = Color.Black
    ''' <summary>
    ''' The 20-point size is only a starting point; Paint replaces this font on the first draw
    ''' because pInvalidate starts True.
    ''' </summary>
    Private pLabelFont As New Font(New FontFamily("Arial"), 20.0F, FontStyle.Regular, GraphicsUnit.Point)
    ''' <summary>
    ''' Size of pLabel measured with the current label font right after it was rescaled; Paint
    ''' compares a new measurement against it to detect changed text.
    ''' </summary>
    Private pMeasuredLabelFont As SizeF
    Private pValueFont As New Font(New FontFamily("Arial"), 20.0F, FontStyle.Regular, GraphicsUnit.Point)
    Private pMeasuredValueFont As SizeF
    ''' <summary>
    ''' Fraction of the width and height available to text; 1.0 lets the text span the whole
    ''' control.
    ''' </summary>
    Private pLabelValueRatio As Double = 1.0	'use all space
    ''' <summary>
    ''' Fraction of the height given to the label band; the value gets the remaining 0.6.
    ''' </summary>
    Private pLabelTopValue As Double = 0.4
    ''' <summary>
    ''' Starts True so the very first paint sizes both fonts.
    ''' </summary>
    Private pInvalidate As Boolean = True

    Public Enum MoveBoxEnum As Integer
        Up = 0
        Down = Up + 1
        Left = Up + 2
        Right = Up + 3
    End Enum

    Public Event RequestSelectVariable(ByVal varName As String, ByVal sender As ucDataDisplay)
    Public Event RequestMove(ByVal direction As MoveBoxEnum, ByVal sender As ucDataDisplay)
    Public Event RequestInsertRow(ByVal sender As ucDataDisplay)
    Public Event RequestInsertColumn(ByVal sender As ucDataDisplay)
    Public Event RequestDeleteRow(ByVal sender As ucDataDisplay)
    Public Event RequestDeleteColumn(ByVal sender As ucDataDisplay)
    Public Event RequestSetCellSpan(ByVal sender As ucDataDisplay, ByVal cellSpan_ As Integer)

    Private Sub ucDataDisplay_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
        e.Graphics.CompositingQuality = Drawing2D.CompositingQuality.HighQuality

        Dim sf As New StringFormat
        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Center

        Using bg As New SolidBrush(pBackColour)
            e.Graphics.FillRectangle(bg, Me.ClientRectangle)
        End Using
        Using border As New Pen(Color.Black, 1.0F)
            e.Graphics.DrawRectangle(border, Me.ClientRectangle)
        End Using

        If pLabel <> "" Then


            Dim sz1 As SizeF = e.Graphics.MeasureString(pLabel, pLabelFont)
            ' While the label is unchanged, measuring it with the already-scaled font gives the
            ' cached size again, so the font is kept; new text or a resize forces a rescale.
            If pInvalidate OrElse pMeasuredLabelFont <> sz1 Then
                'need to resize font to scale
                Dim pts As Single = pLabelFont.SizeInPoints
                ' Example: a 200x100 control gives a label band 200 wide and 40 high; text
                ' measuring 100x10 at 20pt has width ratio 0.5 above height ratio 0.25, so width
                ' rules and pts becomes 20*200/100 = 40.
                Dim desiredWidth As Double = (Me.Width * pLabelValueRatio)
                Dim desiredHeight As Double = (Me.Height * pLabelValueRatio * pLabelTopValue)
                Try
                    'how much do we need to change font sz by
                    If CDbl(sz1.Width / desiredWidth) > CDbl(sz1.Height / desiredHeight) Then
                        'It is the width that will contrain the font scale
                        pts = CSng(pts * desiredWidth / sz1.Width)
                    Else
                        'It is the height that will constrain the font scale
                        pts = CSng(pts * desiredHeight / sz1.Height)
                    End If
                Catch ex As Exception
                    ' Any exception from the scaling falls back to a 12-point font.
                    pts = 12
                End Try
                ' A 5-point floor keeps text drawable when the control is very small.
                pts = Math.Max(pts, 5)

                ' The old font is disposed before being replaced so each rescale does not leave an
                ' undisposed Font behind.
                pLabelFont.Dispose()
                pLabelFont = New Font(New FontFamily("Arial"), pts, FontStyle.Regular, GraphicsUnit.Point)
                ' Cache the measurement with the new font for the comparison on the next paint.
                pMeasuredLabelFont = e.Graphics.MeasureString(pLabel, pLabelFont)
            End If


            Using lb As New SolidBrush(pLabelColour)
                ' The label is centred horizontally and placed at half its own measured height, so
                ' it sits against the top edge rather than in the middle of its band.
                e.Graphics.DrawString(pLabel, pLabelFont, lb, New PointF(CSng(Me.Width / 2), CSng(pMeasuredLabelFont.Height / 2)), sf)
            End Using
        End If

        If pValue <> "" Then




            Dim sz2 As SizeF = e.Graphics.MeasureString(pValue, pValueFont)
            If pInvalidate OrElse pMeasuredValueFont <> sz2 Then
                'need to resize font to scale
                Dim pts As Single = pValueFont.SizeInPoints
                Dim cw As Double = Me.Width * pLabelValueRatio
                ' The value band takes the height left below the label band; unlike the label
                ' block there is no Try here.
                Dim ch As Double = Me.Height * pLabelValueRatio * (1 - pLabelTopValue)

                If CDbl(sz2.Width / cw) > CDbl(sz2.Height / ch) Then
                    'It is the width that will contrain the font scale
                    pts = CSng(pts * cw / sz2.Width)
                Else
                    'It is the height that will constrain the font scale
                    pts = CSng(pts * ch / sz2.Height)
                End If
                pts = Math.Max(pts, 5)
                pValueFont.Dispose()
                pValueFont = New Font(New FontFamily("Arial"), pts, FontStyle.Regular, GraphicsUnit.Point)
                pMeasuredValueFont = e.Graphics.MeasureString(pValue, pValueFont)
            End If

            Using vb As New SolidBrush(pValueColour)
                ' The vertical centre of the value band; with pLabelTopValue 0.4 this is
                ' Height*(0.4+0.3), i.e. 70% of the way down.
                e.Graphics.DrawString(pValue, pValueFont, vb, New PointF(CSng(Me.Width / 2), CSng(Me.Height * (pLabelTopValue + (1 - pLabelTopValue) / 2))), sf)
            End Using
        End If

        sf.Dispose()

        'Finally, set the invalidate flag to false so we don't end up in a loop
        pInvalidate = False

    End Sub

#Region "Properties"

    ''' <summary>
    ''' These setters only Invalidate without setting pInvalidate, so fonts are rebuilt only if the
    ''' newly measured text size differs from the cached one.
    ''' </summary>
    Public Property BackgroundColour() As Color
        Set(ByVal value As Color)
            pBackColour = value
            Me.Invalidate()
        End Set
        Get
            Return pBackColour
        End Get
    End Property
    Public Property LabelForecolour() As Color
        Set(ByVal value As Color)
            pLabelColour = value
            Me.Invalidate()
        End Set
        Get
            Return pLabelColour
        End Get
    End Property
    Public Property ValueForecolour() As Color
        Set(ByVal value As Color)
            pValueColour = value
            Me.Invalidate()
        End Set
        Get
            Return pValueColour
        End Get
    End Property
    Public Property Label() As String
        Set(ByVal value As String)
            pLabel = value
            Me.Invalidate()
        End Set
        Get
            Return pLabel
        End Get
    End Property
    Public Property Value() As String
        Set(ByVal value As String)
            pValue = value
            Me.Invalidate()
        End Set
        Get
            Return pValue
        End Get
    End Property
#End Region

    Private Sub ucDataDisplay_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.DoubleClick
        ' A double-click raises the same request as the Select Variable menu item, passing the
        ' current label as the variable name.
        RaiseEvent RequestSelectVariable(pLabel, Me)
    End Sub

    Private Sub ucDataDisplay_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' Shows the context menu at the click point relative to this control.
            Me.ctxMenu.Show(sender, e.Location)
        End If
    End Sub

    ''' <summary>
    ''' Default indexed property, so the host can write display(MoveBoxEnum.Up) = False to hide a
    ''' move item; a direction outside the four cases changes nothing.
    ''' </summary>
    Default Public WriteOnly Property AllowMoveDisplay(ByVal direction As MoveBoxEnum) As Boolean
        Set(ByVal value As Boolean)

            Select Case direction

                Case MoveBoxEnum.Up
                    Me.mnuMoveUp.Visible = value
                Case MoveBoxEnum.Down
                    Me.mnuMoveDown.Visible = value
                Case MoveBoxEnum.Left
                    Me.mnuMoveLeft.Visible = value
                Case MoveBoxEnum.Right
                    Me.mnuMoveRight.Visible = value

            End Select

        End Set
    End Property

    Public WriteOnly Property MaxCellSpan() As Integer
        Set(ByVal value As Integer)

            ' Zero or negative values are ignored and leave the menu as it was; exactly 1 disables
            ' the whole cell-span submenu.
            If value > 0 Then
                If value <= 1 Then
                    'disable it then
                    mnuCellSpan.Enabled = False
                Else
                    mnuCellSpan.Enabled = True
                    ' Inside this branch value is at least 2, so span 1 stays enabled; with value
                    ' 2 only the span-3 item is disabled.
                    mnuCellSpan_1.Enabled = value >= 1
                    mnuCellSpan_2.Enabled = value >= 2
                    mnuCellSpan_3.Enabled = value >= 3
                End If
            End If

        End Set
    End Property

    Public WriteOnly Property CurrentCellSpan() As Integer
        Set(ByVal value As Integer)

            ' Checks exactly one item for spans 1 to 3; any other value clears all three checks.
            mnuCellSpan_1.Checked = (value = 1)
            mnuCellSpan_2.Checked = (value = 2)
            mnuCellSpan_3.Checked = (value = 3)

        End Set
    End Property

    ''' <summary>
    ''' With both strings empty, Paint skips both text blocks and draws only the background and
    ''' border.
    ''' </summary>
    Public Sub Clear()

        pLabel = ""
        pValue = ""
        Me.Invalidate()

    End Sub

    Private Sub ucDataDisplay_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

        'Need to force redraw of labels because clear type turns off when scaling
        pInvalidate = True

        Me.Invalidate()

    End Sub

    Private Sub mnuSelectVariable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSelectVariable.Click

        RaiseEvent RequestSelectVariable(pLabel, Me)

    End Sub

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

        Dim d As New ColorDialog
        d.Color = Me.BackgroundColour
        ' Any dialog result other than Cancel applies the chosen colour.
        If d.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            Me.BackgroundColour = d.Color
        End If

    End Sub

    Private Sub mnuForeColour_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuForeColour.Click

        Dim d As New ColorDialog
        d.Color = Me.LabelForecolour
        If d.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            ' Writes the fields directly so the label and value both take the one chosen colour
            ' with a single repaint.
            Me.pLabelColour = d.Color
            Me.pValueColour = d.Color
            Me.Invalidate()
        End If

    End Sub

    Private Sub mnuClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClear.Click
        Me.Clear()
    End Sub

    Private Sub mnuCellSpan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCellSpan_1.Click, mnuCellSpan_2.Click, mnuCellSpan_3.Click

        ' One handler serves all three span items and tells them apart by sender; anything not
        ' item 3 or 2 is treated as span 1.
        If sender Is mnuCellSpan_3 Then
            RaiseEvent RequestSetCellSpan(Me, 3)
        ElseIf sender Is mnuCellSpan_2 Then
            RaiseEvent RequestSetCellSpan(Me, 2)
        Else
            RaiseEvent RequestSetCellSpan(Me, 1)
        End If

    End Sub

    Private Sub mnuInsertRow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuInsertRow.Click
        ' Insert and delete items only forward the request with this control as sender; the host
        ' decides what row or column that means.
        RaiseEvent RequestInsertRow(Me)
    End Sub

    Private Sub mnuInsertColumn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuInsertColumn.Click
        RaiseEvent RequestInsertColumn(Me)
    End Sub

    Private Sub mnuDeleteRow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDeleteRow.Click
        RaiseEvent RequestDeleteRow(Me)
    End Sub

    Private Sub mnuDeleteColumn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDeleteColumn.Click
        RaiseEvent RequestDeleteColumn(Me)
    End Sub

End Class
