Imports NationalInstruments
Imports NationalInstruments.UI
Imports NationalInstruments.UI.WindowsForms

Namespace App

#Region "LabeledScatterPlot - a circular data marker plot with number labels"

	''' <summary>Represents a scatter renderer for the plot which marks data points with the supplied colour</summary>
	Partial Public Class LabeledScatterPlot
		Inherits NationalInstruments.UI.ScatterPlot

#Region "Member Variables (Optional)"
		Private pointLabelsValue() As String = Nothing
		Private pointLabelOpacityValue As Integer = 100
		Private pointLabelFontValue As New Font(FontSelector.Arial, 8.25, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
		Private pointLabelFontsValue() As Font = Nothing
		Private pointLabelFontSizeValue As Single = 8.25
		Private pointLabelBackColoursValue() As Color = Nothing
		Private pointLabelForeColoursValue() As Color = Nothing
		Private pointLabelBorderColoursValue() As Color = Nothing
		Private pointColoursArrayValue() As Color = Nothing
		Public HighlightColor As System.Drawing.Color = Color.Black
		Private highlightEnableValue As Boolean = False		'Whether to highlight points or not
		Private highlightedValue As Boolean = False
		Private highlightOnMouseOverValue As Boolean = True
#End Region

		Public Event Label As LabelHandler
		Public Event LabelRender As LabelRenderHandler

#Region "Properties"
		''' <summary>If a value is set then the opacity is changed</summary>
		Public Property LabelOpacity() As Integer
			Get
				Return pointLabelOpacityValue
			End Get
			Set(ByVal value As Integer)
				pointLabelOpacityValue = value
				' The value is clamped to 0..100, so 150 becomes 100 and -5 becomes 0.
				If pointLabelOpacityValue > 100 Then pointLabelOpacityValue = 100
				If pointLabelOpacityValue < 0 Then pointLabelOpacityValue = 0
				Invalidate()
			End Set
		End Property
		''' <summary>Whether or not to highlight points when they are moused over</summary>
		Public Property HighlightOnMouseOver As Boolean
			Get
				Return highlightOnMouseOverValue
			End Get
			Set(ByVal value As Boolean)
				' There is no Invalidate here, so the change shows on the next redraw.
				highlightOnMouseOverValue = value
			End Set
		End Property
		''' <summary>Whether or not the point should be drawn highlighted</summary>
		Public Property Highlighted As Boolean
			Get
				Return highlightedValue
			End Get
			Set(ByVal value As Boolean)
				' There is no Invalidate here, so the change shows on the next redraw.
				highlightedValue = value
			End Set
		End Property
		''' <summary>Array of labels fot every point on this plot</summary>
		Public Property PointLabels As String()
			Get
				Return pointLabelsValue
			End Get
			Set(ByVal value As String())
				pointLabelsValue = value
				Invalidate()
			End Set
		End Property


		''' <summary>Array of fonts to use on labels for each point in this plot. Default font is used if this is null</summary>
		Public Property PointLabelFonts As Font()
			Get
				Return pointLabelFontsValue
			End Get
			Set(ByVal value As Font())
				pointLabelFontsValue = value
				Invalidate()
			End Set
		End Property
		''' <summary>This is the default fontsize that is used when a label is issued</summary>
		Public Property PointLabelFontSize As Single
			Get
				Return pointLabelFontSizeValue
			End Get
			Set(ByVal value As Single)
				pointLabelFontSizeValue = value
				' The default font is rebuilt at the new size with the same family and style.
				' Every per-point font below is rebuilt the same way, so any individual sizes are
				' replaced by this one.
				pointLabelFontValue = New Font(pointLabelFontValue.FontFamily, value, pointLabelFontValue.Style, GraphicsUnit.Point)
				'Update all individual fonts if they exist
				If Not IsNothing(pointLabelFontsValue) Then
					For i As Integer = 0 To UBound(pointLabelFontsValue)
						pointLabelFontsValue(i) = New Font(pointLabelFontsValue(i).FontFamily, value, pointLabelFontsValue(i).Style, GraphicsUnit.Point)
					Next
				End If
				Invalidate()
			End Set
		End Property

		'''<summary>Array of background colours for the point labels of this plot</summary>
		Public Property PointLabelBackColours As Color()
			Get
				Return pointLabelBackColoursValue
			End Get
			Set(ByVal value As Color())
				pointLabelBackColoursValue = value
				Invalidate()
			End Set
		End Property
		'''<summary>Array of ForeColours for the point labels of this plot</summary>
		Public Property PointLabelForeColours As Color()
			Get
				Return pointLabelForeColoursValue
			End Get
			Set(ByVal value As Color())
				pointLabelForeColoursValue = value
				Invalidate()
			End Set
		End Property
		'''<summary>Array of BorderColours for the point labels of this plot</summary>
		Public Property PointLabelBorderColours As Color()
			Get
				Return pointLabelBorderColoursValue
			End Get
			Set(ByVal value As Color())
				pointLabelBorderColoursValue = value
				Invalidate()
			End Set
		End Property
		'''<summary>Array of colours for the point colours of this plot</summary>
		Public Property PointColoursArray As Color()
			Get
				Return pointColoursArrayValue
			End Get
			Set(ByVal value As Color())
				pointColoursArrayValue = value
				Invalidate()
			End Set
		End Property
#End Region

		'Make a point label before anything is drawn
		Protected Overrides Sub OnBeforeDraw(ByVal e As BeforeDrawXYPlotEventArgs)
			' The custom marker path runs when highlighting is active, or when per-point colours
			' are set and markers are visible. Otherwise the base renderer draws the markers.
			If Not ((highlightOnMouseOverValue AndAlso highlightEnableValue) Or highlightedValue) AndAlso (IsNothing(pointColoursArrayValue) OrElse PointStyle Is PointStyle.None) Then
				MyBase.OnBeforeDraw(e)
			Else
				Dim plot As XYPlot = e.Plot
				Dim xData As Double() = MyBase.GetXData
				Dim yData As Double() = MyBase.GetYData
				' When there are no points to draw, drawing goes back to the base renderer.
				If IsNothing(xData) OrElse xData.Length = 0 Then
					MyBase.OnBeforeDraw(e)
				Else
					Dim drawPointSize As Size = Me.PointSize
					Dim g As Graphics = e.Graphics
					For i As Integer = 0 To xData.Length - 1
						Dim pointDrawSize As Size = drawPointSize
						Dim br As SolidBrush
						If IsNothing(pointColoursArrayValue) Then
							br = New SolidBrush(Me.PointColor)
						Else
							' Points beyond the colour array reuse its last colour. With 3 colours
							' and 5 points, points 3 and 4 use colour 2.
							If i <= UBound(pointColoursArrayValue) Then
								br = New SolidBrush(pointColoursArrayValue(i))
							Else
								br = New SolidBrush(pointColoursArrayValue(UBound(pointColoursArrayValue)))
							End If
						End If
						Dim Graphx As Double = xData(i)
						Dim Graphy As Double = yData(i)
						' NaN coordinates leave a gap instead of a marker.
						If Double.IsNaN(Graphx) OrElse Double.IsNaN(Graphy) Then br.Dispose() : Continue For
						Dim mappedPoint As PointF = plot.[MapDataPoint](e.Bounds, Graphx, Graphy)
						If Not (mappedPoint.X >= e.Bounds.Left AndAlso mappedPoint.X <= e.Bounds.Right AndAlso mappedPoint.Y >= e.Bounds.Top AndAlso mappedPoint.Y <= e.Bounds.Bottom) Then br.Dispose() : Continue For
						If (highlightOnMouseOverValue AndAlso highlightEnableValue) Or highlightedValue Then
							' When highlighted, the marker grows by 2. A black ellipse 2 larger
							' again is filled first, so it shows as a ring around the marker. For
							' example, PointSize 5x5 gives a 7x7 marker over a 9x9 ring.
							pointDrawSize = New Size(pointDrawSize.Width + 2, pointDrawSize.Height + 2)
							Dim highlightBounds As Size = New Size(pointDrawSize.Width + 2, pointDrawSize.Height + 2)
							Dim highlightRectLocation As PointF = mappedPoint
							highlightRectLocation.X -= highlightBounds.Width / 2
							highlightRectLocation.Y -= highlightBounds.Height / 2
							Dim highlightBoundsRect As RectangleF = New RectangleF(highlightRectLocation, highlightBounds)
							Using highlightBrush As New SolidBrush(Color.Black)
								g.FillEllipse(highlightBrush, highlightBoundsRect)
							End Using
						End If
						mappedPoint.X -= pointDrawSize.Width / 2
						mappedPoint.Y -= pointDrawSize.Height / 2
						Dim boundsRect As New RectangleF(mappedPoint, pointDrawSize)
						g.FillEllipse(br, boundsRect)
						br.Dispose()
					Next
					' The markers were drawn here, so cancelling stops the base renderer drawing
					' them again.
					e.Cancel = True
				End If
			End If
			'Make the point labels
			If IsNothing(pointLabelsValue) Then Exit Sub
			Dim mPoints() As PointF = MyBase.MapDataPoints(e.Bounds)
			Dim xVals() As Double = MyBase.GetXData
			Dim yVals() As Double = MyBase.GetYData
			' Labels are indexed over all data points, not the clipped ones. Points past the end of
			' PointLabels get no label. Empty labels and NaN coordinates are skipped.
			For j As Integer = 0 To Math.Min(mPoints.Length, pointLabelsValue.Length) - 1
				If pointLabelsValue(j) = "" OrElse Double.IsNaN(xVals(j)) OrElse Double.IsNaN(yVals(j)) Then Continue For
				Dim thisFont As Font
				If IsNothing(pointLabelFontsValue) Then
					thisFont = pointLabelFontValue
				Else
					' The font and colour arrays may be shorter than the data. A missing entry
					' throws and falls back to the default.
					Try
						thisFont = pointLabelFontsValue(j)

					Catch ex As Exception
						thisFont = pointLabelFontValue
					End Try
				End If
				Dim thisPointBackColor As Color
				Dim thisPointForeColor As Color
				Dim thisPointBorderColor As Color
				If IsNothing(pointLabelBackColoursValue) Then
					thisPointBackColor = Color.LightGray
				Else
					Try
						thisPointBackColor = pointLabelBackColoursValue(j)

					Catch ex As Exception
						thisPointBackColor = Color.LightGray
					End Try
				End If
				If IsNothing(pointLabelForeColoursValue) Then
					thisPointForeColor = Color.Black
				Else
					Try
						thisPointForeColor = pointLabelForeColoursValue(j)

					Catch ex As Exception
						thisPointForeColor = Color.Black
					End Try
				End If
				If IsNothing(pointLabelBorderColoursValue) Then
					' With no border colours, the border matches the background, so no separate
					' outline shows.
					thisPointBorderColor = thisPointBackColor
				Else
					Try
						thisPointBorderColor = pointLabelBorderColoursValue(j)

					Catch ex As Exception
						thisPointBorderColor = thisPointBackColor
					End Try
				End If
				labelPoint(e.Graphics, mPoints(j), xVals(j), yVals(j), pointLabelsValue(j), thisFont, thisPointBackColor, thisPointForeColor, thisPointBorderColor, pointLabelOpacityValue)
			Next

		End Sub

		Public Delegate Sub LabelHandler(ByVal sender As LabeledScatterPlot)
		Public Delegate Sub LabelRenderHandler(ByVal sender As LabeledScatterPlot)

	End Class

#End Region

#Region "HighlightingScatterPlot - a scatter plot with a defined line width and color that get modified when highlighted"

	''' <summary>Represents a scatter renderer for the plot which modifies a line when it is highlighted</summary>
	Public Class HighlightingScatterPlot
		Inherits ScatterPlot

		Public Event Highlight As HighlightHandler
		Public Event HighlightChanged As HighlightChangedHandler

		''' <summary>
		''' This shadows the base LineWidth. This field holds the unhighlighted width, while
		''' MyBase.LineWidth holds the width currently drawn.
		''' </summary>
		Public Overloads Property LineWidth As Single
			Get
				Return lineWidthValue
			End Get
			Set(ByVal value As Single)
				Try
					' The base is set first. If it rejects the value, the exception is swallowed
					' and lineWidthValue keeps its old width.
					MyBase.LineWidth = value			'set the base variable just in case by some means the plot switches to ThinLine
					lineWidthValue = value
				Catch ex As Exception

				End Try
			End Set
		End Property
		Public Overloads Property LineColor As System.Drawing.Color
			Get
				Return lineColorValue
			End Get
			Set(ByVal value As System.Drawing.Color)
				Try
					' The base is set first. If it rejects the value, the exception is swallowed
					' and lineColorValue keeps its old colour.
					MyBase.LineColor = value			'set the base variable just in case by some means the plot switches to ThinLine
					lineColorValue = value
				Catch ex As Exception

				End Try
			End Set
		End Property
		Public Enum HighlightMode As Integer
			WidthOnly = 0
			ColorOnly = 1
			Both = 2
		End Enum

		Private highlightedLineColorValue As Color = System.Drawing.Color.Red
		''' <summary>
		''' This starts as the base default line colour, and it is the colour restored when
		''' highlighting is turned off.
		''' </summary>
		Private lineColorValue As Color = MyBase.LineColor
		Private lineWidthValue As Single = 2
		Private highlightedLineWidthValue As Single = 5
		Private autoHighlightValue As Boolean = False
		Private highlightTypeValue As HighlightMode = HighlightMode.WidthOnly

