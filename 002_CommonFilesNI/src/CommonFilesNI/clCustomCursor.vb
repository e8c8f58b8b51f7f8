' Extends the NationalInstruments XYCursor with a label, images and a border that it draws itself,
' plus drag-and-drop bookkeeping and limits on movement. OnAfterDraw paints after the base cursor.
' It draws a text label that is auto-placed, centred or rotated to a chosen alignment, and then an
' icon or image beside the point. Both are chosen from m_DisplayMode and the highlight state.
' OnBeforeMove cancels moves while Locked or inside a no-go polygon, and it records where a drag
' began; OnAfterMove snaps to a restriction segment and moves a shadow cursor along. The host must
' pass mouse input to MouseDownEvent, MouseUpEvent and CallMouseOver, because those raise the
' click events, end a drag and switch the hover display modes.
Option Explicit On
Option Strict On

Imports System.Windows.Forms
Imports System.Drawing
Imports NationalInstruments.UI
Imports System.Math


Namespace CommonFilesNI
Public Class clCustomCursor
    Inherits NationalInstruments.UI.XYCursor

#Region "Events"

    'Before a drag drop event gets started
    Public Event BeforeDragDropCursor(ByVal sender As clCustomCursor, ByVal e As NationalInstruments.UI.BeforeMoveXYCursorEventArgs)
    ''' <summary>
    ''' Raised from MouseUpEvent when a left-button release ends a drag, but only when the cursor is
    ''' not Locked.
    ''' </summary>
    Public Event AfterDragDropCursor(ByVal sender As clCustomCursor, ByVal e As System.Windows.Forms.MouseEventArgs)
    'Mouse cliked on the cursor
    Public Event MouseRightClick(ByVal sender As clCustomCursor, ByVal e As System.Windows.Forms.MouseEventArgs)
    ''' <summary>
    ''' Raised by MouseDownEvent only when no drag is in progress; the right-button event above
    ''' follows the same rule.
    ''' </summary>
    Public Event MouseLeftClick(ByVal sender As clCustomCursor, ByVal e As System.Windows.Forms.MouseEventArgs)
    ''' <summary>
    ''' MouseOver and MouseLeave are raised by CallMouseOver after the display mode has been
    ''' switched and a redraw requested.
    ''' </summary>
    Public Event MouseOver(ByVal sender As clCustomCursor, ByVal e As System.Windows.Forms.MouseEventArgs)
    Public Event MouseLeave(ByVal sender As clCustomCursor, ByVal e As System.Windows.Forms.MouseEventArgs)

    ''' <summary>
    ''' Raised by OnBeforeMove with a fixed text on every primary (left-button) move step, not only
    ''' when a drag starts.
    ''' </summary>
    Public Event Message(ByVal txt As String)

#End Region

