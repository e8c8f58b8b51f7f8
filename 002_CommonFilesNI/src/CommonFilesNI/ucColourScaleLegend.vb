' Shows a custom colour scale as a legend drawn on a National Instruments thermometer control,
' laid out horizontally or vertically, with an optional caption for the variable name. The
' constructor sizes the user control and the thermometer from the orientation and the measured
' text widths, then calls UpdateColourScheme, which a caller can run again later to redraw the
' same thermometer for another scale. UpdateColourScheme gathers the range ends and colour map
' entries and sorts them with GetMonotonicyIncreasingSet and CombArrays, keeping each colour
' paired with its value. It then turns each step into a range fill and a labelled tick. A context
' menu, gated by two properties, either raises RequestEditColourScheme for the host or copies the
' legend's image to the clipboard.
Imports NationalInstruments.UI.WindowsForms
Imports NationalInstruments.UI

Namespace CommonFilesNI
Public Class ucColourScaleLegend

    Private _bEnabled As Boolean = True

    ''' <summary>
    ''' Layout depends on orientation and on whether and where the variable name appears. The
    ''' thermometer is often placed at negative offsets or made larger than the control, so parts of
    ''' it fall outside the visible area, and its anchors keep those offsets when the legend is
    ''' resized.
    ''' </summary>
    Sub New(custCol_ As clNICustomColourScale, bShowLabel As Boolean, bLabelAtTop As Boolean, backColour As Color, bHorizontal As Boolean)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        Label1.Visible = False
        lblLabel.Visible = False

        If bHorizontal Then
            thTrackColourScheme.Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top
            thTrackColourScheme.ScalePosition = NumericScalePosition.Position180
            If bShowLabel Then
                ' With the caption above, the control is fixed at 53 pixels high and the
                ' thermometer is 25 pixels taller, starting 2 pixels above the top, so its lower
                ' part lies past the control's bottom edge.
                If bLabelAtTop Then
                    thTrackColourScheme.CaptionVisible = True
                    thTrackColourScheme.CaptionPosition = CaptionPosition.Above
                    thTrackColourScheme.Location = New Point(0, -2)
                    Me.Height = 53
                    thTrackColourScheme.Size = New Size(Me.Width, Me.Height + 25)
                Else
                    thTrackColourScheme.CaptionVisible = False
                    lblLabel.Visible = True
                    ' The label is auto-sized first only to read the width of its text. That width
                    ' is then frozen so the thermometer can start right after it and fill the
                    ' remaining width.
                    lblLabel.AutoSize = True
                    lblLabel.Text = custCol_.VariableName
                    lblLabel.BackColor = backColour
                    lblLabel.Top = 0
                    lblLabel.Left = 0
                    Dim wid As Integer = lblLabel.Width
                    lblLabel.AutoSize = False
                    lblLabel.Width = wid
                    ' The height is taken from the control before the control becomes 33 pixels
                    ' high; the bottom anchor then shrinks the label along with the control.
                    lblLabel.Height = Me.Height
                    lblLabel.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Bottom
                    lblLabel.TextAlign = ContentAlignment.MiddleCenter
                    Me.Height = 33
                    thTrackColourScheme.Location = New Point(lblLabel.Width, -2)
                    thTrackColourScheme.Size = New Size(Me.Width - lblLabel.Width, Me.Height + 22)
                    thTrackColourScheme.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                End If
            Else
                ' Without a caption this uses the same 33-pixel strip as the side-label case, but
                ' the thermometer spans the full width.
                thTrackColourScheme.CaptionVisible = False
                thTrackColourScheme.Location = New Point(0, -2)
                Me.Height = 33
                thTrackColourScheme.Size = New Size(Me.Width, Me.Height + 22)
            End If

        Else   ' vertical
            thTrackColourScheme.ScalePosition = NumericScalePosition.Position90
            ' width ends as the widest text among all tick values, that is every colour map value
            ' plus both range ends, measured with the hidden Label1.
            Dim width As Integer = 0
            ' Label1 is hidden and used only to measure text widths. With an empty ColorMap
            ' only Minimum and Maximum are measured.
            If custCol_.ColorMap.Count > 0 Then
                For ct As Integer = 0 To custCol_.ColorMap.Count - 1
                    Label1.Text = CStr(custCol_.ColorMap(ct).Value)
                    If Label1.Width > width Then
                        width = Label1.Width
                    End If
                Next
            End If
            Label1.Text = CStr(custCol_.Range.Minimum)
            If Label1.Width > width Then
                width = Label1.Width
            End If
            Label1.Text = CStr(custCol_.Range.Maximum)
            If Label1.Width > width Then
                width = Label1.Width
            End If
            If bShowLabel Then
                ' With a caption the width is doubled plus 25, must also fit the name plus 25, and
                ' is never below 80. For example, a widest tick of 30 and a name of 60 give
                ' max(85, 85) = 85.
                width = width * 2 + 25
                thTrackColourScheme.CaptionVisible = True
                thTrackColourScheme.CaptionPosition = CaptionPosition.Above
                thTrackColourScheme.CaptionVerticalOrientation = VerticalCaptionOrientation.RotateCounterClockwise
                thTrackColourScheme.Location = New Point(0, -2)
                Label1.Text = custCol_.VariableName
                If Label1.Width + 25 > width Then
                    width = Label1.Width + 25
                End If
                Me.Height = 150
                Me.Width = Math.Max(width, 80)
                thTrackColourScheme.Size = New Size(Me.Width, Me.Height)
                thTrackColourScheme.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left
            Else
                ' Without a caption the thermometer is shifted left by width+10 so that mostly its
                ' scale and tick labels stay in view. For example, a widest tick of 40 gives width
                ' 44, a control 64 wide, and a thermometer running from x -54 to 60.
                width = CInt(width * 1.1)
                thTrackColourScheme.CaptionVisible = False
                Me.Width = width + 20
                thTrackColourScheme.Location = New Point(-width - 10, -2)
                Me.Height = 150
                thTrackColourScheme.Size = New Size(width + 70, Me.Height)
                thTrackColourScheme.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left
            End If
        End If
        thTrackColourScheme.Visible = True
        Me.BackColor = backColour
        thTrackColourScheme.BackColor = backColour

        ' This runs last, so the fills and ticks are built on the thermometer after it has been
        ' sized.
        UpdateColourScheme(custCol_)

    End Sub

    ''' <summary>
    ''' Exposes the inner thermometer so a host can change its properties directly;
    ''' UpdateColourScheme overwrites its Caption, Range, RangeFills and CustomDivisions.
    ''' </summary>
    Public ReadOnly Property ThermometerControl As NationalInstruments.UI.WindowsForms.Thermometer
        Get
            Return thTrackColourScheme
        End Get
    End Property


    ''' <summary>
    ''' Off by default, so the edit entry only appears once the host turns it on.
    ''' </summary>
    Private _bAllowContextMenu_EditColourScheme As Boolean = False
    Public Property AllowContextMenu_EditColourScheme As Boolean
        Get
            Return _bAllowContextMenu_EditColourScheme
        End Get
        Set(value As Boolean)
            _bAllowContextMenu_EditColourScheme = value
        End Set
    End Property

    ''' <summary>
    ''' On by default, unlike the edit entry.
    ''' </summary>
    Private _bAllowContextMenu_CopyToClipboard As Boolean = True
    Public Property AllowContextMenu_CopyToClipboard As Boolean
        Get
            Return _bAllowContextMenu_CopyToClipboard
        End Get
        Set(value As Boolean)
            _bAllowContextMenu_CopyToClipboard = value
        End Set
    End Property

    ''' <summary>
    ''' Clears the previous fills and ticks before building new ones, so it can be called again
    ''' whenever the scale changes.
    ''' </summary>
    Public Sub UpdateColourScheme(custCol_ As clNICustomColourScale)

        Dim ColourMapPositions_() As Double = Nothing
        Dim ColourMapColours_() As Color = Nothing

        thTrackColourScheme.Caption = custCol_.VariableName

        thTrackColourScheme.RangeFills.Clear()
        thTrackColourScheme.CustomDivisions.Clear()

        ' Positions start with the range minimum paired with LowColor, then every colour map entry
        ' in list order, then the maximum paired with HighColor. Both arrays therefore always hold
        ' at least two items with matching indices.
        ReDim ColourMapPositions_(0)
        ColourMapPositions_(0) = custCol_.Range.Minimum
        ReDim ColourMapColours_(0)
        ColourMapColours_(0) = custCol_.LowColor
        If custCol_.ColorMap.Count > 0 Then
            For ct As Integer = 0 To custCol_.ColorMap.Count - 1
                ReDim Preserve ColourMapPositions_(UBound(ColourMapPositions_) + 1)
                ColourMapPositions_(UBound(ColourMapPositions_)) = custCol_.ColorMap(ct).Value
                ReDim Preserve ColourMapColours_(UBound(ColourMapColours_) + 1)
                ColourMapColours_(UBound(ColourMapColours_)) = custCol_.ColorMap(ct).Color
            Next
        End If
        ReDim Preserve ColourMapPositions_(UBound(ColourMapPositions_) + 1)
        ColourMapPositions_(UBound(ColourMapPositions_)) = custCol_.Range.Maximum
        ReDim Preserve ColourMapColours_(UBound(ColourMapColours_) + 1)
        ColourMapColours_(UBound(ColourMapColours_)) = custCol_.HighColor

        'Ensure colourmap positions are increasing
        ColourMapPositions_ = GetMonotonicyIncreasingSet(ColourMapPositions_, ColourMapColours_)
        ' The sort also replaces ColourMapColours_ through its ByRef parameter, so index ct still
        ' pairs a position with its own colour.
        Dim ctr As Integer
        ' Each position except the last fills up to the next one. For example, min 0, max 100 and
        ' one entry at 50 give fills 0–50 and 50–100, plus 100–110 when not interpolating, with
        ' ticks at 0, 50 and 100.
        For ct As Integer = 0 To UBound(ColourMapPositions_)
            If ct < UBound(ColourMapPositions_) Then
                'Add range fill
                Dim RangeFillColour_ As New ScaleRangeFill
                ' After sorting, the else branch is taken only for equal neighbours, such as a map
                ' value equal to the minimum. That step gets a fill 5 units wide instead of an
                ' empty range.
                If ct < UBound(ColourMapPositions_) And ColourMapPositions_(ct) < ColourMapPositions_(ct + 1) Then
                    RangeFillColour_.Range = New Range(ColourMapPositions_(ct), ColourMapPositions_(ct + 1))
                Else
                    RangeFillColour_.Range = New Range(ColourMapPositions_(ct), ColourMapPositions_(ct) + 5)
                End If
                RangeFillColour_.Width = 10
                ' Interpolated fills blend from this colour to the next one; otherwise each step
                ' is solid in the colour at its lower end.
                If custCol_.InterpolateColor Then
                    If ct < UBound(ColourMapPositions_) Then
                        RangeFillColour_.Style = ScaleRangeFillStyle.CreateGradientStyle(ColourMapColours_(ct), ColourMapColours_(ct + 1), 0.5)
                    Else
                        RangeFillColour_.Style = ScaleRangeFillStyle.CreateGradientStyle(ColourMapColours_(ct), ColourMapColours_(ct), 0.5)
                    End If
                Else
                    RangeFillColour_.Style = ScaleRangeFillStyle.CreateSolidStyle(ColourMapColours_(ct))
                End If
                ctr = thTrackColourScheme.RangeFills.Add(RangeFillColour_)
            Else    'Add last point as its own range fill if not interpolating colour
                If Not custCol_.InterpolateColor Then
                    'Add range fill
                    Dim RangeFillColour_ As New ScaleRangeFill
                    ' The top colour gets its own band, one tenth of the full span above the last
                    ' position; for example, 0 to 100 adds 100 to 110. If all positions are equal,
                    ' the band has zero width.
                    RangeFillColour_.Range = New Range(ColourMapPositions_(ct), ColourMapPositions_(ct) + (ColourMapPositions_(ct) - ColourMapPositions_(0)) / 10)
                    RangeFillColour_.Style = ScaleRangeFillStyle.CreateSolidStyle(ColourMapColours_(ct))
                    RangeFillColour_.Width = 10
                    ctr = thTrackColourScheme.RangeFills.Add(RangeFillColour_)
                End If
            End If

            'Add custom divion
            Dim CustomMarker_ As New ScaleCustomDivision
            ' Every position, including both ends, gets a tick labelled with its value.
            CustomMarker_.Value = ColourMapPositions_(ct)
            CustomMarker_.Text = CStr(ColourMapPositions_(ct))
            CustomMarker_.DisplayStyle = CustomDivisionDisplayStyle.Value
            CustomMarker_.LabelVisible = True
            CustomMarker_.TickLength = 9
            CustomMarker_.TickColor = SystemColors.ControlText
            ctr = thTrackColourScheme.CustomDivisions.Add(CustomMarker_)
        Next


        ' The scale range matches the fills: first to last position, or extended by the same tenth
        ' when the extra top band exists.
        If custCol_.InterpolateColor Then
            thTrackColourScheme.Range = New Range(ColourMapPositions_(0), ColourMapPositions_(UBound(ColourMapPositions_)))
        Else
            thTrackColourScheme.Range = New Range(ColourMapPositions_(0), ColourMapPositions_(UBound(ColourMapPositions_)) + (ColourMapPositions_(UBound(ColourMapPositions_)) - ColourMapPositions_(0)) / 10)
        End If


    End Sub

    ''' <summary>
    ''' A recursive sort in the style of quicksort. The first value is the pivot; later values below
    ''' it go to one list and those equal or above go to another, each keeping its colour. Both
    ''' lists are sorted the same way and joined around the pivot, so ties keep their input order
    ''' and dCArray_ is replaced with the colours in the new order. Nothing or a single value comes
    ''' back unchanged. For example, [50, 0, 100] splits into [0] and [100] and joins to [0, 50,
    ''' 100].
    ''' </summary>
    Private Function GetMonotonicyIncreasingSet(ByVal dArray_ As Double(), ByRef dCArray_ As Color()) As Double()

        If IsNothing(dArray_) OrElse dArray_.Length() <= 1 Then Return (dArray_)

        Dim dVal As Double = dArray_(0)
        Dim dCVal As Color = dCArray_(0)

        Dim dSmallArray As Double() = Nothing
        Dim dLargeArray As Double() = Nothing
        Dim dCSmallArray As Color() = Nothing
        Dim dCLargeArray As Color() = Nothing

        For ct As Integer = 1 To UBound(dArray_)
            If dArray_(ct) >= dVal Then
                If IsNothing(dLargeArray) Then
                    ReDim dLargeArray(0)
                Else
                    ReDim Preserve dLargeArray(dLargeArray.Length() + 1 - 1)
                End If
                dLargeArray(UBound(dLargeArray)) = dArray_(ct)
                ReDim Preserve dCLargeArray(UBound(dLargeArray))
                dCLargeArray(UBound(dLargeArray)) = dCArray_(ct)
            Else
                If IsNothing(dSmallArray) Then
                    ReDim dSmallArray(0)
                Else
                    ReDim Preserve dSmallArray(dSmallArray.Length() + 1 - 1)
                End If
                dSmallArray(UBound(dSmallArray)) = dArray_(ct)
                ReDim Preserve dCSmallArray(UBound(dSmallArray))
                dCSmallArray(UBound(dSmallArray)) = dCArray_(ct)
            End If
        Next

        ' Arguments are evaluated left to right, so the recursive call on the lower list has
        ' already reordered dCSmallArray before that array is passed on as the lower list's
        ' colours.
        Return (CombArrays(GetMonotonicyIncreasingSet(dSmallArray, dCSmallArray), dVal, GetMonotonicyIncreasingSet(dLargeArray, dCLargeArray), dCSmallArray, dCVal, dCLargeArray, dCArray_))

    End Function

    ''' <summary>
    ''' Joins the sorted lower list, the pivot and the sorted upper list, writing colours into
    ''' dCResArray_ in the same order. Values and colours both end up with length lower + 1 + upper.
    ''' </summary>
    Private Function CombArrays(dArray1_ As Double(), dval2 As Double, ByVal dArray2_ As Double(), ByVal dCArray2_ As Color(), dcval_ As Color, ByVal dCArray3_ As Color(), ByRef dCResArray_ As Color()) As Double()

        Dim dArrayRes_() As Double = Nothing

        If Not IsNothing(dArray1_) Then
            dArrayRes_ = dArray1_
            dCResArray_ = dCArray2_
        End If

        ' When the lower list is Nothing, the result starts with only the pivot, and the ReDim
        ' Preserve below cuts the caller's colour array to one slot before the pivot colour is
        ' written.
        If IsNothing(dArrayRes_) Then
            ReDim dArrayRes_(0)
        Else
            ReDim Preserve dArrayRes_(dArrayRes_.Length() + 1 - 1)
        End If
        dArrayRes_(UBound(dArrayRes_)) = dval2

        ReDim Preserve dCResArray_(UBound(dArrayRes_))
        dCResArray_(UBound(dArrayRes_)) = dcval_

        If Not IsNothing(dArray2_) Then

            ' ctr is the index of the first upper value, right after the pivot.
            Dim ctr As Integer = dArrayRes_.Length()

            ReDim Preserve dArrayRes_(ctr + UBound(dArray2_) + 1 - 1)

            ReDim Preserve dCResArray_(ctr + UBound(dArray2_) + 1 - 1)

            For dct As Integer = 0 To UBound(dArray2_)
                dArrayRes_(ctr + dct) = dArray2_(dct)
                dCResArray_(ctr + dct) = dCArray3_(dct)
            Next

        End If

        Return dArrayRes_

    End Function

    Public Event RequestEditColourScheme()

    Private Sub ctxMenu_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ctxMenu.Opening

        ' The menu is suppressed entirely when neither entry is allowed; otherwise each entry is
        ' shown only if its property allows it.
        If Not AllowContextMenu_EditColourScheme And Not AllowContextMenu_CopyToClipboard Then
            e.Cancel = True
        Else
            mnuEditColourScheme.Visible = AllowContextMenu_EditColourScheme
            mnuCopyToClipboard.Visible = AllowContextMenu_CopyToClipboard
        End If

    End Sub

    Private Sub mnuEditColourScheme_Click(sender As System.Object, e As System.EventArgs) Handles mnuEditColourScheme.Click
        ' The property is checked again here, so the click does nothing if the flag was cleared
        ' after the menu opened. Otherwise the host handles the event to run its own editor.
        If Not AllowContextMenu_EditColourScheme Then
            Exit Sub
        Else
            RaiseEvent RequestEditColourScheme()
        End If
    End Sub

    Private Sub mnuCopyToClipboard_Click(sender As System.Object, e As System.EventArgs) Handles mnuCopyToClipboard.Click
        If Not AllowContextMenu_CopyToClipboard Then
            Exit Sub
        End If
        ' Renders the control and its child controls into a bitmap of the client area's size, then
        ' places that image on the clipboard.
        Dim cl As New Bitmap(Me.ClientRectangle.Width, Me.ClientRectangle.Height)
        Me.DrawToBitmap(cl, Me.ClientRectangle)
        Clipboard.SetImage(cl)

    End Sub

End Class
End Namespace
