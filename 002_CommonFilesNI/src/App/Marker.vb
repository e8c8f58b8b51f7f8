' Holds the appearance and geometry of a single plot marker: its shape, position, colours, pen,
' fonts, and the rectangles used for drawing and hit-testing. Setters keep dependent objects in
' step. Changing colour or width rebuilds the pen, and changing size rebuilds the drawing and hit
' rectangles around _PosArrow. Changing shape reruns Size, so the rectangles are recomputed, and
' for Square and Cross SetTrianglePointes is also called. Position and Shape set NeedsRedraw,
' while the public fields carry visibility, drag, highlight and label state between callers.
Imports System.Drawing
Imports System.Drawing.Drawing2D

Namespace App
    Partial Public Class Marker
        Public Enum MarkerShape As Integer
            None = 0
            Circle = 1
            Square = 2
            Triangle = 3
            Diamond = 4
            Cross = 5
        End Enum

#Region " PUBLIC: Public members "
        Public Visible As Boolean = True
        Public Dragging As Boolean = False
        Public Label As String = ""
        Public Highlighted As Boolean = False
        Public Tooltip As String = ""
        Public Dirty As Boolean = False
        Public NeedsRedraw As Boolean = True
        ''' <summary>
        ''' Starts at -1 until a caller assigns an index.
        ''' </summary>
        Public Index As Integer = -1
#End Region

#Region " private: Prototypes "
        Private _Position As New PointF()
        Private _Shape As MarkerShape = MarkerShape.None
        Private _PosArrowEnd As New PointF()
        Private _PosArrow As New PointF()
        Private _RectArrow As New RectangleF()
        ''' <summary>
        ''' Declared before the brush and pen that are initialised from it, since field initialisers
        ''' run in declaration order.
        ''' </summary>
        Private _Color_ As Color = Color.Blue
        Private _BrushColor As Brush = New SolidBrush(_Color_)
        Private _PenWidth As Integer = 1
        ''' <summary>
        ''' Reads the BorderWidth getter, which returns _PenWidth; this works only because _PenWidth
        ''' is initialised to 1 on an earlier line.
        ''' </summary>
        Private _Pen As Pen = New Pen(_Color_, BorderWidth)
        Private _TriangleRadius As Single = 9
        Private Const HitMargin As Integer = 8
        Private Const LabelMargin As Integer = 10
        Private _FilledTriangleBackColor As Color = Color.Blue
        Private _FilledTrianglePen As Pen = New Pen(_FilledTriangleBackColor, 2)
        Private _RectHitArrow As New RectangleF()
        ''' <summary>
        ''' About 0.2887 and 0.5774. For an equilateral triangle of unit side, these are the
        ''' distances from its centre to a side and to a vertex.
        ''' </summary>
        Private _sin60 As Double = Math.Sqrt(3) / 6
        Private _cos60 As Double = (Math.Sqrt(3) / 2) - (Math.Sqrt(3) / 6)
        Private _FillMode As Drawing2D.FillMode = Drawing2D.FillMode.Winding
        Private _LeftPointList() As PointF
        Private _RightPointList() As PointF
        Private _FontSize_big As Single = 12
        Private _FontBig As New Font(New FontFamily(EmbeddedResources.lj(466)), _FontSize_big, FontStyle.Regular, GraphicsUnit.Point)
        Private _FontBig_bold As New Font(New FontFamily(EmbeddedResources.lj(466)), _FontSize_big + 1, FontStyle.Bold, GraphicsUnit.Point)
        Private _FontBrush As Brush = New SolidBrush(Color.Black)
        Private _BackGroundColor As Color = Color.Transparent
        Private _FinalBackgroundColor As Color = Color.White  'calculated from back color, used at run time. Color as if white transparency was applied
        Private _FontSize_small As Single = 9
        Private _FontSmall As New Font(New FontFamily(EmbeddedResources.lj(466)), _FontSize_small, FontStyle.Regular, GraphicsUnit.Point)
        Private _FontSmallBrush As Brush = New SolidBrush(Color.Black)
        ''' <summary>
        ''' White at alpha 220, so the background is mostly opaque.
        ''' </summary>
        Private _BackBrush As Brush = New SolidBrush(Color.FromArgb(220, Color.White.R, Color.White.G, Color.White.B))
