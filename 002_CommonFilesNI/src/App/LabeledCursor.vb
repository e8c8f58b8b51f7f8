' Extends the National Instruments XYCursor with a custom-drawn text label, an icon or image, and
' rules about where the cursor may move. Most properties store a setting and call Invalidate, or
' ApplyBorder for the border, so the change appears on the next redraw. OnAfterDraw then reads
' those fields to paint text for some display modes and a picture for others. OnBeforeMove cancels
' moves while Locked or into a no-go polygon, and records where a drag began. OnAfterMove can snap
' the cursor onto a line and copies its position to a shadow cursor, with the dragging and
' internalMove flags carrying state between these handlers.
Imports NationalInstruments.UI
Imports NationalInstruments.UI.WindowsForms
Imports System.Windows.Forms

Namespace App

Partial Public Class LabeledCursor : Inherits NationalInstruments.UI.XYCursor
''' <summary>
''' Text drawn beside the cursor point; when it is unset or empty, OnAfterDraw draws no text label.
''' </summary>
Private labelText As String
    ''' <summary>
    ''' When True and the label is not rotated, OnAfterDraw asks LabelAlignment to place the text;
    ''' when False the text is centred on the point and shifted by fixedAlignment.
    ''' </summary>
    Private autoAdjust As Boolean = True
    ''' <summary>
    ''' Selects the 90-degree rotated drawing path in OnAfterDraw, positioned by rotatedAlignment.
    ''' </summary>
    Private rotateLabel As Boolean = False

    Private rotatedAlignment As ContentAlignment = ContentAlignment.BottomLeft
    Private fixedAlignment As ContentAlignment = ContentAlignment.BottomLeft
    Private optionFlag1 As Boolean = False
    Private optionFlag2 As Boolean = False

    ''' <summary>
    ''' Position and index captured on the first drag step of a drag, for DragStarted handlers and
    ''' other callers.
    ''' </summary>
    Public DragStartX As Double
    Public DragStartY As Double
    Public DragStartIndex As Integer
    ''' <summary>
    ''' Target position of the latest MouseDrag move seen by OnBeforeMove.
    ''' </summary>
    Private currentX As Double
    Private currentY As Double
    ''' <summary>
    ''' Becomes True on the first drag step; the no-go zone checks in OnBeforeMove only run while it
    ''' is set. Exposed through DragDropping.
    ''' </summary>
    Dim dragging As Boolean
    ''' <summary>
    ''' While True, OnBeforeMove cancels every move and OnAfterMove returns at once; OnAfterMove
    ''' clears it briefly on the shadow cursor in order to move it.
    ''' </summary>
    Public Locked As Boolean

    Dim cursorIcon As Icon
    Dim cursorImage As Image
    Dim secondImage As Image
    ''' <summary>
    ''' Chooses whether OnAfterDraw paints the icon fields or the image fields; whichever of Image
    ''' or Icon was set last decides, unless ImageType overrides it.
    ''' </summary>
    Dim imageMode As Mode
    Dim isHighlighted As Boolean = False
    Dim defaultFont As Font
    Dim highlightFont As Font
    Private highlightedIcon As Icon = Nothing
    Private highlightedImage As Image = Nothing
    ''' <summary>
    ''' displayMode picks what OnAfterDraw paints; the CursorDisplayMode setter derives the next
    ''' three fields from it.
    ''' </summary>
    Private displayMode As [Step] = [Step].None
    Private horizontalMode As [Step] = [Step].None
    Private verticalMode As [Step] = [Step].None
    Private simpleMode As Boolean
    Private extraFlag As Boolean = False
    ''' <summary>
    ''' Added to the top-left of the point bounds, together with a fixed -4 pixel shift, wherever a
    ''' picture is drawn.
    ''' </summary>
    Private imageOffsetPoint As New Point(0, 0)
    ''' <summary>
    ''' Opacity settings are percentages from 0 to 100, turned into alpha values at draw time.
    ''' </summary>
    Private backOpacity As Integer = 100
    Private foreOpacity As Integer = 100
    Private labelPad As Integer = 0
    Private borderW As Integer = 0
    Private borderCol As Color = Color.Black
    Private borderOpacity As Integer = 100
    ''' <summary>
    ''' Corner radius of the label frame; 0 draws plain rectangles, any other value uses the rounded
    ''' drawing helpers.
    ''' </summary>
    Private radius As Integer = 0
    ''' <summary>
    ''' Drag limits in plot coordinates: a drag target inside insideZone is cancelled, and so is one
    ''' outside outsideZone. Nothing turns each check off.
    ''' </summary>
    Private insideZone As PointF() = Nothing
    Private outsideZone As PointF() = Nothing
    ''' <summary>
    ''' Another cursor that OnAfterMove moves to this cursor's position after each user move.
    ''' </summary>
    Private shadowCursor As LabeledCursor
    ''' <summary>
    ''' When set, OnAfterMove projects each user move onto the line through the two points of
    ''' snapLine.
    ''' </summary>
    Private snapEnabled As Boolean = False
    Private snapLine(1) As PointF
    ''' <summary>
    ''' Set while OnAfterMove repositions the cursor itself, so a nested OnAfterMove caused by that
    ''' move returns at once instead of snapping and mirroring again.
    ''' </summary>
    Private internalMove As Boolean = False

    ''' <summary>
    ''' Snaps to the nearest data point, hides both crosshairs and starts with no custom drawing.
    ''' The two fonts start as separate copies of the base label font.
    ''' </summary>
    Public Sub New()
        MyBase.SnapMode = CursorSnapMode.NearestPoint
        MyBase.VerticalCrosshairMode = CursorCrosshairMode.None
        MyBase.HorizontalCrosshairMode = CursorCrosshairMode.None
        CursorDisplayMode = [Step].None
        defaultFont = New Font(MyBase.LabelFont, MyBase.LabelFont.Style)
        highlightFont = New Font(MyBase.LabelFont, MyBase.LabelFont.Style)
    End Sub

    Public Property CursorDisplayMode() As [Step]
        Get
            Return displayMode
        End Get

        Set(ByVal value As [Step])
            displayMode = value
            ' The derived fields follow the chosen mode; for example, Compact gives simpleMode
            ' True, horizontal None and vertical Vertical. A value with no Case here, such as
            ' LabelImage, keeps the previously derived values.
            Select Case displayMode
                Case [Step].None
                    simpleMode = False
                    horizontalMode = [Step].None
                    verticalMode = [Step].None
                Case [Step].Horizontal
                    simpleMode = False
                    horizontalMode = [Step].Horizontal
                    verticalMode = [Step].Horizontal
                Case [Step].Vertical
                    simpleMode = False
                    horizontalMode = [Step].Vertical
                    verticalMode = [Step].Vertical
                Case [Step].Full
                    simpleMode = False
                    horizontalMode = [Step].Full
                    verticalMode = [Step].Full
                Case [Step].Compact
                    simpleMode = True
                    horizontalMode = [Step].None
                    verticalMode = [Step].Vertical
                Case [Step].SimpleVertical
                    simpleMode = True
                    horizontalMode = [Step].Horizontal
                    verticalMode = [Step].Vertical
                Case [Step].SimpleHorizontal
                    simpleMode = True
                    horizontalMode = [Step].Horizontal
                    verticalMode = [Step].Full
                Case [Step].Rectangle
                    simpleMode = True
                    horizontalMode = [Step].Vertical
                    verticalMode = [Step].Horizontal
                Case [Step].Label
                    simpleMode = True
                    horizontalMode = [Step].Horizontal
                    verticalMode = [Step].LabelImage
            End Select
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Clamped into 0..100, so 150 is stored as 100 and -5 as 0.
    ''' </summary>
    Public Property BackgroundOpacity() As Integer
        Get
            Return backOpacity
        End Get
        Set(ByVal value As Integer)
            backOpacity = value
            If backOpacity > 100 Then
                backOpacity = 100
            End If
            If backOpacity < 0 Then
                backOpacity = 0
            End If
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Same 0..100 clamp as BackgroundOpacity; it sets the alpha of the label text.
    ''' </summary>
    Public Property ForeColourOpacity() As Integer
        Get
            Return foreOpacity
        End Get
        Set(ByVal value As Integer)
            foreOpacity = value
            If foreOpacity > 100 Then
                foreOpacity = 100
            End If
            If foreOpacity < 0 Then
                foreOpacity = 0
            End If
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Negative values become 0. The padding grows the label frame by labelPad pixels in each
    ''' dimension; see the frame in OnAfterDraw.
    ''' </summary>
    Public Property LabelPadding() As Integer
        Get
            Return labelPad
        End Get
        Set(ByVal value As Integer)
            If value < 0 Then
                value = 0
            End If
            labelPad = value

            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Each of the four border setters stores its own value and passes all four current border
    ''' settings to ApplyBorder, so the other three stay as they were.
    ''' </summary>
    Public Property BorderWidth() As Integer
        Get
            Return borderW
        End Get
        Set(ByVal value As Integer)
            borderW = value
            ApplyBorder(borderW, borderCol, borderOpacity, radius)
        End Set
    End Property

    Public Property BorderColour() As Color
        Get
            Return borderCol
        End Get
        Set(ByVal value As Color)
            borderCol = value
            ApplyBorder(borderW, borderCol, borderOpacity, radius)
        End Set
    End Property

    Public Property BorderOpacityPctg() As Integer
        Get
            Return borderOpacity
        End Get
        Set(ByVal value As Integer)
            borderOpacity = value
            ApplyBorder(borderW, borderCol, borderOpacity, radius)
        End Set
    End Property

    Public Property BorderRadius() As Integer
        Get
            Return radius
        End Get
        Set(ByVal value As Integer)
            radius = value
            ApplyBorder(borderW, borderCol, borderOpacity, radius)
        End Set
    End Property

    Public Property ImageOffset() As Point
        Get
            Return imageOffsetPoint
        End Get
        Set(ByVal value As Point)
            imageOffsetPoint = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Setting Image switches imageMode to Image, and setting Icon switches it to Icon.
    ''' </summary>
    Public Property Image() As Image
        Get
            Return cursorImage
        End Get
        Set(ByVal value As Image)
            cursorImage = value
            imageMode = Mode.Image
            Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' Second picture, drawn instead of Image or Icon in LabelImage mode while the cursor is not
    ''' highlighted.
    ''' </summary>
    Public Property Image2() As Image
        Get
            Return secondImage
        End Get
        Set(ByVal value As Image)
            secondImage = value
            Invalidate()
        End Set
    End Property
    Public Property Icon() As Icon
        Get
            Return cursorIcon
        End Get
        Set(ByVal value As Icon)
            cursorIcon = value
            imageMode = Mode.Icon
            Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' Drawn instead of Image while Highlighted; when it is Nothing, no picture is drawn in the
    ''' highlighted state.
    ''' </summary>
    Public Property HighlightImage() As Image
        Get
            Return highlightedImage
        End Get
        Set(ByVal value As Image)
            highlightedImage = value
        End Set

    End Property
    Public Property HighlightIcon() As Icon
        Get
            Return highlightedIcon
        End Get
        Set(ByVal value As Icon)
            highlightedIcon = value
            Invalidate()
        End Set

    End Property
    ''' <summary>
    ''' Used both to measure and to draw the label while Highlighted.
    ''' </summary>
    Public Property LabelFontHighlight() As Font
        Get
            Return highlightFont
        End Get
        Set(ByVal value As Font)
            highlightFont = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Also copied to the base LabelFont, which LabelFontHighlight does not do.
    ''' </summary>
    Public Property LabelFontDefault() As Font

        Get
            Return defaultFont
        End Get
        Set(ByVal value As Font)
            defaultFont = value
            MyBase.LabelFont = defaultFont
            Invalidate()
        End Set
    End Property

    Public Property AutoAdjustLabelPosition() As Boolean
        Set(ByVal value As Boolean)
            autoAdjust = value
        End Set
        Get
            Return autoAdjust
        End Get
    End Property

    ''' <summary>
    ''' Switches the label font and the picture to their highlight variants on the next draw.
    ''' </summary>
    Public Property Highlighted() As Boolean
        Set(ByVal value As Boolean)
            isHighlighted = value
            Invalidate()
        End Set
        Get
            Return isHighlighted
        End Get
    End Property

    ''' <summary>
    ''' Returns a new hidden cursor when none is set, so callers never get Nothing. That placeholder
    ''' is not stored, so each Get returns a fresh one and changes made to it are lost.
    ''' </summary>
    Public Property Shadow As LabeledCursor
        Get
            If IsNothing(shadowCursor) Then
                Dim placeholder As New LabeledCursor
                placeholder.Visible = False
                Return placeholder
            Else
                Return shadowCursor
            End If
        End Get
        Set(value As LabeledCursor)
            shadowCursor = value
        End Set
    End Property

    ''' <summary>
    ''' Write-only; passing Nothing turns the check off again.
    ''' </summary>
    Public WriteOnly Property SetNoGoZoneInsidePolygone As PointF()
        Set(value As PointF())
            insideZone = value
        End Set
    End Property

    Public WriteOnly Property SetNoGoZoneOutsidePolygone As PointF()
        Set(value As PointF())
            outsideZone = value
        End Set
    End Property

    ''' <summary>
    ''' Lets a caller pick Icon or Image drawing without reassigning the picture; it does not
    ''' trigger a redraw.
    ''' </summary>
    Public Property ImageType() As Mode

        Get
            Return imageMode
        End Get
        Set(ByVal value As Mode)
            imageMode = value
        End Set
    End Property

    Public Property Label() As String
        Get
            Return labelText
        End Get
        Set(ByVal value As String)
            labelText = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Clearing this lets the next MouseDrag step record a new start position and raise DragStarted
    ''' again.
    ''' </summary>
    Public Property DragDropping() As Boolean
        Get
            Return dragging
        End Get
        Set(ByVal value As Boolean)
            dragging = value
        End Set
    End Property

    ''' <summary>
    ''' Raised once per drag, on its first MouseDrag step, with the before-move arguments.
    ''' </summary>
    Public Event DragStarted As DragStartHandler
    Public Event MouseDown As MouseDownHandler
    Public Event MouseUp As MouseUpHandler
    Public Event MouseMove As MouseMoveHandler
    Public Event MouseClick As MouseClickHandler
    Public Event MouseDoubleClick As MouseDoubleClickHandler
    ''' <summary>
    ''' Raised with a fixed text on every MouseDrag step.
    ''' </summary>
    Public Event StatusMessage As StatusMessageHandler

    Public Delegate Sub DragStartHandler(ByVal sender As LabeledCursor, ByVal e As BeforeMoveXYCursorEventArgs)
    Public Delegate Sub MouseDownHandler(ByVal sender As LabeledCursor, ByVal e As MouseEventArgs)
    Public Delegate Sub MouseUpHandler(ByVal sender As LabeledCursor, ByVal e As MouseEventArgs)
    Public Delegate Sub MouseMoveHandler(ByVal sender As LabeledCursor, ByVal e As MouseEventArgs)
    Public Delegate Sub MouseClickHandler(ByVal sender As LabeledCursor, ByVal e As MouseEventArgs)
    Public Delegate Sub MouseDoubleClickHandler(ByVal sender As LabeledCursor, ByVal e As MouseEventArgs)
    Public Delegate Sub StatusMessageHandler(ByVal txt As String)

    ''' <summary>
    ''' Paints after the base cursor. The text label is drawn for Vertical, Rectangle and Full, and
    ''' the picture for Horizontal, SimpleVertical, SimpleHorizontal, Label, LabelImage and Full, so
    ''' Full gets both.
    ''' </summary>
    Protected Overrides Sub OnAfterDraw(ByVal e As AfterDrawXYCursorEventArgs)
        MyBase.OnAfterDraw(e)
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

        If Not Visible Then
            Return
        End If

        If displayMode = [Step].None Then
            Return
        End If

        If displayMode = [Step].Vertical Or displayMode = [Step].Rectangle Or displayMode = [Step].Rectangle Or displayMode = [Step].Full Then
            ' An unset label compares equal to the empty string in Visual Basic, so it also skips
            ' the text.
            If labelText = "" Then
                Return
            End If
            Dim textSize As SizeF
            Dim center As PointF
            Dim labelPos As PointF
            Dim textBrush As Brush

            ' The size is measured on the same text that DrawString below draws, line breaks
            ' included.
            textSize = e.Graphics.MeasureString(labelText, CType(IIf(isHighlighted, highlightFont, defaultFont), Font))

            ' Centre of the point marker in pixels, the anchor for every label placement.
            center = New PointF(CSng(e.PointBounds.X + e.PointBounds.Width / 2), CSng(e.PointBounds.Y + e.PointBounds.Height / 2))

            ' For auto placement, the alignment object receives the drawing bounds widened by 1000
            ' pixels on each side, the centre, the text size and half the point size, and returns
            ' the text's top-left.
            If (autoAdjust And (Not rotateLabel)) Then
                Dim alignArgs As New AlignmentArgs(Rectangle.FromLTRB(e.Bounds.Left - 1000, e.Bounds.Top - 1000, e.Bounds.Right + 1000, e.Bounds.Bottom + 1000), center, textSize, CSng(PointSize.Width / 2), CSng(PointSize.Height / 2))
                labelPos = DirectCast(LabelAlignment, Alignment).AdjustPosition(Me, alignArgs)
            Else
                ' Centres the text on the point: centre (100, 50) with text 40 x 12 gives top-left
                ' (80, 44).
                labelPos = center
                labelPos.X -= (textSize.Width / 2)
                labelPos.Y -= (textSize.Height / 2)
            End If

            ' Converts percent to alpha: 50 percent gives 127.5, which CInt rounds to 128, and
            ' Math.Min keeps the result at most 255.
            textBrush = New SolidBrush(Color.FromArgb(Math.Min(CInt((foreOpacity * 255) / 100), 255), LabelForeColor))

            Try
                If rotateLabel Then
                    ' Any transform already on the Graphics is discarded. The origin moves to the
                    ' text centre and rotates 90 degrees, then shifts by rotatedAlignment along
                    ' the rotated axes. Drawing happens at the new origin, so labelPos becomes (0,
                    ' 0).
                    e.Graphics.ResetTransform()
                    e.Graphics.TranslateTransform(labelPos.X + textSize.Width / 2, labelPos.Y + textSize.Height / 2)
                    e.Graphics.RotateTransform(90)

                    ' Example: BottomRight with text 40 x 12 shifts by (0, -12) in rotated units.
                    Select Case rotatedAlignment
                        Case ContentAlignment.BottomCenter
                            e.Graphics.TranslateTransform(0, -textSize.Height / 2)
                        Case ContentAlignment.BottomLeft
                            e.Graphics.TranslateTransform(0, 0)
                        Case ContentAlignment.BottomRight
                            e.Graphics.TranslateTransform(0, -textSize.Height)
                        Case ContentAlignment.MiddleCenter
                            e.Graphics.TranslateTransform(-textSize.Width / 2, -textSize.Height / 2)
                        Case ContentAlignment.MiddleLeft
                            e.Graphics.TranslateTransform(-textSize.Width / 2, 0)
                        Case ContentAlignment.MiddleRight
                            e.Graphics.TranslateTransform(-textSize.Width / 2, -textSize.Height)
                        Case ContentAlignment.TopCenter
                            e.Graphics.TranslateTransform(-textSize.Width, -textSize.Height / 2)
                        Case ContentAlignment.TopLeft
                            e.Graphics.TranslateTransform(-textSize.Width, 0)
                        Case ContentAlignment.TopRight
                            e.Graphics.TranslateTransform(-textSize.Width, -textSize.Height)
                    End Select

                    labelPos = New PointF(0, 0)
                ElseIf (autoAdjust = False) Then
                    ' labelPos is the centred top-left here, and fixedAlignment moves it by half
                    ' the text size. The default BottomLeft with text 40 x 12 shifts by (-20, +6),
                    ' left and down from centred.
                    e.Graphics.ResetTransform()
                    e.Graphics.TranslateTransform(labelPos.X, labelPos.Y)

                    Select Case fixedAlignment
                        Case ContentAlignment.BottomCenter
                            e.Graphics.TranslateTransform(0, textSize.Height / 2)
                        Case ContentAlignment.BottomLeft
                            e.Graphics.TranslateTransform(-textSize.Width / 2, textSize.Height / 2)
                        Case ContentAlignment.BottomRight
                            e.Graphics.TranslateTransform(textSize.Width / 2, textSize.Height / 2)
                        Case ContentAlignment.MiddleCenter
                            e.Graphics.TranslateTransform(0, 0)
                        Case ContentAlignment.MiddleLeft
                            e.Graphics.TranslateTransform(-textSize.Width / 2, 0)
                        Case ContentAlignment.MiddleRight
                            e.Graphics.TranslateTransform(textSize.Width / 2, 0)
                        Case ContentAlignment.TopCenter
                            e.Graphics.TranslateTransform(0, -textSize.Height / 2)
                        Case ContentAlignment.TopLeft
                            e.Graphics.TranslateTransform(-textSize.Width / 2, -textSize.Height / 2)
                        Case ContentAlignment.TopRight
                            e.Graphics.TranslateTransform(textSize.Width / 2, -textSize.Height / 2)
                    End Select

                    labelPos = New PointF(0, 0)
                End If

                ' Frame around the text, grown by the padding in integer halves: labelPad 5 starts
                ' 2 pixels up and left and ends 3 pixels past the text on the right and bottom.
                Dim frame As Rectangle = New Rectangle(New Point(CInt(labelPos.X - labelPad \ 2), CInt(labelPos.Y - labelPad \ 2)), New Size(CInt(textSize.Width + labelPad), CInt(textSize.Height + labelPad)))

                ' With radius 0, the background fills just the text area at labelPos while the
                ' border uses the padded frame; with a radius, both use the frame.
                If radius = 0 Then
                    ' A transparent colour or zero opacity skips the fill entirely.
                    If (LabelBackColor <> Color.Transparent) AndAlso (backOpacity > 0) Then
                        Using backBrush As New SolidBrush(Color.FromArgb(Math.Min(CInt((backOpacity * 255) / 100), 255), LabelBackColor))
                            e.Graphics.FillRectangle(backBrush, New RectangleF(labelPos, textSize))
                        End Using
                    End If
                    ' The border needs a positive width, a non-transparent colour and positive
                    ' opacity.
                    If borderW > 0 AndAlso borderCol <> Color.Transparent AndAlso borderOpacity > 0 Then
                        Using borderPen As New Pen(Color.FromArgb(Math.Min(CInt((borderOpacity * 255) / 100), 255), borderCol), borderW)
                            e.Graphics.DrawRectangle(borderPen, frame)
                        End Using
                    End If
                Else
                    If (LabelBackColor <> Color.Transparent) AndAlso (backOpacity > 0) Then
                        Using backBrush As New SolidBrush(Color.FromArgb(Math.Min(CInt((backOpacity * 255) / 100), 255), LabelBackColor))
                            FillRoundedRectangle(e.Graphics, backBrush, frame, radius)
                        End Using
                    End If
                    If borderW > 0 AndAlso borderCol <> Color.Transparent AndAlso borderOpacity > 0 Then
                        Using borderPen As New Pen(Color.FromArgb(Math.Min(CInt((borderOpacity * 255) / 100), 255), borderCol), borderW)
                            DrawRoundedRectangle(e.Graphics, borderPen, frame, radius)
                        End Using
                    End If
                End If

                ' Drawn last so the text sits on top of the fill and border; the highlighted state
                ' swaps the font.
                e.Graphics.DrawString(labelText, CType(IIf(isHighlighted, highlightFont, defaultFont), Font), textBrush, labelPos)

                ' Clears the rotation or shift so later drawing on this Graphics is not affected.
                e.Graphics.ResetTransform()
            Catch ex As Exception
            Finally
                ' The brush is disposed even when drawing throws; the Catch discards drawing
                ' errors so the picture part below still runs.
                textBrush.Dispose()
            End Try
        End If
        If displayMode = [Step].Horizontal Or displayMode = [Step].SimpleVertical Or displayMode = [Step].SimpleHorizontal Or displayMode = [Step].Label Or displayMode = [Step].LabelImage Or displayMode = [Step].Full Then

            Try
                ' Pictures are drawn at the point bounds' top-left plus ImageOffset, minus 4
                ' pixels on each axis. While highlighted, only the highlight variant is drawn.
                ' Otherwise LabelImage mode draws Image2 and other modes draw the normal icon or
                ' image. A picture that is Nothing is skipped.
                Select Case imageMode
                    Case Mode.Icon

                        If isHighlighted Then
                            If Not IsNothing(highlightedIcon) Then
                                e.Graphics.DrawIcon(highlightedIcon, e.PointBounds.X + ImageOffset.X - 4, e.PointBounds.Y + ImageOffset.Y - 4)
                            End If
                        Else
                            ' Even in Icon mode, LabelImage draws Image2 as an image, not an icon.
                            If displayMode = [Step].LabelImage Then

                                If Not IsNothing(secondImage) Then
                                    e.Graphics.DrawImage(secondImage, e.PointBounds.X + ImageOffset.X - 4, e.PointBounds.Y + ImageOffset.Y - 4)
                                End If
                            Else

                                If Not IsNothing(cursorIcon) Then
                                    e.Graphics.DrawIcon(cursorIcon, e.PointBounds.X + ImageOffset.X - 4, e.PointBounds.Y + ImageOffset.Y - 4)
                                End If
                            End If
                        End If

                    Case Mode.Image
                        If isHighlighted Then
                            If Not IsNothing(highlightedImage) Then
                                e.Graphics.DrawImage(highlightedImage, e.PointBounds.X + ImageOffset.X - 4, e.PointBounds.Y + ImageOffset.Y - 4)
                            End If
                        Else
                            If displayMode = [Step].LabelImage Then

                                If Not IsNothing(secondImage) Then
                                    e.Graphics.DrawImage(secondImage, e.PointBounds.X + ImageOffset.X - 4, e.PointBounds.Y + ImageOffset.Y - 4)
                                End If
                            Else
                                If Not IsNothing(cursorImage) Then
                                    e.Graphics.DrawImage(cursorImage, e.PointBounds.X + ImageOffset.X - 4, e.PointBounds.Y + ImageOffset.Y - 4)
                                End If
                            End If


                        End If
                End Select
            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Runs before each move is applied, and setting e.Cancel rejects the move. The base call comes
    ''' first, so BeforeMove subscribers also see moves that this method then cancels.
    ''' </summary>
    Protected Overrides Sub OnBeforeMove(ByVal e As BeforeMoveXYCursorEventArgs)
        MyBase.OnBeforeMove(e)

        If Locked Then
            e.Cancel = True
            Return
        End If

        ' Zone checks only apply once a drag is under way. The first drag step sets dragging
        ' below, after these checks, so that step is not tested.
        If dragging Then

            ' Cancels when PointInPolygon returns False for the target, meaning the move would
            ' leave the outsideZone polygon.
            If IsNothing(outsideZone) = False Then
                Dim outsidePoint As New PointF(e.XPosition, e.YPosition)

                If FormatHelpers.PointInPolygon(outsideZone, outsidePoint) = False Then
                    e.Cancel = True
                    Return
                End If
            End If


            ' Cancels when the target would land inside the insideZone polygon.
            If IsNothing(insideZone) = False Then
                Dim insidePoint As New PointF(e.XPosition, e.YPosition)
                If FormatHelpers.PointInPolygon(insideZone, insidePoint) = True Then
                    e.Cancel = True
                    Return
                End If
            End If

        End If
        ' Only mouse drags update the tracked position and start a drag; other actions pass
        ' through unchanged.
        If e.Action = NationalInstruments.UI.Action.MouseDrag Then
            RaiseEvent StatusMessage("mouse is moving")
            currentX = e.XPosition
            currentY = e.YPosition

            ' On the first drag step, remembers where the drag began and notifies DragStarted
            ' handlers.
            If dragging = False Then
                dragging = True
                DragStartX = currentX
                DragStartY = currentY
                DragStartIndex = GetCurrentIndex()
                RaiseEvent DragStarted(Me, e)
            End If

        End If
    End Sub
    ''' <summary>
    ''' After a move, this optionally snaps the cursor to snapLine, then mirrors it onto the shadow
    ''' cursor, then calls the base OnAfterMove. Locked cursors and moves caused by this method
    ''' return early without calling the base.
    ''' </summary>
    Protected Overrides Sub OnAfterMove(ByVal e As AfterMoveXYCursorEventArgs)

        If Locked Or internalMove Then
            Return
        End If

        ' Moves with an Undefined action skip snapping, mirroring and the base OnAfterMove
        ' entirely.
        If e.Action <> NationalInstruments.UI.Action.Undefined Then
            If snapEnabled Then
                ' Projects the reported position onto the snap line and moves the cursor there;
                ' internalMove makes any resulting nested OnAfterMove return early.
                Dim snapped As PointF = ProjectOntoLine(New PointF(e.XPosition, e.YPosition), snapLine(0), snapLine(1))
                internalMove = True
                MyBase.MoveCursor(snapped.X, snapped.Y)
            End If
            If IsNothing(shadowCursor) = False Then
                ' Guards against a cursor that is set as its own shadow.
                If shadowCursor IsNot Me Then

                    ' The shadow is moved only when the positions differ. If the shadow mirrors
                    ' back to this cursor, its echo finds equal positions and stops, so the two do
                    ' not move each other endlessly.
                    If ((shadowCursor.XPosition <> MyBase.XPosition) Or (shadowCursor.YPosition <> MyBase.YPosition)) Then
                        Try

                            ' The shadow is unlocked only for this move, so its OnBeforeMove does
                            ' not cancel it, and its Locked value is then restored.
                            Dim wasLocked As Boolean
                            wasLocked = shadowCursor.Locked
                            shadowCursor.Locked = False
                            shadowCursor.MoveCursor(MyBase.XPosition, MyBase.YPosition)
                            shadowCursor.Locked = wasLocked
                        Catch ex As Exception
                        End Try
                    End If

                End If
            End If

            ' The base handler sees the position after any snap.
            MyBase.OnAfterMove(e)
        End If

        ' Cleared here by the outer call; a nested call that returned early at the top leaves the
        ' flag set until this point.
        internalMove = False

    End Sub

End Class
End Namespace