#Region "Properties"
		''' <summary>The type of highlighting. Options are to highlight the line color, line width or both</summary>
		Public Property HighlightType As HighlightMode
			Get
				Return highlightTypeValue
			End Get
			Set(ByVal value As HighlightMode)
				highlightTypeValue = value
			End Set
		End Property
		''' <summary>Auto highlighting state of the plot</summary>
		Public Property AutoHighlight As Boolean
			Get
				Return autoHighlightValue
			End Get
			Set(ByVal value As Boolean)
				autoHighlightValue = value
			End Set
		End Property
		''' <summary>The colour to show when highlighting</summary>
		Public Property HighlightedLineColour() As Color
			Get
				Return highlightedLineColorValue
			End Get
			Set(ByVal value As Color)
				highlightedLineColorValue = value
			End Set

		End Property
		''' <summary>The width to display a highlighted outline</summary>
		Public Property HighlightedLineWidth() As Single
			Get
				Return highlightedLineWidthValue
			End Get
			Set(ByVal value As Single)
				highlightedLineWidthValue = value
			End Set
		End Property

		''' <summary>Controls whether the plot is highlighted or not</summary>
		Public Property Highlighted() As Boolean
			Get
				' Highlighted keeps no flag of its own. It compares the base value currently drawn
				' with the stored normal value. ColorOnly compares colours, while WidthOnly and
				' Both compare widths. So if the highlighted width equals the normal width, this
				' reads False even after setting True.
				If HighlightType = HighlightMode.ColorOnly Then
					Return MyBase.LineColor <> lineColorValue
				Else
					Return MyBase.LineWidth <> lineWidthValue
				End If
			End Get
			Set(ByVal value As Boolean)
				' Only the properties that belong to the current HighlightType are changed here.
				' Switching type while highlighted leaves the other property as it was.
				If highlightTypeValue = HighlightMode.WidthOnly Or highlightTypeValue = HighlightMode.Both Then
					If value Then
						MyBase.LineWidth = highlightedLineWidthValue
					Else
						MyBase.LineWidth = lineWidthValue
					End If
				End If
				If highlightTypeValue = HighlightMode.ColorOnly Or highlightTypeValue = HighlightMode.Both Then
					If value Then
						MyBase.LineColor = highlightedLineColorValue
					Else
						MyBase.LineColor = lineColorValue
					End If
				End If
			End Set
		End Property

#End Region

		Public Delegate Sub HighlightHandler(ByVal sender As HighlightingScatterPlot)
		Public Delegate Sub HighlightChangedHandler(ByVal sender As HighlightingScatterPlot)

	End Class

#End Region

#Region "GradientLineScatterPlot - a line drawing scatter plot with a defined linewidth that drawn based upon weighting"

	''' <summary>Represents a line renderer for the plot that changes the line colour as the data progresses</summary>
	Partial Public Class GradientLineScatterPlot
		Inherits ScatterPlot

