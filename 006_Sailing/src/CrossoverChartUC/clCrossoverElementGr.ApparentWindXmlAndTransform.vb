' Loads a crossover element whose Bezier control points are stored in apparent wind (AWA/AWS),
' converts each point to true wind speed and angle, reads the element's display settings from the
' same XML, and redraws it. The same partial class runs a modal transform dialog whose events
' translate and stretch the control points. Each of those edits is computed from the snapshot
' BeforeStretchRotateState rather than from the current points, so dragging a control does not
' compound its effect. A second snapshot, BeforeTransformInitState, is restored when the dialog is
' cancelled and is pushed to the undo stack when it is accepted. Label cursors are created on the
' true-wind, polar and apparent-wind graphs.
Imports CommonFilesPerf.clPerfFunctions
Imports CommonFilesNI
Imports NationalInstruments.UI.WindowsForms
Imports NationalInstruments.UI
Imports CommonFilesUtil
Namespace CrossoverChartUC
Partial Public Class clCrossoverElementGr
    Inherits CommonFilesUtil.clCrossoverElement

    ''' <summary>
    ''' Returns False when the property read fails, when the XML lacks "elements" or any "element"
    ''' child, or when an exception occurs. Returns True without touching the shape when
    ''' ElementName_ differs from ElementName. interpAppWind supplies boat speed for the
    ''' apparent-to-true conversion.
    ''' </summary>
    Public Function ReadElementFromApparentWindXMLFile(ByVal ElementName_ As String, ByVal XMLFilePath_ As String, ByVal interpAppWind As JalneRel.clRadialBasisInterp2D) As Boolean

        Dim strError As String = ""
        Dim bIsOK As Boolean = ReadElementPropertiesFromXMLFile(ElementName_, XMLFilePath_, False, strError)

        ' The error is only shown when an error handler exists; the False result is returned
        ' either way.
        If Not bIsOK Then
            If Not IsNothing(eh) Then eh.Message("ERROR while reading " & IO.Path.GetFileName(XMLFilePath_) & ": " & vbCrLf & strError, clErrorHandling.MessageTypeEnum.Windows)
            Return False
        End If

        If Not (ElementName_ = ElementName) Then
            Return True
        End If

        Dim bHaveRead As Boolean = False
        Dim colElementLabelFont As Color = Color.Black
        Dim fLabelFontSize As Single
        Dim LabelFontStyle_ As FontStyle

        Try


            Dim doc As Xml.Linq.XDocument = Xml.Linq.XDocument.Load(XMLFilePath_)
            Dim rootelement As Xml.Linq.XElement = doc.Root

            ' These two structural checks return False without any message, unlike the exceptions
            ' reported in the outer Catch.
            If Not rootelement.Elements("elements").Any Then
                Return False
            End If
            If Not rootelement.Element("elements").Elements("element").Any Then
                Return False
            End If

            Dim ele As Xml.Linq.XElement
            Dim childEle As Xml.Linq.XElement

            ' Every element whose name attribute matches is processed, and the arrays are reset at
            ' the start of each one. If several elements share the name, the points and settings
            ' of the last one remain.
            For Each ele In rootelement.Element("elements").Elements("element")
                If ele.Attribute("name").Value.ToString <> ElementName_ Then Continue For

                Try

                    ' Clearing both arrays makes the growth logic below start from an empty shape
                    ' instead of appending to previously loaded points.
                    CtrlPt_tws = Nothing
                    CtrlPt_twa = Nothing

                    ' Fewer than three points throws. The outer Catch reports the message and the
                    ' function returns False.
                    If Not ele.Elements("bezierpoints").Any OrElse Not ele.Element("bezierpoints").Elements("point").Any OrElse ele.Element("bezierpoints").Elements("point").Count < 3 Then
                        Throw New Exception("No points or less then three points found for the Bezier curve. Unable to generate the shapes.")
                    End If

                    For Each childEle In ele.Element("bezierpoints").Elements("point")
                        Dim dAWA As Double = Xml.XmlConvert.ToDouble(childEle.Attribute("awa").Value)
                        Dim dAWS As Double = Xml.XmlConvert.ToDouble(childEle.Attribute("aws").Value)
                        ' Boat speed is evaluated with AWS as the first argument and AWA as the
                        ' second. It is then combined with AWA and AWS to derive the true-wind
                        ' values.
                        Dim dBsp As Double = interpAppWind.Eval(dAWS, dAWA)
                        ' The TWS array grows by one slot per point and the TWA array is resized
                        ' to the same upper bound, so both stay index-paired. For example, after
                        ' the second point both arrays have UBound 1.
                        If IsNothing(CtrlPt_tws) Then
                            ReDim CtrlPt_tws(0)
                        Else
                            ReDim Preserve CtrlPt_tws(CtrlPt_tws.Length)
                        End If
                        ReDim Preserve CtrlPt_twa(UBound(CtrlPt_tws))
                        ' True wind speed and angle are rounded to one decimal before being stored
                        ' as control points.
                        CtrlPt_tws(UBound(CtrlPt_tws)) = JalneRel.Misc.MathRound(JalneRel.WindCalculation.GetTWS(dAWA, dAWS, dBsp), 1)
                        CtrlPt_twa(UBound(CtrlPt_twa)) = JalneRel.Misc.MathRound(JalneRel.WindCalculation.GetTWA(dAWA, dAWS, dBsp), 1)
                    Next

                Catch ex As Exception
                    Throw ex
                End Try

                ' Any failure in the label font block resets size and style to 8.25 pt Regular. An
                ' example is a missing bold, italic or underline attribute, because .Value on a
                ' missing attribute throws. The colour keeps whatever was set before the failure.
                Try


                    'label font
                    colElementLabelFont = Color.Black
                    childEle = ele.Element("labelfont")

                    If IsNothing(childEle) Then
                        fLabelFontSize = 8.25
                        LabelFontStyle_ = FontStyle.Regular
                    Else

                        fLabelFontSize = 8.25
                        If childEle.Attributes("size").Any Then
                            fLabelFontSize = Xml.XmlConvert.ToSingle(childEle.Attribute("size").Value)
                        End If
                        ' Sizes outside 6 to 16 fall back to the default, so a stored 20 becomes
                        ' 8.25.
                        If fLabelFontSize < 6 Or fLabelFontSize > 16 Then fLabelFontSize = 8.25

                        'font style
                        LabelFontStyle_ = FontStyle.Regular
                        ' Styles are combined by adding distinct flag values to Regular (0). Bold
                        ' plus Italic therefore gives 3, the same as Or-ing them. CBool parses
                        ' text such as "True" or "False".
                        If CBool(childEle.Attribute("bold").Value) Then LabelFontStyle_ += FontStyle.Bold
                        If CBool(childEle.Attribute("italic").Value) Then LabelFontStyle_ += FontStyle.Italic
                        If CBool(childEle.Attribute("underline").Value) Then LabelFontStyle_ += FontStyle.Underline

                        'label font colour
                        If childEle.Attributes("r").Any Then
                            Try
                                ' Alpha 255 makes the colour opaque. A missing or non-integer g or
                                ' b, or a component outside 0..255, is swallowed and the colour
                                ' stays black.
                                colElementLabelFont = Color.FromArgb(255, CInt(childEle.Attribute("r").Value), CInt(childEle.Attribute("g").Value), CInt(childEle.Attribute("b").Value))
                            Catch exLabelClr As Exception

                            End Try

                        End If

                    End If

                Catch ex As Exception
                    fLabelFontSize = 8.25
                    LabelFontStyle_ = FontStyle.Regular
                End Try


                Try
                    'shapepattern
                    childEle = ele.Element("shapepattern")
                    If Not IsNothing(childEle) AndAlso childEle.Attributes("val").Any Then
                        ' The stored text must be a FillStyle name understood by EnumObject.Parse.
                        ' Any parse failure falls back to Solid through the Catch.
                        Me.ShapePattern = NationalInstruments.EnumObject.Parse(GetType(NationalInstruments.UI.FillStyle), childEle.Attribute("val").Value.ToString)
                    Else
                        Me.ShapePattern = NationalInstruments.UI.FillStyle.Solid
                    End If

                Catch ex As Exception
                    Me.ShapePattern = NationalInstruments.UI.FillStyle.Solid
                End Try

                Try
                    'linepattern
                    childEle = ele.Element("linepattern")
                    If Not IsNothing(childEle) AndAlso childEle.Attributes("val").Any Then
                        ' Same rule as the shape pattern, but using LineStyle names; failures give
                        ' Solid.
                        Me.LinePattern = NationalInstruments.EnumObject.Parse(GetType(NationalInstruments.UI.LineStyle), childEle.Attribute("val").Value.ToString)
                    Else
                        Me.LinePattern = NationalInstruments.UI.LineStyle.Solid
                    End If
                Catch ex As Exception
                    Me.LinePattern = NationalInstruments.UI.LineStyle.Solid
                End Try

                Try
                    'shape opacity
                    childEle = ele.Element("shapeopacity")
                    If Not IsNothing(childEle) AndAlso childEle.Attributes("val").Any Then
                        ' The attribute text is assigned directly and relies on Visual Basic
                        ' implicit conversion to the property's type. A conversion failure lands
                        ' in the Catch and gives the default of 40.
                        Me.ShapeOpacity = childEle.Attribute("val").Value
                    Else
                        Me.ShapeOpacity = 40
                    End If
                Catch ex As Exception
                    Me.ShapeOpacity = 40
                End Try

                Try
                    'line width
                    childEle = ele.Element("linewidth")
                    If Not IsNothing(childEle) AndAlso childEle.Attributes("val").Any Then
                        ' The width is parsed culture-invariantly with XmlConvert, so "2.5" is
                        ' read the same on any locale; failures give 2.0.
                        Me.LineWidth = Xml.XmlConvert.ToSingle(childEle.Attribute("val").Value)
                    Else
                        Me.LineWidth = 2.0
                    End If
                Catch ex As Exception
                    Me.LineWidth = 2.0
                End Try

                DisplaySailAreaInName = False
                bHaveRead = True

            Next

            'done reading   element
            DrawBezierControlPoints()

            DrawBezierCurve(bStraightLine)
            ResetLabelPosition()


            ' The label font and colour are applied after the curve and label position are reset.
            SetLabelFont(LabelFontStyle_, fLabelFontSize)
            Me.LabelColour = colElementLabelFont

            Return True

        Catch ex As Exception
            If Not IsNothing(eh) Then eh.Message("Error while reading apparent crossover " & IO.Path.GetFileName(XMLFilePath_) & ": " & ex.Message, clErrorHandling.MessageTypeEnum.ErrorCheckSettings)
            Return False
        End Try

    End Function


    Public Sub ShowContextMenu(ByVal control As Control, location As Drawing.Point)
        ' The check marks and the enabled state are refreshed from the current element before the
        ' menu opens.
        UpdateContextMenuMain()
        ctxMenuMain.Show(control, location)
    End Sub

    Public Sub ShowTransformShapeDialog()
        ' The dialog raises events for each slider or action. The handlers below apply those
        ' changes live to this element's control points.
        Dim frmTransf As New frmTransformObject
        AddHandler frmTransf.Transform_TranslateTWS, AddressOf TransformShape_TranslateTWS
        AddHandler frmTransf.Transform_TranslateTWA, AddressOf TransformShape_TranslateTWA
        AddHandler frmTransf.Transform_BeforeStretchRotate, AddressOf TransformShape_BeforeStretchRotate
        AddHandler frmTransf.Transform_StretchTWS, AddressOf TransformShape_StretchTWS
        AddHandler frmTransf.Transform_StretchTWA, AddressOf TransformShape_StretchTWA
        AddHandler frmTransf.Transform_Rotate, AddressOf TransformShape_Rotate
        AddHandler frmTransf.Transform_Reset, AddressOf TransformShape_Reset

        frmTransf.Initialize()
        ' BeforeStretchRotateState is the baseline that the translate and stretch handlers compute
        ' from, and its centre is computed once here. BeforeTransformInitState stays untouched for
        ' cancel and undo.
        BeforeStretchRotateState = GetState.Clone
        BeforeStretchRotateState.ComputeShapeCentre()
        BeforeTransformInitState = GetState.Clone

        ' Cancel restores the pre-dialog shape. Otherwise the pre-dialog state is recorded for
        ' undo, and listeners are told to save and redraw.
        If frmTransf.ShowDialog = DialogResult.Cancel Then
            ApplyState(BeforeTransformInitState)
        Else
            RaiseEvent AddToUndoActionStack(BeforeTransformInitState)
            RaiseEvent NeedsSaving()
            RaiseEvent ShapeChanged(Me)
        End If

        ' The handlers are detached before disposal so the form holds no references to this
        ' element afterwards.
        RemoveHandler frmTransf.Transform_TranslateTWS, AddressOf TransformShape_TranslateTWS
        RemoveHandler frmTransf.Transform_TranslateTWA, AddressOf TransformShape_TranslateTWA
        RemoveHandler frmTransf.Transform_BeforeStretchRotate, AddressOf TransformShape_BeforeStretchRotate
        RemoveHandler frmTransf.Transform_StretchTWS, AddressOf TransformShape_StretchTWS
        RemoveHandler frmTransf.Transform_StretchTWA, AddressOf TransformShape_StretchTWA
        RemoveHandler frmTransf.Transform_Rotate, AddressOf TransformShape_Rotate
        RemoveHandler frmTransf.Transform_Reset, AddressOf TransformShape_Reset
        frmTransf.Close()
        frmTransf.Dispose()

    End Sub

    ''' <summary>
    ''' Divides every TWS control point by coeff; for example, with coeff 1.1 a point at 11 becomes
    ''' 10. A coeff of 0 does not throw in Double division; it gives infinities, or NaN for a point
    ''' at 0. Exceptions are swallowed and no undo state is recorded.
    ''' </summary>
    Public Sub ApplyTwsCorrection(coeff As Double)
        Try
            If IsNothing(CtrlPt_tws) Then Exit Sub
            For t As Integer = 0 To UBound(CtrlPt_tws)
                CtrlPt_tws(t) = CtrlPt_tws(t) / coeff
            Next

            DrawBezierCurve(bStraightLine)
            ResetLabelPosition()
            RaiseEvent NeedsSaving()
            RaiseEvent ShapeChanged(Me)

        Catch ex As Exception

        End Try
    End Sub

#Region "ui"
    ''' <summary>
    ''' Creates one label cursor per graph: true wind, polar and apparent wind. The tag
    ''' "Element;&lt;kind&gt;;&lt;name&gt;" identifies each cursor. All fonts are taken from
    ''' grTrueWind.Font, so grTrueWind must be set even though its Add is guarded.
    ''' </summary>
    Private Sub InitializeLabel()
        curLabel_T = New clCustomCursor
        curLabel_T.PointStyle = PointStyle.Plus
        curLabel_T.Color = Color.Black
        curLabel_T.LabelFont = New Font(grTrueWind.Font.FontFamily, grTrueWind.Font.SizeInPoints, FontStyle.Regular, GraphicsUnit.Point)
        ' The highlight font is 3.5 pt larger than the normal label and is bold italic.
        curLabel_T.LabelFontHighlight = New Font(grTrueWind.Font.FontFamily, grTrueWind.Font.SizeInPoints + 3.5, FontStyle.Bold Or FontStyle.Italic, GraphicsUnit.Point)
        curLabel_T.LabelBackColor = Color.Transparent
        curLabel_T.LabelForeColor = Color.Black
        curLabel_T.VerticalCrosshairMode = CursorCrosshairMode.None
        curLabel_T.HorizontalCrosshairMode = CursorCrosshairMode.None
        curLabel_T.SnapMode = CursorSnapMode.NearestPoint
        curLabel_T.LabelAlignment = PointAlignment.TopCenter
        curLabel_T.Tag = "Element;Label;" & strElementName
        curLabel_T.CursorDisplayMode = CursorDisplayModeEnum.NotMovableNotTagSensitive
        If Not IsNothing(grTrueWind) Then grTrueWind.Cursors.Add(curLabel_T)

        curLabel_P = New clCustomCursor
        curLabel_P.PointStyle = PointStyle.Plus
        curLabel_P.Color = Color.Black
        curLabel_P.LabelFont = New Font(grTrueWind.Font.FontFamily, grTrueWind.Font.SizeInPoints, FontStyle.Regular, GraphicsUnit.Point)
        curLabel_P.LabelFontHighlight = New Font(grTrueWind.Font.FontFamily, grTrueWind.Font.SizeInPoints + 3.5, FontStyle.Bold Or FontStyle.Italic, GraphicsUnit.Point)
        curLabel_P.LabelBackColor = Color.Transparent
        curLabel_P.LabelForeColor = Color.Black
        curLabel_P.VerticalCrosshairMode = CursorCrosshairMode.None
        curLabel_P.HorizontalCrosshairMode = CursorCrosshairMode.None
        curLabel_P.SnapMode = CursorSnapMode.NearestPoint
        curLabel_P.LabelAlignment = PointAlignment.TopCenter
        curLabel_P.Tag = "Element;PolarLabel;" & strElementName
        curLabel_P.CursorDisplayMode = CursorDisplayModeEnum.NotMovableNotTagSensitive
        If Not IsNothing(grPolar) Then grPolar.Cursors.Add(curLabel_P)


        curLabel_A = New clCustomCursor
        curLabel_A.PointStyle = PointStyle.Plus
        curLabel_A.Color = Color.Black
        curLabel_A.LabelFont = New Font(grTrueWind.Font.FontFamily, grTrueWind.Font.SizeInPoints, FontStyle.Regular, GraphicsUnit.Point)
        curLabel_A.LabelFontHighlight = New Font(grTrueWind.Font.FontFamily, grTrueWind.Font.SizeInPoints + 3.5, FontStyle.Bold Or FontStyle.Italic, GraphicsUnit.Point)
        curLabel_A.LabelBackColor = Color.Transparent
        curLabel_A.LabelForeColor = Color.Black
        curLabel_A.VerticalCrosshairMode = CursorCrosshairMode.None
        curLabel_A.HorizontalCrosshairMode = CursorCrosshairMode.None
        curLabel_A.SnapMode = CursorSnapMode.NearestPoint
        curLabel_A.LabelAlignment = PointAlignment.TopCenter
        curLabel_A.Tag = "Element;ApparentLabel;" & strElementName
        curLabel_A.CursorDisplayMode = CursorDisplayModeEnum.NotMovableNotTagSensitive
        If Not IsNothing(grAppWind) Then grAppWind.Cursors.Add(curLabel_A)

        UpdateDisplayedName()
    End Sub

    Private Sub UpdateContextMenuMain()
        mnuVisible.Checked = Visible
        mnuShowCtrlPoints.Checked = BezierControlPointsVisible
        ' Transforming is only offered while the element is visible.
        mnuTransformShape.Enabled = Visible
    End Sub


