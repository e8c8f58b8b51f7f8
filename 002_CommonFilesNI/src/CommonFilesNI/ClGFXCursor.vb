' Draws a marker for one data point on a scatter graph, with an optional label above it and a
' hover tooltip box. The point is held in data coordinates and turned into a pixel centre in two
' steps: first into a 0 to 1 fraction of the axis ranges, then through the graph's VirtualToPoint.
' From that centre the class caches the rectangles and triangle vertices used for drawing and hit
' testing. Callers set xyCoord, call RecomputePixelPosition with the graph and its data range,
' then call Draw, DrawLabel and DrawMouseOverLabel. Setters for size, shape, colour and font
' rebuild the dependent pens, fonts and geometry at once.
Imports System.Drawing.Drawing2D
Imports NationalInstruments.UI.WindowsForms
Imports NationalInstruments.UI

Namespace CommonFilesNI
Public Class clGFXCursor

	Public Visible As Boolean = True
	Public Selected As Boolean = False
	Public Label As String = ""
	Public MouseOver As Boolean = False
	Public MouseOverLabel As String = ""
	Public ShowMouseOverLabel As Boolean = False
	''' <summary>
	''' Set True by the xyCoord and Shape setters and by Clone, and cleared only by
	''' RecomputePixelPosition; nothing in this class reads it, so callers decide when to recompute.
	''' </summary>
	Public NeedsRecompute As Boolean = True
	Public PointIndex As Integer = -1

	Private mvarxyCoord As PointF = New PointF
	Private mvarShape As ShapeEnum = ShapeEnum.SolidCircle

	''' <summary>
	''' ptVirtualPos is 0 at the axis minimum and 1 at the maximum, flipped for an inverted axis;
	''' ptPixelPos is the pixel centre that every rectangle and triangle is built around.
	''' </summary>
	Private ptVirtualPos As PointF = New PointF
	Private ptPixelPos As PointF = New PointF
	''' <summary>
	''' A PointSize-wide square centred on ptPixelPos, used to draw the normal state and as the only
	''' hit-test area.
	''' </summary>
	Private MouseRect As RectangleF = New RectangleF
	Private mvarBrushColour As Color = Color.Blue
	Private mvarBrush As Brush = New SolidBrush(mvarBrushColour)
	Private mvarLineWidth As Integer = 1
	Private mvarPen As Pen = New Pen(mvarBrushColour, Me.LineWidth)

	Private mvarPointSize As Single = 9
	''' <summary>
	''' SelRect is 8 pixels wider than MouseRect, 4 per side, so a size 9 marker hovers or selects
	''' at 17x17; the hover triangle grows by 10 instead.
	''' </summary>
	Private Const ExtraPixHovering As Integer = 8
	Private Const ExtraPixSelect As Integer = 10
	Private mvarSelectedLineColor As Color = Color.Blue
	Private mvarSelectedLinePen As Pen = New Pen(mvarSelectedLineColor, 2.0F)
	Private SelRect As RectangleF = New RectangleF
	''' <summary>
	''' For an equilateral triangle of side 1, the centroid is sqrt(3)/6 (about 0.289) above the
	''' base and hT (about 0.577) below the apex, so the triangle is centred on ptPixelPos.
	''' </summary>
	Private dH As Double = Math.Sqrt(3) / 6
	Private hT As Double = Math.Sqrt(3) / 2 - Math.Sqrt(3) / 6
	Private trigFillMode As FillMode = FillMode.Winding
	Private ptsTri() As PointF
	Private ptsTriMouseOver() As PointF

	Private mvarLabelFontSize As Single = 12
	Private mvarLabelFont As Font = New Font(New FontFamily(A.h.db(466)), mvarLabelFontSize, FontStyle.Regular, GraphicsUnit.Point)
	Private mvarLabelSelectedFont As Font = New Font(New FontFamily(A.h.db(466)), mvarLabelFontSize + 1.0F, FontStyle.Bold, GraphicsUnit.Point)
	Private mvarLabelBrush As Brush = New SolidBrush(Color.Black)
	Private mvarLabelBackgroundColour As Color = Color.Transparent
	Private mvarLabelMouseOverBackgroundColour As Color = Color.White
	Private mvarMouseOverLabelFontSize As Single = 9
	Private mvarMouseOverLabelFont As Font = New Font(New FontFamily(A.h.db(466)), mvarMouseOverLabelFontSize, FontStyle.Regular, GraphicsUnit.Point)
	Private mvarMouseOverLabelBrush As Brush = New SolidBrush(Color.Black)
	Private mvarMouseOverLabelBackgroundBrush As Brush = New SolidBrush(Color.FromArgb(220, Color.White.R, Color.White.G, Color.White.B))

	Public Sub Draw(ByVal GFX As System.Drawing.Graphics)
		' The selection outline is drawn after the fill so it stays on top; while hovered, both
		' solid and empty shapes are filled at the larger size.
		If Not Visible Then Return
		Select Case Shape
			Case ShapeEnum.SolidCircle
				If MouseOver Then
					GFX.FillEllipse(mvarBrush, SelRect)
				Else
					GFX.FillEllipse(mvarBrush, MouseRect)
				End If
				If Selected Then
					GFX.DrawEllipse(mvarSelectedLinePen, SelRect)
				End If
			Case ShapeEnum.EmptyCircle
				If MouseOver Then
					GFX.FillEllipse(mvarBrush, SelRect)
				Else
					GFX.DrawEllipse(mvarPen, MouseRect)
				End If
				If Selected Then
					GFX.DrawEllipse(mvarSelectedLinePen, SelRect)
				End If
			Case ShapeEnum.SolidSquare
				If MouseOver Then
					GFX.FillRectangle(mvarBrush, SelRect)
				Else
					GFX.FillRectangle(mvarBrush, MouseRect)
				End If
				If Selected Then
					GFX.DrawRectangle(mvarSelectedLinePen, SelRect.X, SelRect.Y, SelRect.Width, SelRect.Height)
				End If
			Case ShapeEnum.EmptySquare
				If MouseOver Then
					GFX.FillRectangle(mvarBrush, SelRect)
				Else
					GFX.DrawRectangle(mvarPen, MouseRect.X, MouseRect.Y, MouseRect.Width, MouseRect.Height)
				End If
				If Selected Then
					GFX.DrawRectangle(mvarSelectedLinePen, SelRect.X, SelRect.Y, SelRect.Width, SelRect.Height)
				End If
			Case ShapeEnum.SolidTriangle, ShapeEnum.EmptyTriangle
				If MouseOver Then
					GFX.FillPolygon(mvarBrush, ptsTriMouseOver, trigFillMode)
				Else
					If Shape = ShapeEnum.SolidTriangle Then
						GFX.FillPolygon(mvarBrush, ptsTri, trigFillMode)
					Else
						GFX.DrawPolygon(mvarPen, ptsTri)
					End If
				End If
				If Selected Then
					GFX.DrawPolygon(mvarSelectedLinePen, ptsTriMouseOver)
				End If
		End Select
	End Sub

	''' <summary>
	''' Centres the label horizontally above the marker with its bottom edge at the top of
	''' MouseRect; for example, a centre of (100,50), size 9 and text 40x18 gives location (80,
	''' 27.5).
	''' </summary>
	Public Sub DrawLabel(ByVal GFX As System.Drawing.Graphics)

		If Not Visible Then Return
		If Label = "" Then Return

		Dim RectLabel As RectangleF = New RectangleF
		If MouseOver Then
			' The bold font is one point larger and is also the one used to measure, so the
			' rectangle fits the drawn text.
			RectLabel.Size = GFX.MeasureString(Label, mvarLabelSelectedFont)
		Else
			RectLabel.Size = GFX.MeasureString(Label, mvarLabelFont)
		End If
		RectLabel.Location = New PointF(ptPixelPos.X - RectLabel.Width / 2, ptPixelPos.Y - mvarPointSize / 2 - RectLabel.Height)

		If Selected Or MouseOver Then
			' Lifts the label by the 4 pixels that SelRect extends above MouseRect, so it clears
			' the enlarged marker.
			RectLabel.Y -= 4.0
		End If

		If MouseOver Then
			' Transparent means no background fill; the hover background is derived in the
			' LabelBackgroundColour setter.
			If mvarLabelMouseOverBackgroundColour <> Color.Transparent Then
				Using bgBrush As New SolidBrush(mvarLabelMouseOverBackgroundColour)
					GFX.FillRectangle(bgBrush, RectLabel)
				End Using
			End If
			GFX.DrawString(Label, mvarLabelSelectedFont, mvarLabelBrush, RectLabel)
		Else
			If mvarLabelBackgroundColour <> Color.Transparent Then
				Using bgBrush As New SolidBrush(mvarLabelBackgroundColour)
					GFX.FillRectangle(bgBrush, RectLabel)
				End Using
			End If
			GFX.DrawString(Label, mvarLabelFont, mvarLabelBrush, RectLabel)
		End If

	End Sub

	''' <summary>
	''' Places a padded tooltip box below and to the left of the marker. When the bounds have a
	''' positive size, it keeps the box inside them; zero-size bounds skip every adjustment.
	''' </summary>
	Public Sub DrawMouseOverLabel(ByVal GFX As System.Drawing.Graphics, ByVal rectXYBoundsPix As RectangleF)

		If Not Visible Then Return
		If Not MouseOver Then Return
		If MouseOverLabel = "" Then Return

		Dim RectLabel As RectangleF = New RectangleF
		Dim Padding As Single = 3.0
		RectLabel.Size = GFX.MeasureString(MouseOverLabel, mvarMouseOverLabelFont)

		'Bounding box.
		Dim RectLabelBKGnd As RectangleF = New RectangleF
		' Adds 3 pixels of padding per side, then rounds to whole pixels; text of 50.4x14.2 gives
		' a 56x20 box.
		RectLabelBKGnd.Size = New Size(CInt(RectLabel.Size.Width + 2.0F * Padding), CInt(RectLabel.Size.Height + 2.0F * Padding))
		RectLabelBKGnd.Location = New PointF(ptPixelPos.X - RectLabelBKGnd.Width - mvarPointSize / 2, ptPixelPos.Y + mvarPointSize / 2)

		'Shift the bounding box to fit, if needed.
		If Not IsNothing(rectXYBoundsPix) Then
			If rectXYBoundsPix.Width > 0F AndAlso rectXYBoundsPix.Height > 0F Then
				If RectLabelBKGnd.Location.X < rectXYBoundsPix.X Then
					' Flips the box to the right of the marker, so its left edge lands at
					' ptPixelPos.X - PointSize/2; the right bound is not checked.
					RectLabelBKGnd.Location = New PointF(RectLabelBKGnd.X + RectLabelBKGnd.Width, RectLabelBKGnd.Y)
				End If
				If RectLabelBKGnd.Location.Y < rectXYBoundsPix.Y Then
					RectLabelBKGnd.Location = New PointF(RectLabelBKGnd.X, rectXYBoundsPix.Y)
				ElseIf RectLabelBKGnd.Location.Y + RectLabelBKGnd.Height > rectXYBoundsPix.Y + rectXYBoundsPix.Height Then
					RectLabelBKGnd.Location = New PointF(RectLabelBKGnd.X, rectXYBoundsPix.Y + rectXYBoundsPix.Height - RectLabelBKGnd.Height)
					' When the box is taller than the bounds, aligning it with the top edge wins.
					If RectLabelBKGnd.Location.Y < rectXYBoundsPix.Y Then RectLabelBKGnd.Location = New PointF(RectLabelBKGnd.X, rectXYBoundsPix.Y)
				End If
			End If
		End If

		RectLabel.Location = New PointF(RectLabelBKGnd.X + Padding, RectLabelBKGnd.Y + Padding)

		' The background brush is white at alpha 220, so the plot shows faintly through; fill,
		' border and text are drawn in that order.
		GFX.FillRectangle(mvarMouseOverLabelBackgroundBrush, RectLabelBKGnd)
		Using borderPen As New Pen(Color.Gray, 1.0F)
			GFX.DrawRectangle(borderPen, RectLabelBKGnd.X, RectLabelBKGnd.Y, RectLabelBKGnd.Width, RectLabelBKGnd.Height)
		End Using
		GFX.DrawString(MouseOverLabel, mvarMouseOverLabelFont, mvarMouseOverLabelBrush, RectLabel)

	End Sub

	Public Enum ShapeEnum
		SolidCircle
		SolidSquare
		SolidTriangle
		EmptyCircle
		EmptySquare
		EmptyTriangle
	End Enum

	Public Property xyCoord() As PointF
		Get
			xyCoord = mvarxyCoord
		End Get
		Set(ByVal Value As PointF)
			mvarxyCoord = Value
			' Only flags the change; the cached rectangles keep the old position until
			' RecomputePixelPosition runs.
			NeedsRecompute = True
		End Set
	End Property

	Public Property Colour() As Color
		Get
			Colour = mvarBrushColour
		End Get
		Set(ByVal Value As Color)
			mvarBrushColour = Value
			mvarBrush = New SolidBrush(Value)
			' Reassigning LineWidth rebuilds the outline pen in the new colour at the current
			' width; the selection pen keeps its own colour.
			Me.LineWidth = mvarLineWidth
		End Set
	End Property

	Public Property LabelBackgroundColour() As Color
		Get
			LabelBackgroundColour = mvarLabelBackgroundColour
		End Get
		Set(ByVal Value As Color)
			mvarLabelBackgroundColour = Value
			' The hover background is the opaque colour blended with white, weighted by the
			' original alpha. Red at alpha 64 gives weights 64 and 191, so the result is opaque
			' (255,191,191); an opaque input comes back unchanged.
			If Value <> Color.Transparent Then
				'Deconstruct alpha from input color...
				Dim alphaTmp As Integer = Value.A
				Value = Color.FromArgb(255, Value.R, Value.G, Value.B)
				mvarLabelMouseOverBackgroundColour = Me.mvarBlendColorsARGB(Value, alphaTmp, Color.White, 255 - alphaTmp)
			Else
				mvarLabelMouseOverBackgroundColour = Color.White
			End If
		End Set
	End Property

	Public Property LineWidth() As Single
		Get
			LineWidth = mvarLineWidth
		End Get
		Set(ByVal Value As Single)
			' Clamped to at least 1, but the stored value is rounded by CInt, so 2.6 reads back as
			' 3 while the pen keeps 2.6.
			If Value < 1.0F Then Value = 1.0F
			mvarLineWidth = CInt(Value)
			mvarPen = New Pen(mvarBrushColour, Value)
		End Set
	End Property

	Public Property PointSize() As Single
		Get
			PointSize = mvarPointSize
		End Get
		Set(ByVal Value As Single)
			' Rebuilds MouseRect and SelRect around the current ptPixelPos; other members reassign
			' PointSize to itself just to trigger this rebuild.
			If Value < 1.0F Then Value = 1.0F
			mvarPointSize = Value
			MouseRect = New RectangleF(ptPixelPos.X - mvarPointSize / 2.0F,
																 ptPixelPos.Y - mvarPointSize / 2.0F, mvarPointSize, mvarPointSize)
			SelRect = New RectangleF(ptPixelPos.X - (mvarPointSize + ExtraPixHovering) / 2.0F, _
																ptPixelPos.Y - (mvarPointSize + ExtraPixHovering) / 2.0F, _
																mvarPointSize + ExtraPixHovering, _
																mvarPointSize + ExtraPixHovering)
			If mvarShape = ShapeEnum.SolidTriangle Or mvarShape = ShapeEnum.EmptyTriangle Then
				UpdatePts()
			End If
		End Set
	End Property

	Public Property LabelFontSize() As Single
		Get
			LabelFontSize = mvarLabelFontSize
		End Get
		Set(ByVal Value As Single)
			' Both label fonts are floored at 5 points, and the hover font stays one point larger
			' and bold.
			If Value < 5.0F Then Value = 5.0F
			mvarLabelFontSize = Value
			mvarLabelFont = New Font(New FontFamily(A.h.db(466)), mvarLabelFontSize, FontStyle.Regular, GraphicsUnit.Point)
			mvarLabelSelectedFont = New Font(New FontFamily(A.h.db(466)), mvarLabelFontSize + 1.0F, FontStyle.Bold, GraphicsUnit.Point)
		End Set
	End Property

	Public Property MouseOverLabelFontSize() As Single
		Get
			MouseOverLabelFontSize = mvarMouseOverLabelFontSize
		End Get
		Set(ByVal Value As Single)
			If Value < 5.0F Then Value = 5.0F
			mvarMouseOverLabelFontSize = Value
			mvarMouseOverLabelFont = New Font(New FontFamily(A.h.db(466)), mvarMouseOverLabelFontSize, FontStyle.Regular, GraphicsUnit.Point)
		End Set
	End Property

	Public Property Shape() As ShapeEnum
		Get
			Shape = mvarShape
		End Get
		Set(ByVal Value As ShapeEnum)
			mvarShape = Value
			If mvarShape = ShapeEnum.SolidTriangle Or mvarShape = ShapeEnum.EmptyTriangle Then
				UpdatePts()
			End If
			' Refreshes the rectangles so they match the new shape.
			Me.PointSize = mvarPointSize
			NeedsRecompute = True
		End Set
	End Property

	''' <summary>
	''' Copies through the property setters so the copy gets its own brushes, pens, fonts and
	''' geometry. MouseOver, ShowMouseOverLabel and the label background colours are not copied and
	''' keep their defaults. The copy's geometry sits at pixel (0,0) until it is recomputed.
	''' </summary>
	Public Function Clone() As clGFXCursor
		Clone = New clGFXCursor
		Clone.xyCoord = Me.xyCoord
		Clone.Visible = Me.Visible
		Clone.Selected = Me.Selected
		Clone.Colour = Me.Colour
		Clone.LineWidth = Me.LineWidth
		Clone.PointSize = Me.PointSize
		Clone.Label = Me.Label
		Clone.LabelFontSize = Me.LabelFontSize
		Clone.MouseOverLabel = Me.MouseOverLabel
		Clone.MouseOverLabelFontSize = Me.MouseOverLabelFontSize
		Clone.Shape = Me.Shape
		Clone.PointIndex = Me.PointIndex
		Clone.NeedsRecompute = True
	End Function

	''' <summary>
	''' Each array has four points, the last repeating the first to close the outline. Screen Y
	''' grows downward, so the base is below the centre; size 9 at (100,50) gives a base at y 52.6
	''' from x 95.5 to 104.5 and the apex at y 44.8.
	''' </summary>
	Private Sub UpdatePts()

		ptsTri = New PointF(3) {}

		ptsTri(0) = New PointF(ptPixelPos.X - mvarPointSize / 2.0F, ptPixelPos.Y + mvarPointSize * dH)
		ptsTri(1) = New PointF(ptPixelPos.X + mvarPointSize / 2.0F, ptPixelPos.Y + mvarPointSize * dH)
		ptsTri(2) = New PointF(ptPixelPos.X, ptPixelPos.Y - mvarPointSize * hT)
		ptsTri(3) = ptsTri(0)

		ptsTriMouseOver = New PointF(3) {}

		ptsTriMouseOver(0) = New PointF(ptPixelPos.X - (mvarPointSize + ExtraPixSelect) / 2.0F, _
																		ptPixelPos.Y + (mvarPointSize + ExtraPixSelect) * dH)
		ptsTriMouseOver(1) = New PointF(ptPixelPos.X + (mvarPointSize + ExtraPixSelect) / 2.0F, _
																		ptPixelPos.Y + (mvarPointSize + ExtraPixSelect) * dH)
		ptsTriMouseOver(2) = New PointF(ptPixelPos.X, ptPixelPos.Y - (mvarPointSize + ExtraPixSelect) * hT)
		ptsTriMouseOver(3) = ptsTriMouseOver(0)

	End Sub

	''' <summary>
	''' Rejects zero-width or zero-height ranges; RectangleF.Contains includes the left and top
	''' edges but excludes the right and bottom ones.
	''' </summary>
	Public Function IsInsideGraphXYBounds(ByVal rectXY_MinMax As RectangleF) As Boolean

		If IsNothing(rectXY_MinMax) Then Return False
		'Check for degenerate bounds.
		If rectXY_MinMax.Width = 0 Then Return False
		If rectXY_MinMax.Height = 0 Then Return False

		Return rectXY_MinMax.Contains(xyCoord)

	End Function

	''' <summary>
	''' A zero span returns without changing anything, so NeedsRecompute keeps its value. Only the
	''' first X and Y axes are consulted.
	''' </summary>
	Public Sub RecomputePixelPosition(ByVal gr_ As ScatterGraph, ByVal rectXY_MinMax As RectangleF)

		If IsNothing(gr_) Then Exit Sub
		'Check for degenerate bounds.
		If rectXY_MinMax.Width = 0 Then Exit Sub
		If rectXY_MinMax.Height = 0 Then Exit Sub

		' With X range 0 to 200, x = 50 gives 0.25, or 0.75 on an inverted axis.
		ptVirtualPos.X = (xyCoord.X - rectXY_MinMax.X) / rectXY_MinMax.Width
		If gr_.XAxes(0).Inverted Then ptVirtualPos.X = 1.0F - ptVirtualPos.X

		ptVirtualPos.Y = (xyCoord.Y - rectXY_MinMax.Y) / rectXY_MinMax.Height
		If gr_.YAxes(0).Inverted Then ptVirtualPos.Y = 1.0F - ptVirtualPos.Y

		ptPixelPos = gr_.VirtualToPoint(ptVirtualPos)

		'Update Rectangle and points of cursor...
		Me.PointSize = mvarPointSize

		NeedsRecompute = False

	End Sub

	''' <summary>
	''' Tests only the normal-size square, whatever the shape or hover state.
	''' </summary>
	Public Function HitTest(ByVal ptMouse As PointF) As Boolean
		Return MouseRect.Contains(ptMouse)
	End Function

	''' <summary>
	''' Takes a weighted average per channel; weights of 1 and 3 give a quarter of C1 and three
	''' quarters of C2. When both weights are zero, the colours are weighted equally.
	''' </summary>
	Private Function mvarBlendColorsARGB( _
			ByVal C1 As Color, ByVal alpha1 As Double, _
			ByVal C2 As Color, ByVal alpha2 As Double) As Color
		'Allows for relative percentage contributions (alpha1 & alpha2) from C1 and C2 respectively...
		'Normalize & do it...

		If alpha1 = 0.0 And alpha2 = 0.0 Then
			alpha1 = 1
			alpha2 = 1
		End If

		Dim _newA As Integer = CInt(((C1.A * alpha1) + (C2.A * alpha2)) / (alpha1 + alpha2))
		Dim _newR As Integer = CInt(((C1.R * alpha1) + (C2.R * alpha2)) / (alpha1 + alpha2))
		Dim _newG As Integer = CInt(((C1.G * alpha1) + (C2.G * alpha2)) / (alpha1 + alpha2))
		Dim _newB As Integer = CInt(((C1.B * alpha1) + (C2.B * alpha2)) / (alpha1 + alpha2))
		If _newA > 255 Then _newA = 255 : If _newA < 0 Then _newA = 0
		If _newR > 255 Then _newR = 255 : If _newR < 0 Then _newR = 0
		If _newG > 255 Then _newG = 255 : If _newG < 0 Then _newG = 0
		If _newB > 255 Then _newB = 255 : If _newB < 0 Then _newB = 0
		Return Color.FromArgb(_newA, _newR, _newG, _newB)
	End Function

End Class
End Namespace
