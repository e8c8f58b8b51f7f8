' Saves and restores a crossover chart element's display settings as XML, adding to the XElement
' and file layout that the base clCrossoverElement already handles. ToXml takes the base element
' and appends fill pattern, opacity, line style, line width, sail-area display and, when a label
' cursor exists, the label position and font. ReadElementFromXMLFile first has the base class read
' the element's properties. It then reads these extra children from the matching savedelement
' entry, redraws the Bezier curve and moves the true-wind, polar and apparent-wind label cursors.
' GetXMLElement_AppWind writes the same settings but replaces the control points with
' apparent-wind values computed through a polar. All three methods rely on bXisTWA to map chart
' X/Y to TWA/TWS.
Imports CommonFilesUtil
Imports CommonFilesNI

Imports NationalInstruments
Imports NationalInstruments.UI
Imports NationalInstruments.UI.WindowsForms

Namespace CrossoverChartUC

Partial Public Class clCrossoverElementGr

    Inherits CommonFilesUtil.clCrossoverElement


#Region "Label cursors"

    'label cursors

#End Region 'label cursors

#Region " XML parameters of curve"


    'serialization to XMLElement class
    Public Overrides Function ToXml() As XElement
        ' Any exception while building the element makes the function return Nothing, so callers
        ' must handle a missing result.
        Try

            Dim xe As XElement = MyBase.ToXml
            Dim xeAtt As XAttribute
            Dim xeChild As XElement

            ' The display flag is attached to the first sailarea element only when the base
            ' serialization produced one; otherwise it is not saved at all.
            If (xe.Elements("sailarea").Any) Then
                xeAtt = New XAttribute("display", DisplaySailAreaInName.ToString)
                xe.Elements("sailarea").First.Add(xeAtt)
            End If

            xeChild = New XElement("shapepattern")
            xe.Add(xeChild)
            xeAtt = New XAttribute("val", ShapePattern.ToString)
            xeChild.Add(xeAtt)

            xeChild = New XElement("shapeopacity")
            xe.Add(xeChild)
            xeAtt = New XAttribute("val", ShapeOpacity.ToString)
            xeChild.Add(xeAtt)

            xeChild = New XElement("linepattern")
            xe.Add(xeChild)
            xeAtt = New XAttribute("val", LinePattern.ToString)
            xeChild.Add(xeAtt)

            xeChild = New XElement("linewidth")
            xe.Add(xeChild)
            xeAtt = New XAttribute("val", LineWidth)
            xeChild.Add(xeAtt)

            ' Label position and font are written only when the true-wind label cursor exists;
            ' ReadElementFromXMLFile treats both as optional.
            If Not IsNothing(curLabel_T) Then
                xeChild = New XElement("labelposition")
                xe.Add(xeChild)

                ' bXisTWA tells which chart axis holds TWA. When it is True, the cursor's X is TWA
                ' and its Y is TWS; otherwise the roles swap. The attributes are therefore always
                ' named by wind quantity, not by axis.
                If bXisTWA Then
                    xeAtt = New XAttribute("tws", JalneRel.Misc.MathRound(curLabel_T.YPosition, 1))
                    xeChild.Add(xeAtt)
                    xeAtt = New XAttribute("twa", JalneRel.Misc.MathRound(curLabel_T.XPosition, 1))
                    xeChild.Add(xeAtt)
                Else
                    xeAtt = New XAttribute("tws", JalneRel.Misc.MathRound(curLabel_T.XPosition, 1))
                    xeChild.Add(xeAtt)
                    xeAtt = New XAttribute("twa", JalneRel.Misc.MathRound(curLabel_T.YPosition, 1))
                    xeChild.Add(xeAtt)
                End If

                xeChild = New XElement("labelfont")
                xe.Add(xeChild)
                xeAtt = New XAttribute("size", curLabel_T.LabelFont.SizeInPoints)
                xeChild.Add(xeAtt)
                xeAtt = New XAttribute("bold", curLabel_T.LabelFont.Bold.ToString)
                xeChild.Add(xeAtt)
                xeAtt = New XAttribute("italic", curLabel_T.LabelFont.Italic.ToString)
                xeChild.Add(xeAtt)
                xeAtt = New XAttribute("underline", curLabel_T.LabelFont.Underline.ToString)
                xeChild.Add(xeAtt)
                ' Only the RGB channels are stored; on reading, the alpha is forced to 255.
                xeAtt = New XAttribute("r", curLabel_T.LabelForeColor.R.ToString)
                xeChild.Add(xeAtt)
                xeAtt = New XAttribute("g", curLabel_T.LabelForeColor.G.ToString)
                xeChild.Add(xeAtt)
                xeAtt = New XAttribute("b", curLabel_T.LabelForeColor.B.ToString)
                xeChild.Add(xeAtt)
            End If

            Return xe

        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Reads the base properties, then this class's display settings, for the savedelement whose
    ''' name attribute equals ElementName_. It returns True on success. It returns False with err
    ''' set if loading or parsing fails, and False without a message if the file has no savedelement
    ''' entries. A failure in the base read is thrown as an exception rather than returned.
    ''' </summary>
    Public Function ReadElementFromXMLFile(ElementName_ As String, XMLFilePath_ As String, ByRef err As String) As Boolean

        err = ""

        Dim bRes As Boolean = MyBase.ReadElementPropertiesFromXMLFile(ElementName_, XMLFilePath_, err)
        If Not bRes Then
            Throw New System.Exception(err)
        End If

        ' When the requested name is not this element's ElementName, only the base properties are
        ' loaded and the display settings below are left untouched.
        If ElementName_ <> Me.ElementName Then
            Return True
        End If

        Try
            Dim xd As XDocument = XDocument.Load(XMLFilePath_)
            Dim xe As XElement = xd.Root
            Dim xeEl As XElement
            Dim xe_v As XElement

            ' A file with no crossoverobjects/savedelement entries (the layout ToXml writes and the
            ' base class reads) returns False before any display setting is touched.
            If Not (xe.Elements("crossoverobjects").Any AndAlso xe.Element("crossoverobjects").Elements("savedelement").Any) Then
                Return False
            End If

            Dim bOK As Boolean = False
            Dim fOK_label As Boolean = False


            'font parameters of the boat name
            Dim fntsize As Single
            Dim fntstyle As FontStyle
            Dim fntcolor As Color = Color.Black

            Dim labelTws As Double
            Dim labelTwa As Double

            ' Each savedelement with a matching name is applied in turn, so if names repeat, the
            ' last match decides the settings. A missing name attribute throws and is reported
            ' through the outer handler.
            For Each xeEl In xe.Element("crossoverobjects").Elements("savedelement")

                If xeEl.Attribute("name").Value.ToString <> ElementName_ Then Continue For

                '***********************
                'label position
                fOK_label = False
                ' fOK_label is reset for each match, so a later match without a valid position
                ' cancels an earlier one.
                If Not IsNothing(xeEl.Element("labelposition")) Then
                    Try
                        xe_v = xeEl.Element("labelposition")
                        ' The stored position is used only when
                        ' both attributes parse; otherwise the label is reset further down.
                        labelTwa = Xml.XmlConvert.ToDouble(xe_v.Attribute("twa").Value)
                        labelTws = Xml.XmlConvert.ToDouble(xe_v.Attribute("tws").Value)
                        fOK_label = True
                    Catch ex As Exception

                    End Try
                End If

                '***********************
                'label font
                Try
                    ' Colour falls back to black whenever the labelfont element or any of its r,
                    ' g, b attributes is missing or unreadable. For example, r present but g
                    ' missing throws inside the inner Try and leaves black.
                    fntcolor = Color.Black
                    xe_v = xeEl.Element("labelfont")

                    If IsNothing(xe_v) Then
                        fntsize = 8.25
                        fntstyle = FontStyle.Regular
                    Else
                        fntsize = 8.25
                        If (xe_v.Attributes("size").Any) Then fntsize = Xml.XmlConvert.ToSingle(xe_v.Attribute("size").Value)
                        ' Sizes outside 6..24 points fall back to 8.25. For example, 30 becomes
                        ' 8.25, while 6 and 24 are kept.
                        If fntsize < 6 Or fntsize > 24 Then fntsize = 8.25
                        fntstyle = FontStyle.Regular
                        ' Style flags are summed from Regular. For example, bold and italic both
                        ' "True" give Bold + Italic. CBool accepts the "True"/"False" text that
                        ' ToXml writes.
                        If (xe_v.Attributes("bold").Any) AndAlso CBool(xe_v.Attribute("bold").Value) Then fntstyle = fntstyle + FontStyle.Bold
                        If (xe_v.Attributes("italic").Any) AndAlso CBool(xe_v.Attribute("italic").Value) Then fntstyle = fntstyle + FontStyle.Italic
                        If (xe_v.Attributes("underline").Any) AndAlso CBool(xe_v.Attribute("underline").Value) Then fntstyle = fntstyle + FontStyle.Underline

                        If xe_v.Attributes("r").Any Then
                            Try
                                fntcolor = Color.FromArgb(255, CInt(xe_v.Attribute("r").Value), CInt(xe_v.Attribute("g").Value), CInt(xe_v.Attribute("b").Value))
                            Catch ex As Exception

                            End Try
                        End If
                    End If

                Catch ex As Exception
                    fntsize = 8.25
                    fntstyle = FontStyle.Regular
                End Try


                '***********************
                'shape pattern
                Try
                    xe_v = xeEl.Element("shapepattern")

                    ' A missing element, a missing attribute or a value that does not parse all
                    ' end at FillStyle.Solid.
                    If (Not IsNothing(xe_v)) AndAlso xe_v.Attributes("val").Any Then
                        ShapePattern = EnumObject.Parse(GetType(FillStyle), xe_v.Attribute("val").Value.ToString)
                    Else
                        ShapePattern = FillStyle.Solid
                    End If
                Catch ex As Exception
                    ShapePattern = FillStyle.Solid
                End Try

                '***********************
                'line pattern
                Try
                    xe_v = xeEl.Element("linepattern")

                    If (Not IsNothing(xe_v)) AndAlso xe_v.Attributes("val").Any Then
                        ' Matching is case-insensitive, and any unrecognised text, including
                        ' "solid", gives LineStyle.Solid.
                        Select Case xe_v.Attribute("val").Value.ToString.ToLower

                            Case "dash" : LinePattern = LineStyle.Dash
                            Case "dashdot" : LinePattern = LineStyle.DashDot
                            Case "dashdotdot" : LinePattern = LineStyle.DashDotDot
                            Case "dot" : LinePattern = LineStyle.Dot
                            Case Else : LinePattern = LineStyle.Solid
                        End Select
                    Else
                        LinePattern = LineStyle.Solid
                    End If
                Catch ex As Exception
                    LinePattern = LineStyle.Solid
                End Try

                '***********************
                'shape shade
                Try
                    xe_v = xeEl.Element("shapeopacity")

                    If (Not IsNothing(xe_v)) AndAlso xe_v.Attributes("val").Any Then
                        ShapeOpacity = CInt(xe_v.Attribute("val").Value)
                    Else
                        ' Opacity defaults to 40 when absent or not an integer.
                        ShapeOpacity = 40
                    End If
                Catch ex As Exception
                    ShapeOpacity = 40
                End Try

                '***********************
                'line width
                Try
                    xe_v = xeEl.Element("linewidth")

                    If (Not IsNothing(xe_v)) AndAlso xe_v.Attributes("val").Any Then
                        LineWidth = Xml.XmlConvert.ToSingle(xe_v.Attribute("val").Value)
                    Else
                        ' Line width defaults to 2 when absent or unparsable.
                        LineWidth = 2
                    End If
                Catch ex As Exception
                    LineWidth = 2
                End Try

                '***********************
                'display sail area
                Try
                    xe_v = xeEl.Element("sailarea")

                    If (Not IsNothing(xe_v)) AndAlso xe_v.Attributes("display").Any Then
                        ' The attribute text is converted implicitly to Boolean. Text that cannot
                        ' convert throws and sets the flag to False.
                        DisplaySailAreaInName = xe_v.Attribute("display").Value
                    Else
                        DisplaySailAreaInName = False
                    End If
                Catch ex As Exception
                    DisplaySailAreaInName = False
                End Try

                bOK = True
            Next

            '***********************
            'read control points
            'calculate bezier curve
            Call DrawBezierControlPoints()
            Call DrawBezierCurve(bStraightLine)

            ' Without a parsed position, the label goes back to its default place via
            ' ResetLabelPosition.
            If fOK_label Then
                'load label position
                Dim bVisible As Boolean = curLabel_T.Visible
                curLabel_T.Visible = True

                If bXisTWA = True Then
                    curLabel_T.MoveCursor(labelTwa, labelTws)
                Else
                    curLabel_T.MoveCursor(labelTws, labelTwa)
                End If

                curLabel_T.Visible = bVisible

                ' On the polar chart, TWA is measured from the Y axis toward X. For example, tws
                ' 10 and twa 90 give x = 10 and y ≈ 0, while twa 0 gives x = 0 and y = 10.
                If Not IsNothing(grPolar) Then
                    'convert to polar coordinates
                    Dim x_, y_ As Double
                    Dim alpha As Double = labelTwa * Math.PI / 180
                    x_ = labelTws * Math.Sin(alpha)
                    y_ = labelTws * Math.Cos(alpha)
                    curLabel_P.Visible = True
                    curLabel_P.MoveCursor(x_, y_)
                    curLabel_P.Visible = bVisible
                End If

                If Not IsNothing(curLabel_A) And Not IsNothing(Polar) Then
                    'get apparent wind angle and wind speed
                    Dim awa As Double
                    Dim aws As Double
                    ' Boat speed from the polar at the label's TWS/TWA feeds the apparent-wind
                    ' calculation. The apparent label then uses the same axis order as the
                    ' true-wind one, with AWA in place of TWA.
                    Dim bsp As Double = Polar.Eval(labelTws, labelTwa)
                    awa = JalneRel.WindCalculation.GetAWA(labelTwa, labelTws, bsp)
                    aws = JalneRel.WindCalculation.GetAWS(labelTwa, labelTws, bsp)
                    curLabel_A.Visible = True

                    If bXisTWA = True Then
                        curLabel_A.MoveCursor(awa, aws)
                    Else
                        curLabel_A.MoveCursor(aws, awa)
                    End If

                    curLabel_A.Visible = bVisible
                End If
            Else
                Call ResetLabelPosition()
            End If

            ' Font and colour are applied after the loop, taking the values from the last matching
            ' savedelement.
            Call SetLabelFont(fntstyle, fntsize)
            LabelColour = fntcolor

            Return True

        Catch ex As Exception
            err = ex.Message
            Return False
        End Try

    End Function

    'Same as ToXML except for the coordinates of the control
    'points expressed in AWS/AWA in the apparent axis
    'when element belongs to the lift/drag polars
    Public Function GetXMLElement_AppWind(pol As JalneRel.clPolar) As XElement

        Try
            Dim xe As XElement = MyBase.ToXml

            Dim xeAtt As XAttribute
            Dim xeChild As XElement

            'delete control points
            Try
                ' Only the first bezierpoints and alias children are removed. When none exists,
                ' First throws and the empty Catch skips the removal.
                xeChild = xe.Elements("bezierpoints").First
                xeChild.Remove()
            Catch ex As Exception

            End Try

            Try
                xeChild = xe.Elements("alias").First
                xeChild.Remove()
            Catch ex As Exception

            End Try

            If Not IsNothing(CtrlPt_tws) Then
                'add control points
                Dim i_point As Integer
                xeChild = New XElement("bezierpoints")
                xe.Add(xeChild)
                Dim xePt As XElement

                ' CtrlPt_twa is indexed with the same bounds as CtrlPt_tws, so both arrays must
                ' have at least as many entries.
                For i_point = 0 To UBound(CtrlPt_tws, 1)
                    xePt = New XElement("point")
                    xeChild.Add(xePt)
                    Dim tws As Double = CtrlPt_tws(i_point)
                    Dim twa As Double = CtrlPt_twa(i_point)

                    ' Each control point's boat speed comes from the supplied polar, not from the
                    ' element's own Polar, and is then used to convert TWS/TWA into AWS/AWA.
                    Dim bsp As Double = pol.Eval(tws, twa)
                    Dim awa As Double = JalneRel.WindCalculation.GetAWA(twa, tws, bsp)
                    Dim aws As Double = JalneRel.WindCalculation.GetAWS(twa, tws, bsp)

                    xeAtt = New XAttribute("aws", JalneRel.Misc.MathRound(aws, 1))  'precision to 0.1 kts
                    xePt.Add(xeAtt)

                    xeAtt = New XAttribute("awa", JalneRel.Misc.MathRound(awa, 1))   'precision to 0.1 degree
                    xePt.Add(xeAtt)
                Next
            End If

            xeChild = New XElement("shapepattern")
            xe.Add(xeChild)
            xeAtt = New XAttribute("val", ShapePattern.ToString)
            xeChild.Add(xeAtt)

            xeChild = New XElement("shapeopacity")
            xe.Add(xeChild)
            xeAtt = New XAttribute("val", ShapeOpacity.ToString)
            xeChild.Add(xeAtt)

            xeChild = New XElement("linepattern")
            xe.Add(xeChild)
            xeAtt = New XAttribute("val", LinePattern.ToString)
            xeChild.Add(xeAtt)

            xeChild = New XElement("linewidth")
            xe.Add(xeChild)
            xeAtt = New XAttribute("val", LineWidth)
            xeChild.Add(xeAtt)

            ' The label font is written unconditionally here, so curLabel_T must exist; an
            ' exception from it is caught and the result is Nothing.
            xeChild = New XElement("labelfont")
            xe.Add(xeChild)
            xeAtt = New XAttribute("size", curLabel_T.LabelFont.SizeInPoints)
            xeChild.Add(xeAtt)
            xeAtt = New XAttribute("bold", curLabel_T.LabelFont.Bold.ToString)
            xeChild.Add(xeAtt)
            xeAtt = New XAttribute("italic", curLabel_T.LabelFont.Italic.ToString)
            xeChild.Add(xeAtt)
            xeAtt = New XAttribute("underline", curLabel_T.LabelFont.Underline.ToString)
            xeChild.Add(xeAtt)
            xeAtt = New XAttribute("r", curLabel_T.LabelForeColor.R.ToString)
            xeChild.Add(xeAtt)
            xeAtt = New XAttribute("g", curLabel_T.LabelForeColor.G.ToString)
            xeChild.Add(xeAtt)
            xeAtt = New XAttribute("b", curLabel_T.LabelForeColor.B.ToString)
            xeChild.Add(xeAtt)

            Return xe

        Catch ex As Exception
            Return Nothing
        End Try

    End Function

#End Region

End Class

End Namespace
