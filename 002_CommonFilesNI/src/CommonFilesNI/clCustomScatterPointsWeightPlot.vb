Option Strict On

Imports NationalInstruments.UI
Imports NationalInstruments.UI.WindowsForms

Namespace CommonFilesNI

''' <summary>
''' Scatter plot that, once a weight bound is set, draws only points whose weight lies within
''' minWeight..maxWeight inclusive.
''' </summary>
Public Class clCustomScatterPointsWeightPlot
    Inherits NationalInstruments.UI.ScatterPlot
    Private pdblWeight() As Double
    Private pdblminWeight As Double
    Private pdblmaxWeight As Double
    ''' <summary>
    ''' Setting either bound turns filtering on, and the other bound keeps its value. E.g. setting
    ''' only maxWeight to 10 shows weights 0 to 10.
    ''' </summary>
    Private pblnDefinedWeightRange As Boolean 'this flag will be set once the Min and Max of weights are defined.
    'Call ClearMinMaxWeight to remove these limits.

    Public Property Weight() As Double()
        Get
            Return pdblWeight
        End Get
        Set(ByVal value As Double())
            pdblWeight = value
        End Set
    End Property

    Public Property minWeight() As Double
        Get
            Return pdblminWeight
        End Get
        Set(ByVal value As Double)
            pdblminWeight = value
            pblnDefinedWeightRange = True
            Invalidate()
        End Set
    End Property

    Public Property maxWeight() As Double
        Get
            Return pdblmaxWeight
        End Get
        Set(ByVal value As Double)
            pdblmaxWeight = value
            pblnDefinedWeightRange = True
            Invalidate()
        End Set
    End Property

    Public Sub ClearMinMaxWeight()
        pblnDefinedWeightRange = False
        Invalidate()

    End Sub

    Protected Overrides Sub OnBeforeDraw(ByVal e As NationalInstruments.UI.BeforeDrawXYPlotEventArgs)

        If Not pblnDefinedWeightRange OrElse IsNothing(pdblWeight) Then GoTo PlotAsUsual

        Dim plotUs As XYPlot = e.Plot
        'get the cartesian data the user added; points outside the plot area are skipped below
        Dim xCartesianData() As Double = GetXData()
        Dim yCartesianData() As Double = GetYData()

        'only proceed if there is some data to plot
        If IsNothing(xCartesianData) OrElse xCartesianData.Length = 0 Then GoTo PlotAsUsual

        'replicate the standard point cloud plotting
        Dim drawPointSize As Size = PointSize
        Dim G As Graphics = e.Graphics
        Dim cBrush As New System.Drawing.SolidBrush(PointColor)
        Dim cPen As New Pen(PointColor)

        For intN As Integer = 0 To xCartesianData.Length - 1

            ' Weight is indexed by position in the data and needs at least one entry per point.
            If pdblWeight(intN) < pdblminWeight Or pdblWeight(intN) > pdblmaxWeight Then GoTo nxtP

            Dim xCartesianPoint As Double = xCartesianData(intN)
            Dim yCartesianPoint As Double = yCartesianData(intN)

            Dim cListLoc As PointF = plotUs.MapDataPoint(e.Bounds, (xCartesianPoint), (yCartesianPoint))
            If cListLoc.X < e.Bounds.Left OrElse cListLoc.X > e.Bounds.Right OrElse cListLoc.Y < e.Bounds.Top OrElse cListLoc.Y > e.Bounds.Bottom Then GoTo nxtP

            Dim RectPoints As New RectangleF(cListLoc.X - drawPointSize.Width / 2.0F, cListLoc.Y - drawPointSize.Height / 2.0F, drawPointSize.Width, drawPointSize.Height)
            G.FillEllipse(cBrush, RectPoints)

nxtP:
        Next

        cBrush.Dispose()
        cPen.Dispose()

        ' Set after the custom drawing so the standard points are not drawn over it.
        e.Cancel = True 'stop the standard plotting

        Exit Sub

PlotAsUsual:
        MyBase.OnBeforeDraw(e)

    End Sub


End Class

End Namespace