#Region "Member variables"

    ''' <summary>
    ''' Label text. Nothing and "" compare equal in VB, so either value suppresses all drawing in
    ''' OnAfterDraw once a label mode is active.
    ''' </summary>
    Private m_Label As String
    Private m_autoAdjustPosition As Boolean = True

    'Property Label_VerticalAlignment: if true, label is aligned vertically (rotated).
    Private m_VerticalAlignment As Boolean = False
    'Alignment used when the label is aligned vertically
    Private m_Alignment_V As ContentAlignment = ContentAlignment.BottomLeft
    'Alignment used when the label is aligned horizontally
    Private m_Alignment_H As ContentAlignment = ContentAlignment.BottomLeft

    Private anchorLabelWidth As Boolean = False
    Private anchorLabelheight As Boolean = False

    'Storing the previous position, needed to undo a drag and drop
    Public xBeforeDragDrop, yBeforeDragDrop As Double
    'Storing the previous index, needed to undo a drag and drop
    'when the cursor snaps to a plot
    Public indxBeforeDragDrop As Integer

    ''' <summary>
    ''' Position of the latest primary move step; it is copied into xBeforeDragDrop/yBeforeDragDrop
    ''' only on the first step of a drag.
    ''' </summary>
    Private dragDropPrevious_X, dragDropPrevious_Y As Double
    Private m_DragDropping As Boolean

    ''' <summary>
    ''' When True, OnBeforeMove cancels every move and OnAfterMove returns before the base handler
    ''' runs. OnAfterMove temporarily clears it on the shadow so the shadow can still follow.
    ''' </summary>
    Public Locked As Boolean

    Private m_icon As System.Drawing.Icon
    Private m_image As System.Drawing.Image
    Private m_image2 As System.Drawing.Image

    ''' <summary>
    ''' Chooses the Icon or Image drawing branch. The Image and Icon setters overwrite it, so
    ''' whichever was assigned last wins unless ImageType is set afterwards.
    ''' </summary>
    Private m_ImageType As ImageTypeEnum
    Private m_highlighted As Boolean = False
    Private m_LabelFontHighlight As Font
    Private m_LabelFontDefault As Font
    ''' <summary>
    ''' A highlighted cursor draws only these; when they are Nothing it draws no image at all rather
    ''' than the normal icon or image.
    ''' </summary>
    Private m_HighlightIcon As Icon = Nothing
    Private m_HighlightImage As Image = Nothing

    'Shadow cursor of this class
    Dim m_ShadowCursor As clCustomCursor

    'No-go zones for drag and drop
    Private poly_Inside() As PointF = Nothing
    Private poly_Outside() As PointF = Nothing

    'Display Mode of Custom Cursor
    Private m_DisplayMode As CursorDisplayModeEnum = CursorDisplayModeEnum.None

    ''' <summary>
    ''' Resolved display modes for the normal and hovered states, filled in by the CursorDisplayMode
    ''' setter and applied by CallMouseOver.
    ''' </summary>
    Private v_DisplayMode_Normal As CursorDisplayModeEnum = CursorDisplayModeEnum.None
    Private v_DisplayMode_OnMouseOver As CursorDisplayModeEnum = CursorDisplayModeEnum.None

    'True when the display mode changes on mouse over
    Private ShowMouseOverAlways As Boolean

    'Background colour and opacity and offset
    Private m_bkgOffset As Point = New Point(0, 0)
    ''' <summary>
    ''' Opacities are percentages from 0 to 100, converted to an alpha value as CInt(pct * 255 /
    ''' 100). For example, 50 gives 127.5, which VB rounds to 128, and 100 gives 255.
    ''' </summary>
    Private m_bkgOpacity As Int32 = 100
    Private m_fgOpacity As Int32 = 100

    ''' <summary>
    ''' Extra pixels around the label for the border rectangle. Half of it (integer division) moves
    ''' the rectangle left and up, and the whole amount widens it; padding 5 shifts by 2 and grows
    ''' by 5.
    ''' </summary>
    Private m_lblPadding As Int32 = 0

    'Border offset and color
    Private m_BorderWidth As Integer = 0
    Private m_BorderColour As Color = Color.Black
    Private m_BorderOpacity As Integer = 100
    Private m_BorderRadius As Integer = 0

    ''' <summary>
    ''' Sets the cursor to snap to the nearest point with no crosshairs and nothing self-drawn. Both
    ''' label fonts start as new Font objects copied from the base LabelFont.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        ' UndoDragDrop restores by coordinates under this mode; it restores by point index only
        ' when SnapMode is ToPlot.
        MyBase.SnapMode = CursorSnapMode.NearestPoint
        MyBase.VerticalCrosshairMode = CursorCrosshairMode.None
        MyBase.HorizontalCrosshairMode = CursorCrosshairMode.None
        CursorDisplayMode = CursorDisplayModeEnum.None
        m_LabelFontDefault = New Font(MyBase.LabelFont, MyBase.LabelFont.Style)
        m_LabelFontHighlight = New Font(MyBase.LabelFont, MyBase.LabelFont.Style)
    End Sub

    ''' <summary>
    ''' Draw the border
    ''' </summary>
    ''' <param name="borderWidth"></param>
    ''' <param name="borderColor"></param>
    ''' <param name="borderOpacityPctg">between 0 and 100 (%)</param>
    ''' <param name="borderRadiusPx"></param>
    Public Sub SetBorder(ByVal borderWidth As Integer, ByVal borderColor As Color, ByVal borderOpacityPctg As Int32, ByVal borderRadiusPx As Int32)
        ' All four border properties route through here, so each setter gets the same clamping and
        ' a redraw.
        m_BorderWidth = borderWidth
        m_BorderColour = borderColor
        m_BorderOpacity = borderOpacityPctg
        m_BorderRadius = borderRadiusPx

        ' Width at or below 0 becomes 0, and OnAfterDraw draws a border only for a width above 0.
        If m_BorderWidth <= 0 Then m_BorderWidth = 0

        ' Opacity at or below 0 becomes 50 and at or above 100 becomes 100. For example, -10 is
        ' stored as 50 and 150 as 100.
        If m_BorderOpacity <= 0 Then m_BorderOpacity = 50
        If m_BorderOpacity >= 100 Then m_BorderOpacity = 100

        ' A radius above 0 makes OnAfterDraw use the rounded path for both the background and the
        ' border.
        If m_BorderRadius < 0 Then m_BorderRadius = 0

        Invalidate()
    End Sub

    Public Property BorderWidth() As Integer
        Get
            Return m_BorderWidth
        End Get
        Set(ByVal value As Integer)
            m_BorderWidth = value
            SetBorder(m_BorderWidth, m_BorderColour, m_BorderOpacity, m_BorderRadius)
        End Set
    End Property
    Public Property BorderColour() As Color
        Get
            Return m_BorderColour
        End Get
        Set(ByVal value As Color)
            m_BorderColour = value
            SetBorder(m_BorderWidth, m_BorderColour, m_BorderOpacity, m_BorderRadius)
        End Set
    End Property
    Public Property BorderOpacityPctg() As Integer
        Get
            Return m_BorderOpacity
        End Get
        Set(ByVal value As Integer)
            m_BorderOpacity = value
            SetBorder(m_BorderWidth, m_BorderColour, m_BorderOpacity, m_BorderRadius)
        End Set
    End Property
    Public Property BorderRadius() As Integer
        Get
            Return m_BorderRadius
        End Get
        Set(ByVal value As Integer)
            m_BorderRadius = value
            SetBorder(m_BorderWidth, m_BorderColour, m_BorderOpacity, m_BorderRadius)
        End Set
    End Property

    ''' <summary>
    ''' Only the width is cleared. Colour, opacity and radius are kept, so a non-zero radius still
    ''' selects the rounded background fill.
    ''' </summary>
    Public Sub ClearBorder()
        m_BorderWidth = 0
        Invalidate()
    End Sub


#End Region

#Region "Properties"

    'Set the display mode
    Public Property CursorDisplayMode() As CursorDisplayModeEnum
        Set(ByVal value As CursorDisplayModeEnum)
            ' Stores the requested mode as the current mode and splits it into a normal/hovered
            ' pair. CallMouseOver later overwrites m_DisplayMode with one of that pair, so after
            ' the first hover this getter returns the resolved mode, not the combined one.
            m_DisplayMode = value

            'Set other properties from Cursor Display Mode (invisible property)
            Select Case m_DisplayMode
                ' Simple modes use the same value for both states. The OnMouseOver combinations
                ' set ShowMouseOverAlways and give the hovered state a different mode. A value
                ' with no Case, such as Image2, changes only m_DisplayMode and leaves the previous
                ' pair.
                Case CursorDisplayModeEnum.None
                    ShowMouseOverAlways = False
                    v_DisplayMode_Normal = CursorDisplayModeEnum.None
                    v_DisplayMode_OnMouseOver = CursorDisplayModeEnum.None
                Case CursorDisplayModeEnum.Image
                    ShowMouseOverAlways = False
                    v_DisplayMode_Normal = CursorDisplayModeEnum.Image
                    v_DisplayMode_OnMouseOver = CursorDisplayModeEnum.Image
                Case CursorDisplayModeEnum.Label
                    ShowMouseOverAlways = False
                    v_DisplayMode_Normal = CursorDisplayModeEnum.Label
                    v_DisplayMode_OnMouseOver = CursorDisplayModeEnum.Label
                Case CursorDisplayModeEnum.Both
                    ShowMouseOverAlways = False
                    v_DisplayMode_Normal = CursorDisplayModeEnum.Both
                    v_DisplayMode_OnMouseOver = CursorDisplayModeEnum.Both
                Case CursorDisplayModeEnum.LabelOnMouseOver
                    ShowMouseOverAlways = True
                    v_DisplayMode_Normal = CursorDisplayModeEnum.None
                    v_DisplayMode_OnMouseOver = CursorDisplayModeEnum.Label
                Case CursorDisplayModeEnum.Image_LabelOnMouseOver
                    ShowMouseOverAlways = True
                    v_DisplayMode_Normal = CursorDisplayModeEnum.Image
                    v_DisplayMode_OnMouseOver = CursorDisplayModeEnum.Label
                Case CursorDisplayModeEnum.Image_BothOnMouseOver
                    ShowMouseOverAlways = True
                    v_DisplayMode_Normal = CursorDisplayModeEnum.Image
                    v_DisplayMode_OnMouseOver = CursorDisplayModeEnum.Both
                Case CursorDisplayModeEnum.Label_ImageOnMouseOver
                    ShowMouseOverAlways = True
                    v_DisplayMode_Normal = CursorDisplayModeEnum.Label
                    v_DisplayMode_OnMouseOver = CursorDisplayModeEnum.Image
                Case CursorDisplayModeEnum.Image_Image2OnMouseOver
                    ShowMouseOverAlways = True
                    v_DisplayMode_Normal = CursorDisplayModeEnum.Image
                    v_DisplayMode_OnMouseOver = CursorDisplayModeEnum.Image2
            End Select

            Invalidate()
        End Set
        Get
            Return m_DisplayMode
        End Get
    End Property

    'Background opacity of the cursor
    Public Property BackgroundOpacity() As Int32
        Set(ByVal Value As Int32)
            ' Clamped to 0 to 100. OnAfterDraw skips the label background when it is 0 or
            ' LabelBackColor is Transparent.
            m_bkgOpacity = Value
            If m_bkgOpacity > 100 Then m_bkgOpacity = 100
            If m_bkgOpacity < 0 Then m_bkgOpacity = 0
            Invalidate()
        End Set
        Get
            Return m_bkgOpacity
        End Get
    End Property
    'Foreground opacity of the cursor
    Public Property ForeColourOpacity() As Int32
        Set(ByVal Value As Int32)
            m_fgOpacity = Value
            If m_fgOpacity > 100 Then m_fgOpacity = 100
            If m_fgOpacity < 0 Then m_fgOpacity = 0
            Invalidate()
        End Set
        Get
            Return m_fgOpacity
        End Get
    End Property

    Public Property LabelPadding() As Int32
        Set(ByVal Value As Int32)
            m_lblPadding = Value
            ' Negative padding is clamped to 0, so the border rectangle is never smaller than the
            ' measured text.
            If m_lblPadding < 0 Then m_lblPadding = 0
            Invalidate()
        End Set
        Get
            Return m_lblPadding
        End Get
    End Property

    'Backgorund image offset
    Public Property ImageOffset() As Drawing.Point
        Set(ByVal Value As Drawing.Point)
            ' Added to the top-left of the point bounds, after a fixed -4 px shift on each axis,
            ' wherever an icon or image is drawn.
            m_bkgOffset = Value
            Invalidate()
        End Set
        Get
            Return m_bkgOffset
        End Get
    End Property

    Public Property Image() As Drawing.Image
        Set(ByVal Value As System.Drawing.Image)
            m_image = Value
            ' Assigning an image switches drawing to the Image branch; the Icon setter below
            ' switches it back to the Icon branch.
            m_ImageType = CommonFilesNI.ImageTypeEnum.Image
            Invalidate()
        End Set
        Get
            Return m_image
        End Get
    End Property
    Public Property Image2() As Drawing.Image
        Set(ByVal Value As System.Drawing.Image)
            ' Drawn instead of the main image only while m_DisplayMode is Image2, which
            ' CallMouseOver sets on hover under Image_Image2OnMouseOver. It is drawn with
            ' DrawImage in both the Icon and Image branches.
            m_image2 = Value
            Invalidate()
        End Set
        Get
            Return m_image2
        End Get
    End Property
    Public Property Icon() As Drawing.Icon
        Set(ByVal Value As System.Drawing.Icon)
            m_icon = Value
            m_ImageType = CommonFilesNI.ImageTypeEnum.Icon
            Invalidate()
        End Set
        Get
            Return m_icon
        End Get
    End Property
    Public Property HighlightImage() As Drawing.Image
        Set(ByVal Value As System.Drawing.Image)
            ' Unlike the other setters this one does not call Invalidate, so the change appears on
            ' the next redraw.
            m_HighlightImage = Value
        End Set
        Get
            Return m_HighlightImage
        End Get
    End Property
    Public Property HighlightIcon() As Drawing.Icon
        Set(ByVal Value As System.Drawing.Icon)
            m_HighlightIcon = Value
            Invalidate()
        End Set
        Get
            Return m_HighlightIcon
        End Get
    End Property
    Public Property LabelFontHighlight() As Font
        Set(ByVal Value As System.Drawing.Font)
            m_LabelFontHighlight = Value
            Invalidate()
        End Set
        Get
            Return m_LabelFontHighlight
        End Get
    End Property
    Public Function LabelPointIndex() As Int32
        ' Returns -1 when the base GetCurrentIndex throws, so callers can test for -1 instead of
        ' catching.
        Try
            Return MyBase.GetCurrentIndex
        Catch ex As Exception
            Return -1
        End Try
    End Function


    'Font default
    Public Property LabelFontDefault() As Font
        Set(ByVal Value As System.Drawing.Font)
            m_LabelFontDefault = Value
            ' The default font is also pushed into the base LabelFont. OnAfterDraw measures and
            ' draws with m_LabelFontDefault, or with m_LabelFontHighlight while Highlighted.
            MyBase.LabelFont = m_LabelFontDefault
            Invalidate()
        End Set
        Get
            Return m_LabelFontDefault
        End Get
    End Property


    Public Property AutoAdjustLabelPosition() As Boolean
        Set(ByVal Value As Boolean)
            ' LabelAlignVertical and LabelAlignHorizontal set this to False. Setting it back to
            ' True only takes effect for horizontal labels and does not request a redraw.
            m_autoAdjustPosition = Value
        End Set
        Get
            Return m_autoAdjustPosition
        End Get
    End Property


    Public Property Highlighted() As Boolean
        Set(ByVal Value As Boolean)
            m_highlighted = Value
            ' Switches the label font to LabelFontHighlight and the image to
            ' HighlightIcon/HighlightImage on the next draw.
            Invalidate()
        End Set
        Get
            Return m_highlighted
        End Get
    End Property

    'Get shadow cursor of this class
    Public Property Shadow() As clCustomCursor
        Set(ByVal Value As clCustomCursor)
            m_ShadowCursor = Value
        End Set
        Get
            ' Without an assigned shadow, a new hidden cursor is returned on each call and is not
            ' stored. Changes made to it therefore do not persist, and OnAfterMove still sees no
            ' shadow.
            If IsNothing(m_ShadowCursor) Then
                Dim c As New clCustomCursor
                c.Visible = False
                Return c
            End If
            Return m_ShadowCursor
        End Get
    End Property

    'Define the polygone in which the cursor CANNOT be moved
    Public WriteOnly Property SetNoGoZoneInsidePolygone As PointF()
        Set(ByVal value As PointF())
            ' Checked in OnBeforeMove during a drag or a primary move; a target point inside this
            ' polygon cancels the move.
            poly_Inside = value
        End Set
    End Property
    'Define the polygone in which the cursor CAN be moved
    Public WriteOnly Property SetNoGoZoneOutsidePolygone As PointF()
        Set(ByVal value As PointF())
            ' The opposite rule: a target point outside this polygon cancels the move, so the
            ' cursor stays within it.
            poly_Outside = value
        End Set
    End Property

    Public Property ImageType() As CommonFilesNI.ImageTypeEnum
        Set(ByVal Value As CommonFilesNI.ImageTypeEnum)
            m_ImageType = Value
        End Set
        Get
            Return m_ImageType
        End Get
    End Property


    Public Property Label() As String
        Set(ByVal Value As String)
            m_Label = Value
            Invalidate()
        End Set
        Get
            Return m_Label
        End Get
    End Property

#Region "Manual label alignment"

    'If this method is executed
    'then the label is aligned vertically (rotated)
    'and this alignment is used to set the label position
    Public Sub LabelAlignVertical(ByVal alignment As ContentAlignment)
        ' Turns off auto placement and selects the rotated branch of OnAfterDraw, with
        ' m_Alignment_V choosing the offset.
        m_VerticalAlignment = True
        m_autoAdjustPosition = False
        m_Alignment_V = alignment
        Invalidate()
    End Sub
    'If this method is executed
    'then the label is aligned horizontally
    'and this alignment is used to set the label position
    Public Sub LabelAlignHorizontal(ByVal alignment As ContentAlignment)
        ' Turns off auto placement so the horizontal label is drawn from the label centred on the
        ' point, then offset by m_Alignment_H.
        m_VerticalAlignment = False
        m_autoAdjustPosition = False
        m_Alignment_H = alignment
        Invalidate()
    End Sub

#End Region

    ''' <summary>
    ''' Set True by OnBeforeMove on the first primary move of a drag and cleared only by
    ''' MouseUpEvent on a left-button release. While True, MouseDownEvent ignores clicks and the
    ''' no-go polygons are checked.
    ''' </summary>
    Public Property DragDropping() As Boolean
        Set(ByVal value As Boolean)
            m_DragDropping = value
        End Set
        Get
            Return m_DragDropping
        End Get
    End Property

#End Region

#Region "Drawing"

    Protected Overrides Sub OnAfterDraw(ByVal e As AfterDrawXYCursorEventArgs)
        ' The base cursor is drawn first, so the label and image are painted on top of it.
        MyBase.OnAfterDraw(e)
        'Smoothing mode of graphics
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

        Dim P_Adjusted As PointF
        Dim textBrush As Brush
        Dim siz As SizeF

        ' Nothing is painted while hidden or in None mode. CallMouseOver can produce None for the
        ' normal state of LabelOnMouseOver.
        If Not Visible Then Exit Sub

        'No display mode set
        If m_DisplayMode = CursorDisplayModeEnum.None Then Exit Sub

        '---- L A B E L -----
        If m_DisplayMode = CursorDisplayModeEnum.Label Or
                m_DisplayMode = CursorDisplayModeEnum.Label_ImageOnMouseOver Or
                m_DisplayMode = CursorDisplayModeEnum.Label_ImageOnMouseOver Or
                m_DisplayMode = CursorDisplayModeEnum.Both Then
            ' An empty label exits the whole method, so in Both mode the image is not drawn
            ' either.
            If m_Label = "" Then Exit Sub

            ' The size is measured with carriage returns replaced by spaces; it sizes the
            ' background, the border and every alignment offset below.
            siz = e.Graphics.MeasureString(m_Label.Replace(vbCr, " "), If(m_highlighted, m_LabelFontHighlight, m_LabelFontDefault))


            ' P1 is the centre of the drawn point marker, and every label position below is
            ' derived from it.
            Dim P1 = New Drawing.PointF(CSng(e.PointBounds.X + e.PointBounds.Width / 2.0), CSng(e.PointBounds.Y + e.PointBounds.Height / 2.0))

            If m_autoAdjustPosition And Not m_VerticalAlignment Then
                'if AdjustLabelPosition = True then USE THIS:
                ' the LabelAlignment MUST BE BOTTOM CENTER BECAUSE OTHERWISE A PROBLEM OCCURS!
                'e.Bounds is required for the auto adjust label position
                Dim align As AlignmentArgs = New AlignmentArgs(Rectangle.FromLTRB(e.Bounds.Left - 1000, e.Bounds.Top - 1000, e.Bounds.Right + 1000, e.Bounds.Bottom + 1000), P1, siz, CSng(MyBase.PointSize.Width / 2.0), CSng(MyBase.PointSize.Height / 2.0))
                ' The result is used as an absolute top-left with no transform applied.
                P_Adjusted = MyBase.LabelAlignment.AdjustPosition(Me, align)
            Else
                'Top left needs to be calculated
                P_Adjusted = P1
                ' Centres the label on the point. For example, centre (100,50) with text 40x12
                ' gives a top-left of (80,44).
                P_Adjusted.X -= CType(siz.Width / 2.0, Single)
                P_Adjusted.Y -= CType(siz.Height / 2.0, Single)
            End If

            ' Text colour is LabelForeColor with ForeColourOpacity applied as alpha.
            textBrush = New SolidBrush(Color.FromArgb(Min(CInt(m_fgOpacity * 255 / 100), 255), MyBase.LabelForeColor))

            'Alignment needs to be calculated
            Try
                If m_VerticalAlignment Then
                    ' The existing transform is discarded and rebuilt. The origin moves to the
                    ' label centre and is then rotated 90°. Later translations are prepended, so
                    ' they act in the rotated frame, where +x points down the screen and +y points
                    ' left.
                    e.Graphics.ResetTransform()
                    e.Graphics.TranslateTransform(P_Adjusted.X + siz.Width / 2, P_Adjusted.Y + siz.Height / 2)
                    e.Graphics.RotateTransform(90)

                    ' BottomLeft adds no shift, so the text starts at the label centre and runs
                    ' downward. The other cases shift by half or full width along the text and by
                    ' half or full height across it.
                    Select Case m_Alignment_V

                        Case ContentAlignment.BottomCenter
                            e.Graphics.TranslateTransform(0, -siz.Height / 2.0F)
                        Case ContentAlignment.BottomLeft
                            e.Graphics.TranslateTransform(0, 0)
                        Case ContentAlignment.BottomRight
                            e.Graphics.TranslateTransform(0, -siz.Height)

                        Case ContentAlignment.MiddleCenter
                            e.Graphics.TranslateTransform(-siz.Width / 2.0F, -siz.Height / 2.0F)
                        Case ContentAlignment.MiddleLeft
                            e.Graphics.TranslateTransform(-siz.Width / 2.0F, 0)
                        Case ContentAlignment.MiddleRight
                            e.Graphics.TranslateTransform(-siz.Width / 2.0F, -siz.Height)

                        Case ContentAlignment.TopCenter
                            e.Graphics.TranslateTransform(-siz.Width, -siz.Height / 2.0F)
                        Case ContentAlignment.TopLeft
                            e.Graphics.TranslateTransform(-siz.Width, 0)
                        Case ContentAlignment.TopRight
                            e.Graphics.TranslateTransform(-siz.Width, -siz.Height)
                    End Select
                    ' The transform now carries the position, so the background, border and text
                    ' are all drawn at the origin.
                    P_Adjusted = New Drawing.PointF(0, 0)

                ElseIf Not m_autoAdjustPosition Then
                    e.Graphics.ResetTransform()
                    ' Moves the origin to the centred top-left computed earlier, then shifts by
                    ' half the text size. With centre (100,50) and text 40x12, BottomCenter draws
                    ' at (80,50), so the label's top edge lies on the point centre.
                    e.Graphics.TranslateTransform(P_Adjusted.X, P_Adjusted.Y)

                    Select Case m_Alignment_H
                        Case ContentAlignment.BottomCenter
                            e.Graphics.TranslateTransform(0, siz.Height / 2.0F)
                        Case ContentAlignment.BottomLeft
                            e.Graphics.TranslateTransform(-siz.Width / 2.0F, siz.Height / 2.0F)
                        Case ContentAlignment.BottomRight
                            e.Graphics.TranslateTransform(siz.Width / 2.0F, siz.Height / 2.0F)

                        Case ContentAlignment.MiddleCenter
                            e.Graphics.TranslateTransform(0, 0)
                        Case ContentAlignment.MiddleLeft
                            e.Graphics.TranslateTransform(-siz.Width / 2.0F, 0)
                        Case ContentAlignment.MiddleRight
                            e.Graphics.TranslateTransform(siz.Width / 2.0F, 0)

                        Case ContentAlignment.TopCenter
                            e.Graphics.TranslateTransform(0, -siz.Height / 2.0F)
                        Case ContentAlignment.TopLeft
                            e.Graphics.TranslateTransform(-siz.Width / 2.0F, -siz.Height / 2.0F)
                        Case ContentAlignment.TopRight
                            e.Graphics.TranslateTransform(siz.Width / 2.0F, -siz.Height / 2.0F)
                    End Select

                    P_Adjusted = New Drawing.PointF(0, 0)
                End If

                ' The padded rectangle is used for the border and for the rounded background. The
                ' square-cornered background below fills only the unpadded text area at
                ' P_Adjusted.
                Dim rect As New Rectangle(New Point(CInt(P_Adjusted.X - m_lblPadding \ 2), CInt(P_Adjusted.Y - m_lblPadding \ 2)), New Size(CInt(siz.Width + m_lblPadding), CInt(siz.Height + m_lblPadding)))
                If m_BorderRadius = 0 Then
                    ' The background is skipped when LabelBackColor is Transparent or its opacity
                    ' is 0, so a border can appear on its own.
                    If MyBase.LabelBackColor <> Color.Transparent AndAlso m_bkgOpacity > 0 Then
                        'Transparent background colour
                        Using bkgBrush As New SolidBrush(Color.FromArgb(Min(CInt(m_bkgOpacity * 255 / 100), 255), MyBase.LabelBackColor))
                            e.Graphics.FillRectangle(bkgBrush, New Drawing.RectangleF(P_Adjusted, siz))
                        End Using
                    End If

                    ' The border needs a positive width, a non-transparent colour and a positive
                    ' opacity; SetBorder keeps the opacity at 50 or more.
                    If m_BorderWidth > 0 AndAlso m_BorderColour <> Color.Transparent AndAlso m_BorderOpacity > 0 Then
                        Using borderPen As New Pen(Color.FromArgb(Min(CInt(m_BorderOpacity * 255 / 100), 255), m_BorderColour), m_BorderWidth)
                            e.Graphics.DrawRectangle(borderPen, rect)
                        End Using
                    End If
                Else
                    'Background
                    If MyBase.LabelBackColor <> Color.Transparent AndAlso m_bkgOpacity > 0 Then
                        Using bkgBrush As New SolidBrush(Color.FromArgb(Min(CInt(m_bkgOpacity * 255 / 100), 255), MyBase.LabelBackColor))
                            FillRoundedRectangle(e.Graphics, bkgBrush, rect, m_BorderRadius)
                        End Using
                    End If

                    'Border
                    If m_BorderWidth > 0 AndAlso m_BorderColour <> Color.Transparent AndAlso m_BorderOpacity > 0 Then
                        Using borderPen As New Pen(Color.FromArgb(Min(CInt(m_BorderOpacity * 255 / 100), 255), m_BorderColour), m_BorderWidth)
                            DrawRoundedRectangle(e.Graphics, borderPen, rect, m_BorderRadius)
                        End Using
                    End If
                End If

                ' Drawn last so the text sits on top of the background and border. The reset
                ' afterwards keeps the rotation from affecting the image drawn next.
                e.Graphics.DrawString(m_Label, If(m_highlighted, m_LabelFontHighlight, m_LabelFontDefault), textBrush, New PointF(P_Adjusted.X, P_Adjusted.Y))
                e.Graphics.ResetTransform()
            Catch

            End Try
            ' Any drawing exception is swallowed by the empty Catch. The brush is disposed outside
            ' the Try so that it is released either way.
            textBrush.Dispose()

        End If

        '---- C U R S O R
        If m_DisplayMode = CursorDisplayModeEnum.Image Or
                m_DisplayMode = CursorDisplayModeEnum.Image_LabelOnMouseOver Or
                m_DisplayMode = CursorDisplayModeEnum.Image_BothOnMouseOver Or
                m_DisplayMode = CursorDisplayModeEnum.Image_Image2OnMouseOver Or
                m_DisplayMode = CursorDisplayModeEnum.Image2 Or
                m_DisplayMode = CursorDisplayModeEnum.Both Then

            ' Icons and images are placed at the point bounds' top-left plus ImageOffset, minus 4
            ' px on each axis. With bounds at (200,120) and no offset, they are drawn at
            ' (196,116).
            Try

                'background
                Select Case m_ImageType
                    Case ImageTypeEnum.Icon
                        ' Priority is: highlight icon or image, then Image2 while in Image2 mode,
                        ' then the normal icon or image. A missing (Nothing) choice draws nothing
                        ' and does not fall back to the next one.
                        If m_highlighted Then
                            If Not IsNothing(m_HighlightIcon) Then
                                e.Graphics.DrawIcon(m_HighlightIcon, e.PointBounds.X + Me.ImageOffset.X - 4, e.PointBounds.Y + Me.ImageOffset.Y - 4)
                            End If
                        ElseIf m_DisplayMode = CursorDisplayModeEnum.Image2 Then
                            If Not IsNothing(m_image2) Then
                                e.Graphics.DrawImage(m_image2, e.PointBounds.X + Me.ImageOffset.X - 4, e.PointBounds.Y + Me.ImageOffset.Y - 4)
                            End If
                        Else
                            If Not IsNothing(m_icon) Then
                                e.Graphics.DrawIcon(m_icon, e.PointBounds.X + Me.ImageOffset.X - 4, e.PointBounds.Y + Me.ImageOffset.Y - 4)
                            End If
                        End If

                    Case ImageTypeEnum.Image
                        If m_highlighted Then
                            If Not IsNothing(m_HighlightImage) Then
                                e.Graphics.DrawImage(m_HighlightImage, e.PointBounds.X + Me.ImageOffset.X - 4, e.PointBounds.Y + Me.ImageOffset.Y - 4)
                            End If

                        ElseIf m_DisplayMode = CursorDisplayModeEnum.Image2 Then
                            If Not IsNothing(m_image2) Then
                                e.Graphics.DrawImage(m_image2, e.PointBounds.X + Me.ImageOffset.X - 4, e.PointBounds.Y + Me.ImageOffset.Y - 4)
                            End If
                        Else
                            If Not IsNothing(m_image) Then
                                e.Graphics.DrawImage(m_image, e.PointBounds.X + Me.ImageOffset.X - 4, e.PointBounds.Y + Me.ImageOffset.Y - 4)
                            End If
                        End If
                End Select


            Catch

            End Try
        End If

    End Sub

    Private Function CreateRoundedRectanglePath(rect As Rectangle, cornerRadius As Integer) As Drawing2D.GraphicsPath
        Dim roundedRect As New Drawing2D.GraphicsPath()
        ' Each corner is a quarter arc cut from a square of side 2r. For rect (10,10,100,30) and
        ' r=5, the squares sit at (10,10), (100,10), (100,30) and (10,30), each 10x10.
        Dim diameter As Integer = cornerRadius * 2
        Dim arcRectangleSize As New Size(diameter, diameter)
        Dim arcRectangle As New Rectangle(rect.Location, arcRectangleSize)

        'If cornerRadius is zero, return the original rectangle.
        If cornerRadius = 0 Then
            ' A radius of 0 produces a plain rectangle path, although OnAfterDraw only comes here
            ' with a non-zero radius.
            roundedRect.AddRectangle(rect)
            Return roundedRect
        End If

        'top left arc.
        roundedRect.AddArc(arcRectangle, 180, 90)

        'top right arc
        arcRectangle.X = rect.Right - diameter
        ' The arcs are added clockwise from the top-left. Moving only X or only Y each time steps
        ' the arc square to the next corner.
        roundedRect.AddArc(arcRectangle, 270, 90)

        'bottom right arc.
        arcRectangle.Y = rect.Bottom - diameter
        roundedRect.AddArc(arcRectangle, 0, 90)

        'bottom left arc.
        arcRectangle.X = rect.Left
        roundedRect.AddArc(arcRectangle, 90, 90)

        ' CloseFigure joins the last arc back to the first, and GDI+ connects consecutive arcs
        ' with straight edges.
        roundedRect.CloseFigure()
        Return roundedRect
    End Function


    Private Sub FillRoundedRectangle(graphics As System.Drawing.Graphics, brush As Brush, bounds As Rectangle, cornerRadius As Integer)
        If graphics Is Nothing Then
            Throw New ArgumentNullException("graphics")
        End If
        If brush Is Nothing Then
            Throw New ArgumentNullException("brush")
        End If

        ' The temporary path is disposed by Using once it has been filled.
        Using roundedRect As Drawing2D.GraphicsPath = CreateRoundedRectanglePath(bounds, cornerRadius)
            graphics.FillPath(brush, roundedRect)
        End Using

    End Sub

    Private Sub DrawRoundedRectangle(graphics As System.Drawing.Graphics, pen As System.Drawing.Pen, bounds As Rectangle, cornerRadius As Integer)
        If graphics Is Nothing Then
            Throw New ArgumentNullException("graphics")
        End If
        If pen Is Nothing Then
            Throw New ArgumentNullException("pen")
        End If

        ' Try/Finally disposes the path even if DrawPath throws.
        Dim roundedRect As Drawing2D.GraphicsPath = CreateRoundedRectanglePath(bounds, cornerRadius)
        Try
            graphics.DrawPath(pen, roundedRect)
        Finally
            If roundedRect IsNot Nothing Then
                roundedRect.Dispose()
            End If
        End Try
    End Sub


#End Region

#Region "MOVING of the cursor"

    'Event just before an object is moved
    Protected Overrides Sub OnBeforeMove(ByVal e As NationalInstruments.UI.BeforeMoveXYCursorEventArgs)
        ' The base handler runs before the Locked and polygon checks, so its subscribers see the
        ' move even when it is cancelled here.
        MyBase.OnBeforeMove(e)

        If Locked = True Then
            e.Cancel = True 'sometimes exception when in dragging mode, and if cancel = true
            Exit Sub
        End If

        'False by default, will be turned true if otherwise 
        If m_DragDropping = True OrElse e.Action = NationalInstruments.UI.Action.CursorMovePrimary Then
            If Not IsNothing(poly_Outside) Then
                Dim P As PointF = New PointF(CType(e.XPosition, Single), CType(e.YPosition, Single))

                If Not CommonFilesUtil.JalneRel.Geometry.PointIsInsidePolygon(poly_Outside, P) Then
                    e.Cancel = True
                    Exit Sub
                End If
            End If

            If Not IsNothing(poly_Inside) Then
                Dim P As PointF = New PointF(CType(e.XPosition, Single), CType(e.YPosition, Single))

                If CommonFilesUtil.JalneRel.Geometry.PointIsInsidePolygon(poly_Inside, P) Then
                    e.Cancel = True
                    Exit Sub
                End If
            End If
        End If

        If e.Action = NationalInstruments.UI.Action.CursorMovePrimary Then
            RaiseEvent Message("Cursor MOVE (LEFT CLICK):")

            dragDropPrevious_X = e.XPosition
            dragDropPrevious_Y = e.YPosition

            ' Only the first primary move of a drag records the start position and point index and
            ' raises BeforeDragDropCursor. Later steps only update dragDropPrevious until
            ' MouseUpEvent clears the flag.
            If m_DragDropping = False Then
                m_DragDropping = True

                'BEFOREmove always done first then after. Set false only in mouse up

                xBeforeDragDrop = dragDropPrevious_X
                yBeforeDragDrop = dragDropPrevious_Y

                'Current index = what point needs to be restored on undo
                indxBeforeDragDrop = MyBase.GetCurrentIndex

                RaiseEvent BeforeDragDropCursor(Me, e)
            End If
        End If
    End Sub

    'Sometimes we want to keep the cursor on
    'the segment of the XY data
    Public Sub RestrictCursorDragDropToLine(ByVal ptLine1 As PointF, ByVal ptLine2 As PointF)
        ' Enables snapping in OnAfterMove onto the segment from ptLine1 to ptLine2. Identical
        ' endpoints switch the restriction off instead.
        _splineSetCursor = True
        _ptLine(0) = ptLine1
        _ptLine(1) = ptLine2
        If ptLine1.X = ptLine2.X And ptLine1.Y = ptLine2.Y Then _splineSetCursor = False
    End Sub
    Public Sub ClearRestrictCursorDragDropToLine()
        _splineSetCursor = False
    End Sub

    'Determine coordinates of a point on a line
    '=> the point on the line closest to ptP
    '   see http://stackoverflow.com/questions/1459368/snap-point-to-a-line-java
    ' ptP = point
    ' ptA = coord of line begin
    ' ptB = coord of line end
    Private Function GetClosestPointOnLine(ByVal ptP As PointF, ByVal ptA As PointF, ByVal ptB As PointF) As PointF
        'Vector from A to B
        Dim AB_X As Double = ptB.X - ptA.X
        ' A zero-length segment returns A at once. The AB values assigned in this branch and in
        ' the two end branches below are not used after the return.
        Dim AB_Y As Double = ptB.Y - ptA.Y

        If AB_X = 0 And AB_Y = 0 Then
            'The line is a point
            AB_X = ptP.X - ptA.X
            AB_Y = ptP.Y - ptA.Y
            Return ptA
            'Or = ptB => does not matter
        End If

        'squared distance from A to B       
        Dim AB2 As Double = AB_X * AB_X + AB_Y * AB_Y

        'Vector from A to P
        Dim AP_X As Double = ptP.X - ptA.X
        Dim AP_Y As Double = ptP.Y - ptA.Y

        'From http://stackoverflow.com/questions/849211/shortest-distance-between-a-point-and-a-line-segment
        'distance from A to P projectect onto line of A to B 
        Dim t As Double = (AP_X * AB_X + AP_Y * AB_Y) / (AB2)

        ' t below 0 clamps to A and t above 1 clamps to B. With the same segment, P(-2,5) gives
        ' t=-0.2 and returns A, while P(15,1) gives t=1.5 and returns B.
        If t < 0.0 Then
            'Then we get the A end of the line
            AB_X = ptP.X - ptA.X
            AB_Y = ptP.Y - ptA.Y
            Return ptA
        End If

        If t > 1.0 Then
            'Then we get the B end of the line
            AB_X = ptP.X - ptB.X
            AB_Y = ptP.Y - ptB.Y
            Return ptB
        End If

        'We return the point x,y in the line
        'that is closest to point P
        Return New PointF(CType(ptA.X + AB_X * t, Single), CType(ptA.Y + AB_Y * t, Single))
    End Function

    Private _splineSetCursor As Boolean = False
    Private _ptLine(1) As PointF
    ''' <summary>
    ''' Set while OnAfterMove repositions the cursor, so that any nested OnAfterMove during that
    ''' MoveCursor call returns immediately; it is cleared at the end of the outer call.
    ''' </summary>
    Private _Interrupt_AfterMoveXY As Boolean = False

    'Get the current position coordinates during movement
    'If in drag&drop mode => get the x and y of the current position
    Protected Overrides Sub OnAfterMove(ByVal e As NationalInstruments.UI.AfterMoveXYCursorEventArgs)

        'Locked: to prevent dragging of the cursor when the visualmode is disabled
        If Locked = True Then
            ' A locked cursor returns before the base OnAfterMove, so no AfterMove processing or
            ' shadow update happens.
            Exit Sub
        End If

        If _Interrupt_AfterMoveXY = True Then Exit Sub


        ' Window moves are left alone. Every other move is projected onto the restriction segment
        ' and the cursor is moved to that projected point.
        If e.Action <> Action.CursorWindowMove AndAlso _splineSetCursor Then
            Dim P As PointF
            P = GetClosestPointOnLine(New PointF(CType(e.XPosition, Single), CType(e.YPosition, Single)),
                _ptLine(0), _ptLine(1))
            _Interrupt_AfterMoveXY = True
            MyBase.MoveCursor(P.X, P.Y)
        End If


        'This is useful for the overload of CursorMove which moves a cursor to another cursor!
        If (Not IsNothing(m_ShadowCursor)) AndAlso (Me IsNot m_ShadowCursor) Then
            ' The shadow follows only when it differs from this cursor's position. It is unlocked
            ' for the move so its own Locked check cannot cancel it, and its lock state is
            ' restored in Finally. Exceptions from the move are swallowed.
            If (m_ShadowCursor.XPosition <> Me.XPosition) Or (m_ShadowCursor.YPosition <> Me.YPosition) Then
                'Shadow cursor is locked
                Dim isLocked As Boolean = m_ShadowCursor.Locked
                Try
                    m_ShadowCursor.Locked = False
                    m_ShadowCursor.MoveCursor(MyBase.XPosition, MyBase.YPosition)
                Catch ex As Exception  'Some times: value is incorrect
                Finally
                    m_ShadowCursor.Locked = isLocked
                End Try
            End If
        End If

        MyBase.OnAfterMove(e)

        ' Cleared only after the base handler so the whole outer call, including the snap move,
        ' counts as one movement.
        _Interrupt_AfterMoveXY = False
    End Sub

    Public Sub MouseUpEvent(ByVal e As MouseEventArgs)

        If e.Button = MouseButtons.Left Then
            If m_DragDropping Then
                ' The drag flag is cleared even when Locked. AfterDragDropCursor is raised only
                ' for an unlocked cursor.
                m_DragDropping = False

                If Locked Then Exit Sub
                RaiseEvent AfterDragDropCursor(Me, e)
            End If
        End If

    End Sub

    Public Sub MouseDownEvent(ByVal e As System.Windows.Forms.MouseEventArgs)
        'When mouse down: start either submenu or change zoom level
        If m_DragDropping Then Exit Sub
        If e.Button = MouseButtons.Right Then
            RaiseEvent MouseRightClick(Me, e)
        ElseIf e.Button = MouseButtons.Left Then
            RaiseEvent MouseLeftClick(Me, e)
        End If
    End Sub

    'Undo a dragging of the cursor
    Public Sub UndoDragDrop()

        Try  'Some times: value is incorrect
            ' In ToPlot snap mode the cursor returns to the point index saved at drag start; in
            ' other modes it returns to the saved coordinates. Failures are swallowed and the
            ' cursor stays where it is.
            If (MyBase.SnapMode = CursorSnapMode.ToPlot) Then
                MyBase.MoveCursor(indxBeforeDragDrop)
            Else
                MyBase.XPosition = xBeforeDragDrop
                MyBase.YPosition = yBeforeDragDrop
            End If
        Catch ex As Exception
        End Try

    End Sub

#End Region

#Region "MOUSEOVER ends ENTER of the cursor"

    Private mouseNowOverCursor As Boolean = False

    Public Sub CallMouseOver(ByVal val As Boolean, ByVal e As MouseEventArgs)
        'val = 1 => hovering over cursor
        'val = 0 => not hovering anymore

        'To prevent double first time calls
        If mouseNowOverCursor And val Then Exit Sub

        mouseNowOverCursor = val

        'Set display mode
        m_DisplayMode = CType(IIf(val, v_DisplayMode_OnMouseOver, v_DisplayMode_Normal), CursorDisplayModeEnum)

        Try
            Invalidate()
        Catch ex As Exception
        End Try

        If val Then
            RaiseEvent MouseOver(Me, e)
        Else
            'mouse left the cursor
            RaiseEvent MouseLeave(Me, e)
        End If
    End Sub

#End Region

#Region "Mouse handlers"

    Private Sub clCustomCursor_MouseClick(sender As Object, e As MouseEventArgs)
    End Sub
    Private Sub clCustomCursor_MouseEnter(sender As Object, e As MouseEventArgs)
    End Sub
    Private Sub clCustomCursor_MouseUp(sender As Object, e As MouseEventArgs)
    End Sub

#End Region

End Class
End Namespace
