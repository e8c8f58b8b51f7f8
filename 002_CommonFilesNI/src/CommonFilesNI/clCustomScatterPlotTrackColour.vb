' Draws a scatter plot's line as separate segments, each coloured by mapping a value from
' ValuesArray through a clNICustomColourScale, with an overall Opacity applied. The colour scale's
' Enabled flag acts as the switch: the property setters keep it true only while ValuesArray holds
' an array, and OnBeforeDraw falls back to standard drawing when it is false or there is no data.
' The private geometry helpers compute distances, differences, perpendiculars and the ordering of
' values.
Option Strict On

Imports NationalInstruments.UI
Imports NationalInstruments.UI.WindowsForms
Imports NationalInstruments

Namespace CommonFilesNI

Public Class clCustomScatterPlotTrackColour

    Inherits NationalInstruments.UI.ScatterPlot
    ''' <summary>
    ''' Starts with colour mapping off until ValuesArray is set.
    ''' </summary>
    Public Sub New()
        Reset()
    End Sub

    Private pmyCustomColor As New clNICustomColourScale
    Private pintOpacity As Integer = 100
    ''' <summary>
    ''' Percentage clamped to 0..100, so 120 is stored as 100 and -5 as 0.
    ''' </summary>
    Public Property Opacity() As Integer
        Get
            Return pintOpacity
        End Get
        Set(ByVal value As Integer)
            pintOpacity = value
            If pintOpacity > 100 Then pintOpacity = 100
            If pintOpacity < 0 Then pintOpacity = 0
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Turns mapping off while keeping the values; setting ValuesArray again turns it back on.
    ''' </summary>
    Public Sub Reset()
        pmyCustomColor.Enabled = False
    End Sub

    ''' <summary>
    ''' Stores value.Copy rather than the given instance. Nothing installs a fresh disabled scale;
    ''' otherwise Enabled follows whether values are set, so either property may be set first.
    ''' </summary>
    Public Property CustomColor() As clNICustomColourScale
        Get
            Return pmyCustomColor
        End Get
        Set(ByVal value As clNICustomColourScale)
            If IsNothing(value) Then
                pmyCustomColor = New clNICustomColourScale
                pmyCustomColor.Enabled = False
            Else
                pmyCustomColor = value.Copy
                pmyCustomColor.Enabled = Not IsNothing(pdblValuesArray)
            End If
        End Set
    End Property
    Private pdblValuesArray() As Double = Nothing
    Public Property ValuesArray() As Double()
        Get
            Return pdblValuesArray
        End Get
        Set(ByVal value As Double())
            pdblValuesArray = value
            pmyCustomColor.Enabled = Not IsNothing(pdblValuesArray)
        End Set
    End Property

    Protected Overrides Sub OnBeforeDraw(ByVal e As NationalInstruments.UI.BeforeDrawXYPlotEventArgs)

        Dim dblT As Double

        If Not pmyCustomColor.Enabled Then GoTo PlotAsUsual

        Dim plotUs As XYPlot = e.Plot
        'get the cartesian data the user added; the plot area clips the segments
        Dim xCartesianData() As Double = GetXData()
        Dim yCartesianData() As Double = GetYData()

        'only proceed if there is some data to plot
        If IsNothing(xCartesianData) OrElse xCartesianData.Length = 0 Then GoTo PlotAsUsual

        ' Cancelled only once there is data. With none, the base draws as usual.
        e.Cancel = True 'stop the standard plotting

        ' Converts the opacity percentage to an alpha; e.g. 50 gives CInt(127.5) = 128.
        Dim intAlpha As Integer = CInt(pintOpacity * 255 / 100)
        intAlpha = Math.Min(intAlpha, 255)

        ' Coordinates are narrowed to Single before mapping; each segment runs from the previous
        ' point pnt0 to pnt1.
        Dim pnt0 As New System.Drawing.PointF(CType(xCartesianData(0), Single), CType(yCartesianData(0), Single))

        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        e.Graphics.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor
        e.Graphics.PixelOffsetMode = Drawing2D.PixelOffsetMode.Half

        For intN As Integer = 1 To xCartesianData.Length - 1
            Dim pnt1 As New System.Drawing.PointF(CType(xCartesianData(intN), Single), CType(yCartesianData(intN), Single))
            ' A segment touching a NaN point is skipped, but pnt0 still advances at nxt, so the
            ' next segment starts from the correct point.
            If Double.IsNaN(xCartesianData(intN - 1)) OrElse Double.IsNaN(yCartesianData(intN - 1)) OrElse Double.IsNaN(xCartesianData(intN)) OrElse Double.IsNaN(yCartesianData(intN)) Then GoTo nxt

            Dim c As Color = MyBase.LineColor
            ' Segment intN-1 to intN takes value intN, and past the end the last value. E.g. 5
            ' points and 3 values give values 1,2,2,2 for the four segments. Indexed against the
            ' plot's data, and the array must not be empty.
            If UBound(pdblValuesArray) < intN Then
                dblT = pdblValuesArray(UBound(pdblValuesArray))
            Else
                dblT = pdblValuesArray(intN)
            End If
            ' NaN values draw black instead of going through the colour scale.
            If Double.IsNaN(dblT) Then
                c = Color.Black
            Else
                c = pmyCustomColor.GetColor(dblT)
            End If
            ' Scales the colour's own alpha by the opacity; e.g. with intAlpha 128, alpha 255
            ' becomes 128 and alpha 128 becomes 64.
            c = Color.FromArgb(CInt(c.A * intAlpha / 255), c)
            Dim p1 As PointF = plotUs.MapDataPoint(e.Bounds, pnt0.X, pnt0.Y)
            Dim p2 As PointF = plotUs.MapDataPoint(e.Bounds, pnt1.X, pnt1.Y)
            ' Width comes from the base LineWidth; the round end cap helps close gaps where
            ' consecutive segments meet.
            Dim p As New Pen(c, MyBase.LineWidth)
            p.EndCap = Drawing2D.LineCap.Round
            e.Graphics.DrawLine(p, p1, p2)
            p.Dispose()
nxt:
            pnt0 = pnt1
        Next

        Exit Sub

PlotAsUsual:
        MyBase.OnBeforeDraw(e)

    End Sub

    ''' <summary>
    ''' Euclidean distance between two points; the one-argument overload gives a point's distance
    ''' from the origin.
    ''' </summary>
    Private Function DistanceBetween(ByVal p1 As PointF, ByVal p2 As PointF) As Double
        Return Math.Sqrt(Math.Pow(p1.X - p2.X, 2) + Math.Pow(p1.Y - p2.Y, 2))
    End Function
    Private Function DistanceBetween(ByVal p1 As PointF) As Double
        Return Math.Sqrt(Math.Pow(p1.X, 2) + Math.Pow(p1.Y, 2))
    End Function

    ''' <summary>
    ''' Returns p1 minus p0 as a vector.
    ''' </summary>
    Private Function VectorBetween(ByVal p0 As PointF, ByVal p1 As PointF, ByVal lambda As Double) As PointF
        Dim pE As New PointF(p1.X - p0.X, p1.Y - p0.Y)
        Return pE
    End Function


    Private Function AddPointCart(ByVal p1 As PointF, ByVal p2 As PointF) As PointF
        'add points p1 and p2 in cartesian coordinates
        Return New PointF(p1.X + p2.X, p1.Y + p2.Y)
    End Function

    ''' <summary>
    ''' Rotates the midpoint of p1 and p2 by 90 degrees anticlockwise, as (-y, x), and scales it to
    ''' length 1; e.g. (2,0) and (0,2) give midpoint (1,1) and a result of about (-0.707, 0.707). A
    ''' zero midpoint would divide by zero, so (0,1) is returned instead.
    ''' </summary>
    Private Function UnitVectorPerpendicularBisector(ByVal p1 As PointF, ByVal p2 As PointF) As PointF
        Dim ptInBetween As New PointF((p1.X + p2.X) / 2, (p1.Y + p2.Y) / 2)
        If ptInBetween.X = 0 And ptInBetween.Y = 0 Then
            Return New PointF(0, 1)
        End If
        Dim dblModulus As Double = DistanceBetween(ptInBetween)
        Return New PointF(CSng(-ptInBetween.Y / dblModulus), CSng(ptInBetween.X / dblModulus))
    End Function
    ''' <summary>
    ''' Passes the edge vectors p0 to p1 and p1 to p2, so the result is perpendicular to their
    ''' average direction; e.g. (0,0), (1,0), (2,0) give edges (1,0) twice and the result (0,1).
    ''' </summary>
    Private Function UnitVectorPerpendicularBisector(ByVal p0 As PointF, ByVal p1 As PointF, ByVal p2 As PointF) As PointF
        Dim pE01 As PointF
        Dim pE12 As PointF
        pE01 = New PointF(p1.X - p0.X, p1.Y - p0.Y)
        pE12 = New PointF(p2.X - p1.X, p2.Y - p1.Y)

        Return UnitVectorPerpendicularBisector(pE01, pE12)

    End Function

    ''' <summary>
    ''' True only for strictly increasing values; e.g. {1,2,2} gives False because equal neighbours
    ''' fail. Nothing gives False, one element gives True, and an empty array also gives True
    ''' because the loop does not run.
    ''' </summary>
    Private Function AllInAscendingOrder(ByVal ar() As Double) As Boolean
        If IsNothing(ar) Then Return False
        If ar.Length = 1 Then Return True

        For intN As Integer = 0 To UBound(ar) - 1
            If ar(intN) >= ar(intN + 1) Then Return False
        Next
        Return True
    End Function


End Class

End Namespace
