' Shows an image as the fill of a borderless rectangular annotation pinned to a ScatterGraph, and
' holds click and double-click subscriber lists. The constructor takes a pixel location on the
' graph control and turns it into the first X and Y axes' data units, so the annotation lands
' under that pixel for the axis ranges current at construction. Each image is cloned twice, into a
' working set and a primary set, and the fill is taken from the primary normal image. Handler
' lists are multicast delegates changed through lock-free compare-and-swap loops rather than a
' lock.
Imports System.Runtime.InteropServices
Imports NationalInstruments.UI
Imports NationalInstruments.UI.WindowsForms

Namespace App
    Public Class ImageAnnotation
        Inherits XYPointAnnotation

        Private mCanMove As Boolean = False

        Private mNormImage As Drawing.Image
        Private mCursorImage As Drawing.Image
        Private mSelectedImage As Drawing.Image

        Private mNormImagePrimary As Drawing.Image
        Private mCursorImagePrimary As Drawing.Image
        Private mSelectedImagePrimary As Drawing.Image

        ''' <summary>
        ''' Pixel location within the graph control, kept as given to the constructor.
        ''' </summary>
        Private mXa As Integer = 0
        Private mYa As Integer = 0
        Private zXYColourGraph As ScatterGraph

        ''' <summary>
        ''' Multicast delegate that stays Nothing until the first handler is added, and becomes
        ''' Nothing again when the last one is removed.
        ''' </summary>
        Private mClickHandlers As ClickHandler
        Private mDoubleClickHandlers As DoubleClickHandler

#Region "Initialisation"

        Public Sub New(ByVal NormImg As System.Drawing.Image, ByVal CursorImg As System.Drawing.Image, ByVal SelectedImg As System.Drawing.Image, _
                       ByVal ShapeWidth As Integer, ByVal ShapeHeight As Integer, ByVal Xa As Integer, ByVal Ya As Integer, ByVal XYGraph As ScatterGraph)
            MyBase.New()

            ' Cloning gives the annotation its own images, independent of the caller's instances;
            ' a Nothing argument fails here with a NullReferenceException.
            mNormImage = CType(NormImg.Clone, System.Drawing.Image)
            mCursorImage = CType(CursorImg.Clone, System.Drawing.Image)
            mSelectedImage = CType(SelectedImg.Clone, System.Drawing.Image)

            mNormImagePrimary = CType(NormImg.Clone, System.Drawing.Image)
            mCursorImagePrimary = CType(CursorImg.Clone, System.Drawing.Image)
            mSelectedImagePrimary = CType(SelectedImg.Clone, System.Drawing.Image)

            mXa = Xa
            mYa = Ya
            zXYColourGraph = XYGraph

            'Initialise properties
            Me.ArrowVisible = False
            ' With no outline and no caption or arrow, only the image fill is visible.
            Me.ShapeLineStyle = LineStyle.None
            Me.CaptionVisible = False
            Me.InteractionMode = AnnotationInteractionMode.None
            Me.ShapeStyle = ShapeStyle.Rectangle
            Me.ShapeSize = New System.Drawing.Size(ShapeWidth, ShapeHeight)
            Me.ShapeZOrder = AnnotationZOrder.AboveScale
            Me.Visible = True

            ' PointToVirtual gives the pixel as a fraction of the plot area, and the next lines
            ' scale that fraction into each axis range. For example, an X range of 10..210 with a
            ' virtual X of 0.25 gives 10 + 0.25 * 200 = 60.
            Dim pt As System.Drawing.PointF = zXYColourGraph.PointToVirtual(New System.Drawing.Point(mXa, mYa))

            'Convert graph cordinates to virtual screen coordinates
            pt.X = CType(CType(zXYColourGraph.XAxes(0), XAxis).Range.Minimum + pt.X * (CType(zXYColourGraph.XAxes(0), XAxis).Range.Maximum - CType(zXYColourGraph.XAxes(0), XAxis).Range.Minimum), Single)
            pt.Y = CType(CType(zXYColourGraph.YAxes(0), YAxis).Range.Minimum + pt.Y * (CType(zXYColourGraph.YAxes(0), YAxis).Range.Maximum - CType(zXYColourGraph.YAxes(0), YAxis).Range.Minimum), Single)

            ' The position is in data units, so if the axis ranges change later the annotation
            ' moves with the data rather than staying at the pixel.
            Me.SetPosition(pt.X, pt.Y)

            Me.ShapeFillStyle = FillStyle.FromImage(mNormImagePrimary, ImageAlignment.Center)

        End Sub

#End Region


#Region "External Events"

        Public Delegate Sub ClickHandler(ByVal sender As ImageAnnotation, ByVal e As System.Windows.Forms.MouseEventArgs)
        Public Delegate Sub DoubleClickHandler(ByVal sender As ImageAnnotation, ByVal e As System.Windows.Forms.MouseEventArgs)

        ''' <summary>
        ''' The loop reads the field, builds the combined list and stores it only if the field still
        ''' holds what was read. If another thread changed it in between, CompareExchange returns
        ''' the newer list and the combine is retried on it, so no concurrent add is lost.
        ''' </summary>
        Public Sub AddClickHandler(ByVal handler As ClickHandler)
            Dim current As ClickHandler = mClickHandlers
            Dim expected As ClickHandler
            Do
                expected = current
                Dim combined As ClickHandler = CType([Delegate].Combine(expected, handler), ClickHandler)
                current = Threading.Interlocked.CompareExchange(Of ClickHandler)(mClickHandlers, combined, expected)
            Loop While current IsNot expected
        End Sub

        ''' <summary>
        ''' Delegate.Remove takes off the last matching occurrence. Removing a handler that was
        ''' never added leaves the list unchanged, and removing the only one stores Nothing.
        ''' </summary>
        Public Sub RemoveClickHandler(ByVal handler As ClickHandler)
            Dim current As ClickHandler = mClickHandlers
            Dim expected As ClickHandler
            Do
                expected = current
                Dim remaining As ClickHandler = CType([Delegate].Remove(expected, handler), ClickHandler)
                current = Threading.Interlocked.CompareExchange(Of ClickHandler)(mClickHandlers, remaining, expected)
            Loop While current IsNot expected
        End Sub

        Public Sub AddDoubleClickHandler(ByVal handler As DoubleClickHandler)
            Dim current As DoubleClickHandler = mDoubleClickHandlers
            Dim expected As DoubleClickHandler
            Do
                expected = current
                Dim combined As DoubleClickHandler = CType([Delegate].Combine(expected, handler), DoubleClickHandler)
                current = Threading.Interlocked.CompareExchange(Of DoubleClickHandler)(mDoubleClickHandlers, combined, expected)
            Loop While current IsNot expected
        End Sub

        Public Sub RemoveDoubleClickHandler(ByVal handler As DoubleClickHandler)
            Dim current As DoubleClickHandler = mDoubleClickHandlers
            Dim expected As DoubleClickHandler
            Do
                expected = current
                Dim remaining As DoubleClickHandler = CType([Delegate].Remove(expected, handler), DoubleClickHandler)
                current = Threading.Interlocked.CompareExchange(Of DoubleClickHandler)(mDoubleClickHandlers, remaining, expected)
            Loop While current IsNot expected
        End Sub

#End Region

    End Class


End Namespace