#End Region

#Region " PUBLIC: Properties "
        Public Property Position() As PointF
            Get
                Return _Position
            End Get
            Set(ByVal value As PointF)
                _Position = value
                NeedsRedraw = True
            End Set
        End Property
        Public Property Colour() As Color
            Get
                Return _Color_
            End Get
            Set(ByVal value As Color)
                _Color_ = value
                ' Rebuilds the brush, then reassigns BorderWidth so the pen is recreated in the
                ' new colour at the current width.
                _BrushColor = New SolidBrush(value)
                BorderWidth = _PenWidth
            End Set
        End Property
        Public Property BackgroundColour() As Color
            Get
                Return _BackGroundColor
            End Get
            Set(ByVal value As Color)
                _BackGroundColor = value
                ' Uses Color equality, so this branch is skipped only for the Transparent value
                ' itself; that case uses plain white.
                If value <> System.Drawing.Color.Transparent Then
                    'fix the alpha value and compute what it does to the backgound
                    Dim alpha_ As Integer = value.A
                    value = Color.FromArgb(255, value.R, value.G, value.B)
                    _FinalBackgroundColor = CF_color(value, alpha_, Color.White, 255 - alpha_)
                Else
                    _FinalBackgroundColor = Color.White
                End If
            End Set
        End Property
        Public Property BorderWidth() As Single
            Get
                Return _PenWidth
            End Get
            Set(ByVal value As Single)
                ' Widths below 1 become 1. The stored width is CInt of the value, which rounds
                ' half to even, so 2.5 is stored as 2 while this pen uses 2.5.
                If value < 1 Then value = 1
                _PenWidth = CInt(value)
                _Pen = New Pen(_Color_, value)
            End Set
        End Property
        Public Property Size() As Single
            Get
                Return _TriangleRadius
            End Get
            Set(ByVal value As Single)
                If value < 1 Then value = 1
                _TriangleRadius = value
                Me._RectArrow = New RectangleF(Me._PosArrow.X - _TriangleRadius / 2, _PosArrow.Y - _TriangleRadius / 2, _TriangleRadius, _TriangleRadius)
                _RectHitArrow = New RectangleF(Me._PosArrow.X - (_TriangleRadius + 8) / 2, _PosArrow.Y - (_TriangleRadius + 8) / 2, _TriangleRadius + 8, _TriangleRadius + 8)
                If _Shape = MarkerShape.Square Or _Shape = MarkerShape.Cross Then
                    SetTrianglePointes()
                End If
            End Set
        End Property
        Public Property FontSize() As Single
            Get
                Return _FontSize_big
            End Get
            Set(ByVal value As Single)
                ' Clamped to at least 5 points; the bold font is one point larger.
                If value < 5 Then value = 5
                _FontSize_big = value
                _FontBig = New Font(New FontFamily(EmbeddedResources.lj(466)), _FontSize_big, FontStyle.Regular, GraphicsUnit.Point)
                _FontBig_bold = New Font(New FontFamily(EmbeddedResources.lj(466)), _FontSize_big + 1, FontStyle.Bold, GraphicsUnit.Point)
            End Set
        End Property
        Public Property SmallFontSize() As Single
            Get
                Return _FontSize_small
            End Get
            Set(ByVal value As Single)
                ' Clamped to at least 5 points, the same floor as FontSize.
                If value < 5 Then value = 5
                _FontSize_small = value
                _FontSmall = New Font(New FontFamily(EmbeddedResources.lj(466)), _FontSize_small, FontStyle.Regular, GraphicsUnit.Point)
            End Set
        End Property
        Public Property Shape() As MarkerShape
            Get
                Return _Shape
            End Get
            Set(ByVal value As MarkerShape)
                _Shape = value
                ' Square and Cross need SetTrianglePointes. Reassigning Size then rebuilds both
                ' rectangles, and for these shapes it calls SetTrianglePointes again.
                If _Shape = MarkerShape.Square Or _Shape = MarkerShape.Cross Then
                    SetTrianglePointes()
                End If
                Size = _TriangleRadius
                NeedsRedraw = True
            End Set
        End Property
#End Region

    End Class
End Namespace
