Namespace CommonFilesNI
''' <summary>
''' Scatter plot that paints a boxed text label above and to the right of each data point. Labels
''' are painted after the base class's before-draw step.
''' </summary>
Public Class clCustomScatterPlot_PtLabels
    Inherits NationalInstruments.UI.ScatterPlot
    Dim g_PointLabels() As String = Nothing
    Dim g_Opacity As Integer= 100
    Dim g_asFnt As new Font (gDEFAULT_FONT, 8.25,  FontStyle.Regular,  GraphicsUnit.Point,  CType(0, Byte))
    Dim g_asLblFonts() As Font = Nothing
    Dim g_abLblBackCols() As Color = Nothing
    Dim g_abLblForeCols() As Color = Nothing
    Dim g_abLblBorderCols() As Color = Nothing
    Dim g_bDisplayLabels As Boolean

    ''' <summary>
    ''' Held between 0 and 100, with out-of-range values clamped rather than rejected. Only the
    ''' label fill uses it, so borders and text stay opaque.
    ''' </summary>
    Public Property Opacity() As Integer
        Get
            Return g_Opacity
        End Get
        Set(ByVal Value As Integer)
            g_Opacity = Value
            If g_Opacity > 100 Then g_Opacity = 100
            If g_Opacity < 0 Then g_Opacity = 0
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Labels are dropped together with the data, so old labels are never matched by index to new
    ''' points.
    ''' </summary>
    Overloads Sub ClearData()
        MyBase.ClearData()
        ClearLabels()
    End Sub

    Sub ClearLabels()
        g_PointLabels = Nothing
    End Sub


    Property PointLabels() As String()
        Get
            Return g_PointLabels
        End Get
        Set(ByVal Value As String())
            ' Assigning labels also turns display on, and assigning Nothing turns it off.
            g_PointLabels = Value
            g_bDisplayLabels = Not (IsNothing(g_PointLabels))
            Invalidate()
        End Set
    End Property

    Property PointLabelsVisible() As Boolean
        Get
            ' Reads False whenever no labels are set, whatever was last assigned here.
            Return Not (IsNothing(g_PointLabels)) And g_bDisplayLabels
        End Get
        Set(ByVal Value As Boolean)
            g_bDisplayLabels = Value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Optional per-point fonts, matched by index. A Nothing array, or an index past its end, falls
    ''' back to the 8.25 pt default.
    ''' </summary>
    Public Property PointLabelFonts() As Font()
        Get
            Return g_asLblFonts
        End Get
        Set(ByVal Value() As Font)
            g_asLblFonts = Value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Per-point fill colours, with missing entries falling back to LightGray. The default border
    ''' takes this colour, so an unset border blends into the fill.
    ''' </summary>
    Public Property PointLabelBackColours() As Color()
        Get
            Return g_abLblBackCols
        End Get
        Set(ByVal Value() As Color)
            g_abLblBackCols = Value
            Invalidate()
        End Set
    End Property

    Public Property PointLabelForeColours() As Color()
        Get
            Return g_abLblForeCols
        End Get
        Set(ByVal Value() As Color)
            g_abLblForeCols = Value
            Invalidate()
        End Set
    End Property

    Public Property PointLabelBorderColours() As Color()
        Get
            Return g_abLblBorderCols
        End Get
        Set(ByVal Value() As Color)
            g_abLblBorderCols = Value
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnBeforeDraw(ByVal e As NationalInstruments.UI.BeforeDrawXYPlotEventArgs)
        MyBase.OnBeforeDraw(e)
        If IsNothing(g_PointLabels) Or Not g_bDisplayLabels Then Exit Sub

        ' map the data points into a PointF array
        Dim aloPts() As PointF = MyBase.MapDataPoints(e.Bounds)
        Dim adX() As Double = GetXData()
        Dim adY() As Double = GetYData()
        Dim lPtIndex As Integer
        Dim aLabelText As Font
        Dim bLabelBackCol As Color
        Dim bLabelForeCol As Color
        Dim bLabelBorderCol As Color


        ' Labels are matched to points by index, so a mapped point past the end of PointLabels
        ' gets no label. A point with a NaN X or Y gets no label.
        For lPtIndex = 0 To Math.Min(aloPts.Length, g_PointLabels.Length) - 1
            ' Skip if label is empty string
            If g_PointLabels(lPtIndex) = "" OrElse Double.IsNaN(adX(lPtIndex)) OrElse Double.IsNaN(adY(lPtIndex)) Then Continue For

            If IsNothing(g_asLblFonts) Then
                aLabelText = g_asFnt
            Else
                Try
                    aLabelText = g_asLblFonts(lPtIndex)
                Catch aoEx As Exception
                    aLabelText = g_asFnt
                End Try
            End If
            If IsNothing(g_abLblBackCols) Then
                bLabelBackCol = Color.LightGray
            Else
                Try
                    bLabelBackCol = g_abLblBackCols(lPtIndex)
                Catch aoEx As Exception
                    bLabelBackCol = Color.LightGray
                End Try
            End If
            If IsNothing(g_abLblForeCols) Then
                bLabelForeCol = Color.Black
            Else
                Try
                    bLabelForeCol = g_abLblForeCols(lPtIndex)
                Catch aoEx As Exception
                    bLabelForeCol = Color.Black
                End Try
            End If

            ' Resolved after the back colour because the default border copies it.
            If IsNothing(g_abLblBorderCols) Then
                bLabelBorderCol = bLabelBackCol
            Else
                Try
                    bLabelBorderCol = g_abLblBorderCols(lPtIndex)
                Catch aoEx As Exception
                    bLabelBorderCol = bLabelBackCol
                End Try
            End If

            DrawLabel(e.Graphics, aloPts(lPtIndex), adX(lPtIndex), adY(lPtIndex), g_PointLabels(lPtIndex),
                aLabelText, bLabelBackCol, bLabelForeCol, bLabelBorderCol, g_Opacity)
        Next
    End Sub

    Private Sub DrawLabel(ByVal e As Graphics, ByVal loPt As PointF, ByVal dX As Double, ByVal dY As Double, ByVal sLabel As String, ByVal oFnt As Font, ByVal loBackCol As Color, ByVal loForeCol As Color, ByVal loBorderCol As Color, ByVal lOpacity As Integer)
        ' An interaction mode disabled graph annotation with
        ' no visible shape could handle the painting of the custom label.
        ' This would mean that this custom paint will only be done
        ' if the user chooses to add this type of annotation in
        ' the plot. clCustomScatterPlot_PtLabels now handles
        ' this the way it is done in MeasurementStudio 8.1,
        ' which does not seem to cause any problems.

        Dim oSize As SizeF = e.MeasureString(sLabel, oFnt)
        Dim oLblRect As RectangleF = RectangleF.Empty
        ' The box's left edge sits 1 px right of the point. Its top sits one font height plus 1 px
        ' above the point.
        oLblRect.Location = New PointF(loPt.X + 1, loPt.Y - 1 - oFnt.Height)
        oLblRect.Size = New SizeF(oSize.Width, oSize.Height)
        ' calculate transparent color and create a brush
        ' alpha blend the color based on the Opacity

        Dim oAtColor As Color = Color.FromArgb(Math.Min(CInt(lOpacity * 255 / 100), 255), loBackCol)
        ' Alpha is Opacity scaled to 0..255. For example, 50 gives 50 * 255 / 100 = 127.5, which
        ' CInt rounds to 128.
        Using oFillBrush As New SolidBrush(oAtColor)
            e.FillRectangle(oFillBrush, oLblRect)
        End Using
        ' draw the rectangle boundary
        Using oBorderPen As New Pen(loBorderCol)
            e.DrawRectangle(oBorderPen, oLblRect.Left, oLblRect.Top, oLblRect.Width, oLblRect.Height)
        End Using
        Using oTextBrush As New SolidBrush(loForeCol)
            e.DrawString(sLabel, oFnt, oTextBrush, oLblRect.Location)
        End Using
    End Sub


End Class
End Namespace