#Region "Member Variables"
		Private editColormapValue As New CustomColorScale()
		Private editOpacityValue As Integer = 100
		Private editValuesArrayValue() As Double = Nothing
#End Region

		Public Sub New()
			InitializePlot()
		End Sub

#Region "Properties"
		''' <summary>If a value is set then the opacity is changed</summary>
		Public Property Opacity() As Integer
			Get
				Return editOpacityValue
			End Get
			Set(ByVal value As Integer)
				editOpacityValue = value
				' The value is clamped to 0..100, so 150 becomes 100.
				If editOpacityValue > 100 Then editOpacityValue = 100
				If editOpacityValue < 0 Then editOpacityValue = 0
				Invalidate()
			End Set
		End Property
		''' <summary>The custom colour for the plot</summary>
		Public Property CustomColor() As CustomColorScale
			Get
				Return editColormapValue
			End Get
			Set(ByVal value As CustomColorScale)
				If IsNothing(value) Then
					editColormapValue = New CustomColorScale()
					editColormapValue.IsEnabled = False
				Else
					editColormapValue = value.Clone()
					' The colour scale is enabled only while ValuesArray is set. Without values
					' the plain line renderer is used.
					editColormapValue.IsEnabled = Not IsNothing(editValuesArrayValue)
				End If
			End Set
		End Property
		''' <summary>The underlying data for the line colour</summary>
		Public Property ValuesArray As Double()
			Get
				Return editValuesArrayValue
			End Get
			Set(ByVal value As Double())
				editValuesArrayValue = value
				' Setting ValuesArray to Nothing disables the colour scale and returns to the
				' plain line.
				editColormapValue.IsEnabled = Not IsNothing(editValuesArrayValue)
			End Set
		End Property
#End Region

		Protected Overrides Sub OnBeforeDraw(ByVal e As BeforeDrawXYPlotEventArgs)
			' The empty branch falls through to the base call at the end.
			If Not editColormapValue.IsEnabled Then
				' use regular line render if not enabled
			Else
				Dim plot As XYPlot = e.Plot
				Dim xData As Double() = MyBase.GetXData
				Dim yData As Double() = MyBase.GetYData
				If IsNothing(xData) OrElse xData.Length = 0 Then
					MyBase.OnBeforeDraw(e)
					Exit Sub
				End If
				' The default line is cancelled, and every segment is drawn below in its own
				' colour.
				e.Cancel = True
				' Points stay in data coordinates as Single and are mapped to the screen per
				' segment.
				Dim previousPoints As New PointF(CSng(xData(0)), CSng(yData(0)))
				e.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality
				e.Graphics.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.NearestNeighbor
				e.Graphics.PixelOffsetMode = System.Drawing.Drawing2D.PixelOffsetMode.Half
				For i As Integer = 1 To xData.Length - 1
					Dim currentPoints As New PointF(CSng(xData(i)), CSng(yData(i)))
					' A segment is skipped if either end is NaN. previousPoints still advances
					' below, so no line bridges the gap.
					If Not (Double.IsNaN(xData(i - 1)) OrElse Double.IsNaN(yData(i - 1)) OrElse Double.IsNaN(xData(i)) OrElse Double.IsNaN(yData(i))) Then
						Dim segmentColor As Color = MyBase.LineColor
						Dim theweight As Double
						' The segment ending at point i takes its weight from ValuesArray(i),
						' clamped to the last entry. With 3 values (UBound 2), segments i = 2 to
						' i = 4 all use entry 2.
						If UBound(editValuesArrayValue) < i Then
							theweight = editValuesArrayValue(UBound(editValuesArrayValue))
						Else
							theweight = editValuesArrayValue(i)
						End If
						' A NaN weight draws the segment black instead of asking the colour scale.
						If Double.IsNaN(theweight) Then
							segmentColor = Color.Black
						Else
							segmentColor = editColormapValue.GetColor(theweight)
						End If
						' make current line
						Dim startPoint As PointF = plot.[MapDataPoint](e.Bounds, previousPoints.X, previousPoints.Y)
						Dim endPoint As PointF = plot.[MapDataPoint](e.Bounds, currentPoints.X, currentPoints.Y)
						Dim segmentPen As New Pen(segmentColor, MyBase.LineWidth)
						' Each segment is drawn separately, so the round end cap fills the corner
						' where it meets the next segment.
						segmentPen.EndCap = System.Drawing.Drawing2D.LineCap.Round
						e.Graphics.DrawLine(segmentPen, startPoint, endPoint)
						segmentPen.Dispose()
					End If
					previousPoints = currentPoints
				Next
				Exit Sub
			End If
			MyBase.OnBeforeDraw(e)
		End Sub
	End Class

#End Region

#Region "WeightedScatterPlot - a scatter plot which has points weighted and displayed based on their 'Weight'"

	''' <summary >Represents a scatter renderer for the plot which changes the size of a data marker based on an external array of weights</summary>
	Public Class WeightedScatterPlot
		Inherits ScatterPlot
		Private editWeightValue() As Double
		Private editminweightValue As Double
		Private editMaxWeightValue As Double
		''' <summary>
		''' This becomes True once minWeight or maxWeight is set, and nothing resets it. Until then
		''' the base renderer draws everything. Any bound not set stays at 0.
		''' </summary>
		Private changedThresholdValue As Boolean

		Public Property Weight As Double()
			Get
				Return editWeightValue
			End Get
			Set(ByVal value As Double())
				editWeightValue = value
			End Set
		End Property
		Public Property minWeight As Double
			Get
				Return editminweightValue
			End Get
			Set(ByVal value As Double)
				editminweightValue = value
				changedThresholdValue = True
				Invalidate()
			End Set
		End Property
		Public Property maxWeight As Double
			Get
				Return editMaxWeightValue
			End Get
			Set(ByVal value As Double)
				editMaxWeightValue = value
				changedThresholdValue = True
				Invalidate()
			End Set
		End Property

		Protected Overrides Sub OnBeforeDraw(ByVal e As BeforeDrawXYPlotEventArgs)

			If Not changedThresholdValue OrElse IsNothing(editWeightValue) Then
				MyBase.OnBeforeDraw(e)
				Exit Sub
			End If
			Dim plot As XYPlot = e.Plot
			Dim xData As Double() = Nothing
			Dim yData As Double() = Nothing
			xData = MyBase.GetXData
			yData = MyBase.GetYData
			If IsNothing(xData) OrElse xData.Length = 0 Then
				MyBase.OnBeforeDraw(e)
				Exit Sub
			End If
			Dim drawPointSize As Size = Me.PointSize
			Dim g As Graphics = e.Graphics
			Dim br As New SolidBrush(Me.PointColor)
			For i As Integer = 0 To xData.Length - 1
				' remove any weights outside the thresholds
				If editWeightValue(i) < editminweightValue Or editWeightValue(i) > editMaxWeightValue Then
					Continue For
				End If
				Dim Graphx As Double = xData(i)
				Dim Graphy As Double = yData(i)
				Dim mappedPoint As PointF = plot.[MapDataPoint](e.Bounds, Graphx, Graphy)
				If Not (mappedPoint.X >= e.Bounds.Left AndAlso mappedPoint.X <= e.Bounds.Right AndAlso mappedPoint.Y >= e.Bounds.Top AndAlso mappedPoint.Y <= e.Bounds.Bottom) Then Continue For
				mappedPoint.X -= drawPointSize.Width / 2
				mappedPoint.Y -= drawPointSize.Height / 2
				Dim boundsRect As New RectangleF(mappedPoint, drawPointSize)
				g.FillEllipse(br, boundsRect)
			Next
			br.Dispose()
			' The filtered markers were drawn here, so the base marker drawing is cancelled.
			e.Cancel = True
		End Sub

	End Class

