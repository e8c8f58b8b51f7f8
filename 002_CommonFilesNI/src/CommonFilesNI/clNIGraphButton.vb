' Shows an image as a clickable button on a ScatterGraph by using a point annotation whose
' rectangular shape is filled with one of three images: normal, mouse-over or pressed. Callers
' pass mouse activity in through MouseDownEvent, MouseUpEvent and CallMouseOver, which swap the
' fill image and, for down and up, re-raise the event with this button as sender. The button is
' placed from a pixel offset converted into data coordinates of the first X and Y axes, so
' ResetPosition must be called again after those ranges change. setBackgroundColour rebuilds all
' three displayed images from untouched copies.
Namespace CommonFilesNI
Public Class clNiGraphButton
    Inherits NationalInstruments.UI.XYPointAnnotation

    ''' <summary>
    ''' Set once the pointer is inside, so repeated over-notifications do not reassign the fill
    ''' image.
    ''' </summary>
    Dim hasMouseEntered As Boolean = False
    Dim img As Image
    Dim imgMouseOver As Image
    Dim imgClick As Image

    ''' <summary>
    ''' Images actually drawn, while img, imgMouseOver and imgClick stay unchanged as the source for
    ''' each recolouring.
    ''' </summary>
    Dim imgAtt As Image
    Dim imgMouseOverAtt As Image
    Dim imgClickAtt As Image

    Dim xOffset As Integer = 0
    Dim yOffset As Integer = 0

    Dim parGraph As NationalInstruments.UI.WindowsForms.ScatterGraph

    Public Delegate Sub evMouseDownEventHandler(sender As clNiGraphButton, e As Windows.Forms.MouseEventArgs)
    Public Event evMouseDown As evMouseDownEventHandler

    Public Delegate Sub evMouseUpEventHandler(sender As clNiGraphButton, e As Windows.Forms.MouseEventArgs)
    Public Event evMouseUp As evMouseUpEventHandler

    Public Sub New(img_ As Image, imgMouseOver_ As Image, imgClick_ As Image, imgWidth As Integer, imgHeight As Integer,
                   xOffset_ As Integer, yOffset_ As Integer, gr_ As NationalInstruments.UI.WindowsForms.ScatterGraph)

        ' Each source is cloned twice, so recolouring never works on an image that was already
        ' shaded and repeated colour changes do not compound.
        img = img_.Clone()
        imgMouseOver = imgMouseOver_.Clone()
        imgClick = imgClick_.Clone()

        imgAtt = img_.Clone()
        imgMouseOverAtt = imgMouseOver_.Clone()
        imgClickAtt = imgClick_.Clone()

        xOffset = xOffset_
        yOffset = yOffset_
        parGraph = gr_

        ArrowVisible = False
        ShapeLineStyle = NationalInstruments.UI.LineStyle.None
        CaptionVisible = False
        InteractionMode = NationalInstruments.UI.AnnotationInteractionMode.None
        ShapeStyle = NationalInstruments.UI.ShapeStyle.Rectangle
        ShapeSize = New Size(imgWidth, imgHeight)
        ShapeZOrder = NationalInstruments.UI.AnnotationZOrder.BehindAxes
        Visible = True

        ' The virtual point is taken as a fraction of each axis span, e.g. X range 0 to 10 and
        ' virtual X 0.25 give 0 + 0.25 * 10 = 2.5.
        Dim graphPos As PointF = parGraph.PointToVirtual(New Point(xOffset, yOffset))
        graphPos.X = parGraph.XAxes(0).Range.Minimum + graphPos.X * (parGraph.XAxes(0).Range.Maximum - parGraph.XAxes(0).Range.Minimum)
        graphPos.Y = parGraph.YAxes(0).Range.Minimum + graphPos.Y * (parGraph.YAxes(0).Range.Maximum - parGraph.YAxes(0).Range.Minimum)

        SetPosition(graphPos.X, graphPos.Y)
        ShapeFillStyle = NationalInstruments.UI.FillStyle.FromImage(imgAtt, NationalInstruments.UI.ImageAlignment.Center)
    End Sub

    ''' <summary>
    ''' Recomputes the same data position as the constructor, so the button keeps its pixel offset
    ''' after an axis range changes.
    ''' </summary>
    Public Sub ResetPosition()
        Dim graphPos As PointF = parGraph.PointToVirtual(New Point(xOffset, yOffset))
        graphPos.X = parGraph.XAxes(0).Range.Minimum + graphPos.X * (parGraph.XAxes(0).Range.Maximum - parGraph.XAxes(0).Range.Minimum)
        graphPos.Y = parGraph.YAxes(0).Range.Minimum + graphPos.Y * (parGraph.YAxes(0).Range.Maximum - parGraph.YAxes(0).Range.Minimum)

        SetPosition(graphPos.X, graphPos.Y)
    End Sub

    ''' <summary>
    ''' Shows the mouse-over image on release, because the pointer is still over the button.
    ''' </summary>
    Public Sub MouseUpEvent(e As System.Windows.Forms.MouseEventArgs)
        ShapeFillStyle = NationalInstruments.UI.FillStyle.FromImage(imgMouseOverAtt, NationalInstruments.UI.ImageAlignment.Center)
        RaiseEvent evMouseUp(Me, e)
    End Sub

    Public Sub MouseDownEvent(e As System.Windows.Forms.MouseEventArgs)
        ShapeFillStyle = NationalInstruments.UI.FillStyle.FromImage(imgClickAtt, NationalInstruments.UI.ImageAlignment.Center)
        RaiseEvent evMouseDown(Me, e)
    End Sub

    Public Sub CallMouseOver(val As Boolean, e As System.Windows.Forms.MouseEventArgs)

        ' Only a repeated enter is skipped, and a leave always restores the normal image.
        If hasMouseEntered And val Then Exit Sub
        hasMouseEntered = val

        If val Then
            ShapeFillStyle = NationalInstruments.UI.FillStyle.FromImage(imgMouseOverAtt, NationalInstruments.UI.ImageAlignment.Center)
        Else
            ShapeFillStyle = NationalInstruments.UI.FillStyle.FromImage(imgAtt, NationalInstruments.UI.ImageAlignment.Center)
        End If

    End Sub

    ''' <summary>
    ''' Clearing hasMouseEntered matches the normal image set below, so the next over-notification
    ''' applies the hover image.
    ''' </summary>
    Public Sub setBackgroundColour(col As Color)

        imgAtt = shadeImageBackColour(img, col)
        imgMouseOverAtt = shadeImageBackColour(imgMouseOver, col)
        imgClickAtt = shadeImageBackColour(imgClick, col)
        hasMouseEntered = False


        ShapeFillStyle = NationalInstruments.UI.FillStyle.FromImage(imgAtt, NationalInstruments.UI.ImageAlignment.Center)
        Invalidate()
    End Sub

    ''' <summary>
    ''' Recolours an image using only each pixel's red channel as brightness: red 255 gives
    ''' newBGCol_ and red 0 gives black. Example: red 128 and colour (200, 100, 0) give scale 0.502
    ''' and pixel (100, 50, 0).
    ''' </summary>
    Private Function shadeImageBackColour(bmp_ As Image, newBGCol_ As Color) As Image

        ' extend the colour effect to the background

        ' shading is mapped as PureWhite(Grey1)->newBGCol

        Dim bmpdrawCpy_ As Bitmap = bmp_.Clone
        Dim drawBmp_ As Bitmap = New Bitmap(bmpdrawCpy_.Width, bmpdrawCpy_.Height)
        Dim Gr_ As Graphics = Graphics.FromImage(drawBmp_)

        For i_ = 0 To bmpdrawCpy_.Width - 1 Step 1
            For j_ = 0 To bmpdrawCpy_.Height - 1 Step 1

                Dim bmCol_ As Color = bmpdrawCpy_.GetPixel(i_, j_)

                ' Fully transparent pixels stay transparent, while any other alpha becomes fully
                ' opaque.
                If bmCol_.A = 0 Then
                    bmCol_ = Color.Transparent
                Else
                    Dim scale_ As Double = CDbl(bmCol_.R) / CDbl(255)

                    bmCol_ = Color.FromArgb(255, CInt(newBGCol_.R * scale_), CInt(newBGCol_.G * scale_), CInt(newBGCol_.B * scale_))
                End If

                drawBmp_.SetPixel(i_, j_, bmCol_)
            Next
        Next

        Gr_.Dispose()
        bmpdrawCpy_.Dispose()
        Return drawBmp_
    End Function

    ''' <summary>
    ''' Applies the same red-channel recolouring as shadeImageBackColour and returns a new bitmap.
    ''' </summary>
    Private Function shadeImageMouseOver(bmp_ As Image, newBGCol_ As Color) As Image

        ' extend the colour effect to the background

        Dim bmpdrawCpy_ As Bitmap = bmp_.Clone
        Dim drawBmp_ As Bitmap = New Bitmap(bmpdrawCpy_.Width, bmpdrawCpy_.Height)

        Dim Gr_ As Graphics = Graphics.FromImage(drawBmp_)

        For i_ = 0 To bmpdrawCpy_.Width - 1 Step 1
            For j_ = 0 To bmpdrawCpy_.Height - 1 Step 1

                Dim bmCol_ As Color = bmpdrawCpy_.GetPixel(i_, j_)

                If bmCol_.A = 0 Then
                    bmCol_ = Color.Transparent
                Else
                    Dim scale_ As Double = CDbl(bmCol_.R) / CDbl(255)

                    bmCol_ = Color.FromArgb(255, CInt(newBGCol_.R * scale_), CInt(newBGCol_.G * scale_), CInt(newBGCol_.B * scale_))
                End If

                drawBmp_.SetPixel(i_, j_, bmCol_)
            Next

        Next

        Return drawBmp_
    End Function
End Class
End Namespace