#End Region

#Region "transform"

    ''' <summary>
    ''' val is a signed percentage of the distance from the baseline shape centre to the axis limit
    ''' in the direction of travel. For example, with centre TWS 10 on an axis from 0 to 30, val 50
    ''' gives dif = 50*(30-10)/100 = 10, and val -50 gives -50*(10-0)/100 = -5. A val of ±100 moves
    ''' the centre to the axis edge.
    ''' </summary>
    Private Sub TransformShape_TranslateTWS(val As Double)
        If val = 0 OrElse IsNothing(CtrlPt_tws) OrElse CtrlPt_tws.Length = 0 Then Exit Sub
        Try
            Dim dif As Double
            ' When bXisTWA is set, TWS runs along the Y axis of the true-wind graph; otherwise it
            ' runs along the X axis.
            If bXisTWA Then
                If val < 0 Then
                    dif = val * (BeforeStretchRotateState.ShapeCentre_TWS - grTrueWind.YAxes(0).Range.Minimum) / 100
                Else
                    dif = val * (grTrueWind.YAxes(0).Range.Maximum - BeforeStretchRotateState.ShapeCentre_TWS) / 100
                End If

                For t As Integer = 0 To UBound(CtrlPt_tws)
                    ' Each point is rebuilt from the baseline plus the offset, so repeated slider
                    ' events replace the previous offset instead of adding to it.
                    CtrlPt_tws(t) = BeforeStretchRotateState.BezierTWS(t) + dif
                Next

            Else
                If val < 0 Then
                    dif = val * (BeforeStretchRotateState.ShapeCentre_TWS - grTrueWind.XAxes(0).Range.Minimum) / 100
                Else
                    dif = val * (grTrueWind.XAxes(0).Range.Maximum - BeforeStretchRotateState.ShapeCentre_TWS) / 100
                End If

                For t As Integer = 0 To UBound(CtrlPt_tws)
                    CtrlPt_tws(t) = BeforeStretchRotateState.BezierTWS(t) + dif
                Next

            End If

            DrawBezierCurve(bStraightLine)
            UpdateBezierControlPoints()
            ResetLabelPosition()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the TWS translation, except that TWA uses the X axis when bXisTWA is set and the Y
    ''' axis otherwise.
    ''' </summary>
    Private Sub TransformShape_TranslateTWA(val As Double)
        If val = 0 OrElse IsNothing(CtrlPt_twa) OrElse CtrlPt_twa.Length = 0 Then Exit Sub
        Try
            Dim dif As Double
            If bXisTWA Then  'grTrueWind - x axis
                If val < 0 Then
                    dif = val * (BeforeStretchRotateState.ShapeCentre_TWA - grTrueWind.XAxes(0).Range.Minimum) / 100
                Else
                    dif = val * (grTrueWind.XAxes(0).Range.Maximum - BeforeStretchRotateState.ShapeCentre_TWA) / 100
                End If

                For t As Integer = 0 To UBound(CtrlPt_twa)
                    CtrlPt_twa(t) = BeforeStretchRotateState.BezierTWA(t) + dif
                Next

            Else
                If val < 0 Then
                    dif = val * (BeforeStretchRotateState.ShapeCentre_TWA - grTrueWind.YAxes(0).Range.Minimum) / 100
                Else
                    dif = val * (grTrueWind.YAxes(0).Range.Maximum - BeforeStretchRotateState.ShapeCentre_TWA) / 100
                End If

                For t As Integer = 0 To UBound(CtrlPt_twa)
                    CtrlPt_twa(t) = BeforeStretchRotateState.BezierTWA(t) + dif
                Next

            End If

            DrawBezierCurve(bStraightLine)
            UpdateBezierControlPoints()
            ResetLabelPosition()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Re-bases the snapshot on the current shape and recomputes its centre. Later stretches then
    ''' start from the result of earlier transforms, not from the pre-dialog shape.
    ''' </summary>
    Private Sub TransformShape_BeforeStretchRotate()
        BeforeStretchRotateState.BezierTWA = GetState.Clone.BezierTWA
        BeforeStretchRotateState.BezierTWS = GetState.Clone.BezierTWS
        BeforeStretchRotateState.ComputeShapeCentre()
    End Sub

    ''' <summary>
    ''' Scales each TWA about the baseline centre. For example, with centre 40, a point at 50 and
    ''' pctg 150, the point becomes 40 + 10*150/100 = 55. A pctg of 0 collapses all points onto the
    ''' centre, and 100 exits early.
    ''' </summary>
    Private Sub TransformShape_StretchTWA(pctg As Double)
        If pctg = 100 OrElse IsNothing(CtrlPt_twa) OrElse CtrlPt_twa.Length = 0 Then Exit Sub

        Try
            For t As Integer = 0 To UBound(CtrlPt_twa)
                CtrlPt_twa(t) = BeforeStretchRotateState.ShapeCentre_TWA + ((BeforeStretchRotateState.BezierTWA(t) - BeforeStretchRotateState.ShapeCentre_TWA) * pctg / 100)
            Next

            DrawBezierCurve(bStraightLine)
            ResetLabelPosition()
            UpdateBezierControlPoints()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same scaling for TWS: the new value is centre + (baseline − centre) * pctg / 100.
    ''' </summary>
    Private Sub TransformShape_StretchTWS(pctg As Double)
        If pctg = 100 OrElse IsNothing(CtrlPt_tws) OrElse CtrlPt_tws.Length = 0 Then Exit Sub

        Try
            For t As Integer = 0 To UBound(CtrlPt_tws)
                CtrlPt_tws(t) = BeforeStretchRotateState.ShapeCentre_TWS + ((BeforeStretchRotateState.BezierTWS(t) - BeforeStretchRotateState.ShapeCentre_TWS) * pctg / 100)
            Next

            ' The curve is redrawn before the label and control-point markers are refreshed from
            ' the new points.
            DrawBezierCurve(bStraightLine)
            ResetLabelPosition()
            UpdateBezierControlPoints()
        Catch ex As Exception

        End Try
    End Sub

#End Region

End Class
End Namespace