#End Region

#Region "OpacityLabelScatterPlot - a scatter plot which draws labels for its points with a set opacity"

	''' <summary >Represents a scatter renderer for the plot which draws text labels with a set opacity next to the data markers</summary>
	Partial Public Class OpacityLabelScatterPlot
		Inherits ScatterPlot
		Private editPointLabelsVisibleValue As Boolean
		Private editOpacityValue As Integer = 100
		Private editLabelsValue() As String = Nothing
		Private editPointLabelFontValue As New Font(FontSelector.Arial, 8.25, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
		Private editPointLabelFontsValue() As Font = Nothing
		Private editPointLabelBackColoursValue() As Color = Nothing
		Private editPointLabelForeColoursValue() As Color = Nothing
		Private editPointLabelBorderColoursValue() As Color = Nothing

#Region "Properties"
		''' <summary>If a value is set then the opacity is changed</summary>
		Public Property Opacity() As Integer
			Get
				Return editOpacityValue
			End Get
			Set(ByVal value As Integer)
				editOpacityValue = value
				' The value is clamped to 0..100, so 150 becomes 100.
				If editOpacityValue > 100 Then editOpacityValue = 100
				If editOpacityValue < 0 Then editOpacityValue = 0
				Invalidate()
			End Set
		End Property

		''' <summary>Array of labels fot every point on this plot</summary>
		Public Property PointLabels As String()
			Get
				Return editLabelsValue
			End Get
			Set(ByVal value As String())
				editLabelsValue = value
				' Assigning labels turns visibility back on whenever they are not Nothing. This
				' overrides an earlier PointLabelsVisible = False.
				editPointLabelsVisibleValue = Not IsNothing(editLabelsValue)
				Invalidate()
			End Set
		End Property
		Public Property PointLabelsVisible As Boolean
			Get
				' Labels count as visible only when they exist and the flag is set.
				Return Not IsNothing(editLabelsValue) And editPointLabelsVisibleValue
			End Get
			Set(ByVal value As Boolean)
				editPointLabelsVisibleValue = value
				Invalidate()
			End Set
		End Property
		''' <summary>Array of fonts to use on labels for each point in this plot. Default font is used if this is null</summary>
		Public Property PointLabelFonts As Font()
			Get
				Return editPointLabelFontsValue
			End Get
			Set(ByVal value As Font())
				editPointLabelFontsValue = value
				Invalidate()
			End Set
		End Property
		'''<summary>Array of background colours for the point labels of this plot</summary>
		Public Property PointLabelBackColours As Color()
			Get
				Return editPointLabelBackColoursValue
			End Get
			Set(ByVal value As Color())
				editPointLabelBackColoursValue = value
				Invalidate()
			End Set
		End Property
		'''<summary>Array of ForeColours for the point labels of this plot</summary>
		Public Property PointLabelForeColours As Color()
			Get
				Return editPointLabelForeColoursValue
			End Get
			Set(ByVal value As Color())
				editPointLabelForeColoursValue = value
				Invalidate()
			End Set
		End Property
		'''<summary>Array of BorderColours for the point labels of this plot</summary>
		Public Property PointLabelBorderColours As Color()
			Get
				Return editPointLabelBorderColoursValue
			End Get
			Set(ByVal value As Color())
				editPointLabelBorderColoursValue = value
				Invalidate()
			End Set
		End Property
#End Region

		Protected Overrides Sub OnBeforeDraw(ByVal e As BeforeDrawXYPlotEventArgs)

			' make point label
			MyBase.OnBeforeDraw(e)
			If IsNothing(editLabelsValue) Or Not editPointLabelsVisibleValue Then Exit Sub
			Dim mPoints() As PointF = MyBase.MapDataPoints(e.Bounds)
			Dim xVals() As Double = MyBase.GetXData
			Dim yVals() As Double = MyBase.GetYData
			For j As Integer = 0 To Math.Min(mPoints.Length, editLabelsValue.Length) - 1
				' As above, labels are indexed over all data points, and points past the end of
				' PointLabels get no label. Empty labels and NaN coordinates are skipped.
				If editLabelsValue(j) = "" OrElse Double.IsNaN(xVals(j)) OrElse Double.IsNaN(yVals(j)) Then Continue For
				Dim thisFont As Font
				If IsNothing(editPointLabelFontsValue) Then
					thisFont = editPointLabelFontValue
				Else
					' A font array shorter than the data falls back to the default font for
					' missing entries.
					Try
						thisFont = editPointLabelFontsValue(j)

					Catch ex As Exception
						thisFont = editPointLabelFontValue
					End Try
				End If
				Dim thisPointBackColor As Color
				Dim thisPointForeColor As Color
				Dim thisPointBorderColor As Color
				If IsNothing(editPointLabelBackColoursValue) Then
					thisPointBackColor = Color.LightGray
				Else
					Try
						thisPointBackColor = editPointLabelBackColoursValue(j)

					Catch ex As Exception
						thisPointBackColor = Color.LightGray
					End Try
				End If
				If IsNothing(editPointLabelForeColoursValue) Then
					thisPointForeColor = Color.Black
				Else
					Try
						thisPointForeColor = editPointLabelForeColoursValue(j)

					Catch ex As Exception
						thisPointForeColor = Color.Black
					End Try
				End If
				If IsNothing(editPointLabelBorderColoursValue) Then
					' With no border colours, the border matches the background.
					thisPointBorderColor = thisPointBackColor
				Else
					Try
						thisPointBorderColor = editPointLabelBorderColoursValue(j)

					Catch ex As Exception
						thisPointBorderColor = thisPointBackColor
					End Try
				End If
				labelPoint(e.Graphics, mPoints(j), xVals(j), yVals(j), editLabelsValue(j), thisFont, thisPointBackColor, thisPointForeColor, thisPointBorderColor, editOpacityValue)
			Next

		End Sub
	End Class

#End Region

End Namespace
