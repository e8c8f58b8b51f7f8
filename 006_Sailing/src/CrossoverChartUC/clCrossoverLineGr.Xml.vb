' Saves a crossover line's settings to an XML element and restores them from an XML file by
' matching the line name. The settings are name, group, author, date, comments, visibility,
' colour, pattern, width, label position and font, and the Bezier control points. GetXMLElement
' builds one "line" element from the current fields. ReadLineFromXMLFile reads the same element
' names back, plus a few older ones, then redraws the control points and curve. It then moves the
' label cursors on the true-wind graph, the polar graph and the apparent-wind display, and picks
' the file path the line will use. Label coordinates are stored by meaning (tws, twa) rather than
' by axis, so the bXisTWA flag decides how X and Y map onto them in both directions.
Option Explicit On

Imports CommonFilesUtil
Imports CommonFilesUtil.modUtilities
Imports CommonFilesUtil.clErrorHandling
Imports CommonFilesUtil.JalneRel
Imports System.Xml
Imports CommonFilesNI
Imports CommonFilesUtil.modCrossoverUtilities

Namespace CrossoverChartUC
Partial Friend Class clCrossoverLineGr
    Inherits clCrossoverLine

    'Object references
    'Locals

#Region "Line properties"
    ''' <summary>
    ''' Builds a "line" element with name and group attributes; every other setting sits in a child
    ''' element, mostly as a "val" attribute. Any exception returns Nothing, so callers must check
    ''' the result before adding it to a document.
    ''' </summary>
    Public Function GetXMLElement() As XElement

        'Returns xml element for this line for saving in XML file

        Dim x As XElement
        Dim xSub, xPt As XElement
        Dim xAttr As XAttribute
        Dim j As Integer
        Try


            x = New XElement("line")
            xAttr = New XAttribute("name", LineName)
            x.Add(xAttr)
            xAttr = New XAttribute("group", GroupName)
            x.Add(xAttr)

            ' An XAttribute cannot take a Nothing value, so a missing author is stored as an empty
            ' string rather than failing the whole element.
            If IsNothing(strCreatedBy) Then strCreatedBy = ""
            xSub = New XElement("createdby")
            x.Add(xSub)
            xAttr = New XAttribute("val", strCreatedBy)
            xSub.Add(xAttr)

            xSub = New XElement("datecreated")
            x.Add(xSub)
            ' Only the date part is written, so the time of day is lost; the reader parses it back
            ' with CDate.
            xAttr = New XAttribute("val", dtDateCreated.ToString("yyyy-MM-dd"))
            xSub.Add(xAttr)

            ' Empty comments produce no element at all. The reader then leaves strComments as it
            ' was rather than clearing it.
            If strComments <> "" Then
                xSub = New XElement("comments")
                x.Add(xSub)
                ' Comments are encoded with CharCodesToHTML here and decoded with HTMLToCharCodes
                ' when read.
                xAttr = New XAttribute("val", CharCodesToHTML(strComments))
                xSub.Add(xAttr)
            End If

            xSub = New XElement("visible")
            x.Add(xSub)
            xAttr = New XAttribute("val", Visible.ToString)
            xSub.Add(xAttr)

            xSub = New XElement("colour")
            x.Add(xSub)
            ' Only R, G and B are saved. The reader rebuilds the colour with alpha 255, so any
            ' transparency is not kept.
            xAttr = New XAttribute("R", colour_.R)
            xSub.Add(xAttr)
            xAttr = New XAttribute("G", colour_.G)
            xSub.Add(xAttr)
            xAttr = New XAttribute("B", colour_.B)
            xSub.Add(xAttr)

            xSub = New XElement("straightline")
            x.Add(xSub)
            xAttr = New XAttribute("val", bStraightLine.ToString)
            xSub.Add(xAttr)

            xSub = New XElement("linepattern")
            x.Add(xSub)
            xAttr = New XAttribute("val", LinePattern.ToString)
            xSub.Add(xAttr)

            xSub = New XElement("linewidth")
            x.Add(xSub)
            xAttr = New XAttribute("val", LineWidth)
            xSub.Add(xAttr)

            xSub = New XElement("labelposition")
            x.Add(xSub)
            'Ensures backward compatibility of label position on twa, tws axes
            If bXisTWA Then
                ' When bXisTWA is set, the cursor's X holds twa and Y holds tws; otherwise they
                ' are swapped. The attribute names always mean tws and twa, so files read the same
                ' whichever way the graph is built. Values are rounded to one decimal.
                xAttr = New XAttribute("tws", JalneRel.Misc.MathRound(curLabel_T.YPosition, 1))
                xSub.Add(xAttr)
                xAttr = New XAttribute("twa", JalneRel.Misc.MathRound(curLabel_T.XPosition, 1))
                xSub.Add(xAttr)
            Else
                xAttr = New XAttribute("tws", JalneRel.Misc.MathRound(curLabel_T.XPosition, 1))
                xSub.Add(xAttr)
                xAttr = New XAttribute("twa", JalneRel.Misc.MathRound(curLabel_T.YPosition, 1))
                xSub.Add(xAttr)
            End If

            xSub = New XElement("labelfont")
            x.Add(xSub)
            ' The reader accepts sizes from 6 to 24 points and replaces anything else with 8.25.
            xAttr = New XAttribute("size", curLabel_T.LabelFont.SizeInPoints)
            xSub.Add(xAttr)
            xAttr = New XAttribute("bold", curLabel_T.LabelFont.Bold.ToString)
            xSub.Add(xAttr)
            xAttr = New XAttribute("italic", curLabel_T.LabelFont.Italic.ToString)
            xSub.Add(xAttr)
            xAttr = New XAttribute("underline", curLabel_T.LabelFont.Underline.ToString)
            xSub.Add(xAttr)
            ' The label text colour uses lowercase r, g, b, which keeps it apart from the line
            ' colour's uppercase R, G, B in the "colour" element.
            xAttr = New XAttribute("r", curLabel_T.LabelForeColor.R.ToString)
            xSub.Add(xAttr)
            xAttr = New XAttribute("g", curLabel_T.LabelForeColor.G.ToString)
            xSub.Add(xAttr)
            xAttr = New XAttribute("b", curLabel_T.LabelForeColor.B.ToString)
            xSub.Add(xAttr)

            'Write controlpts to output stream
            If Not IsNothing(CtrlPt_tws) Then
                ' Points are paired by index, so CtrlPt_twa must have at least as many entries as
                ' CtrlPt_tws. Each coordinate is rounded to one decimal.
                xSub = New XElement("bezierpoints")
                x.Add(xSub)
                For j = 0 To UBound(CtrlPt_tws)
                    xPt = New XElement("point")
                    xSub.Add(xPt)
                    xAttr = New XAttribute("tws", JalneRel.Misc.MathRound(CtrlPt_tws(j), 1))
                    xPt.Add(xAttr)
                    xAttr = New XAttribute("twa", JalneRel.Misc.MathRound(CtrlPt_twa(j), 1))
                    xPt.Add(xAttr)
                Next
            End If

            Return x

        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Returns False without reporting an error when the name differs or the file has no lines.
    ''' Load errors, a missing name match and fewer than three control points are reported through
    ''' eh and also return False. Each optional setting is read in its own Try, so one bad value
    ''' falls back to a default instead of aborting the read.
    ''' </summary>
    Public Function ReadLineFromXMLFile(ByVal LineName_ As String, ByVal XMLFilePath_ As String, bDisplayContourCells As Boolean) As Boolean

        'Returns true if line XML element found in XMLFile and read
        'This way, if thou wish to name a line, close the application, you can
        're-open the line easily by calling this routine.

        Dim xDoc As XDocument
        Dim xRoot, xSub As XElement
        Dim bRead As Boolean = False
        Dim bLabelPosition_OK As Boolean = False
        Dim bFoundBezierPoints As Boolean = False
        Dim TWA_, TWS_ As Double

        Dim LabelFontStyle_ As System.Drawing.FontStyle
        Dim LabelSize_ As Single
        Dim LabelColour_ As System.Drawing.Color = System.Drawing.Color.Black

        Dim LinePattern_ As String 'Used for reading values

        ' A call for a different line name returns False without reading the file, and this line
        ' stays unchanged.
        If LineName_ <> LineName Then Return False

        Try

            ' A missing or malformed file throws here and reaches the outer Catch, which reports
            ' it and returns False.
            xDoc = XDocument.Load(XMLFilePath_)
            xRoot = xDoc.Root

            If Not xRoot.Elements("lines").Any Then Return False
            If Not xRoot.Elements("lines").Elements("line").Any Then Return False

            'Find correct LineName            
            For Each x In xRoot.Elements("lines").Elements("line")
                ' A "line" element without a name attribute throws a null reference, which ends
                ' the whole read through the outer Catch.
                If x.Attribute("name").Value.ToString <> LineName Then Continue For

                'GroupName
                Try
                    ' A missing group attribute throws and an empty one is caught by the If; both
                    ' end up in "Other".
                    strGroupName = x.Attribute("group").Value.ToString
                    If strGroupName = "" Then strGroupName = "Other"
                Catch ex As Exception
                    strGroupName = "Other"
                End Try

                'DateCreated
                Try
                    ' "creationdate" is preferred over "datecreated", which is the name
                    ' GetXMLElement writes. If neither exists, dtDateCreated keeps its current
                    ' value. An unparsable date becomes Now.
                    If x.Elements("creationdate").Any Then

                        xSub = x.Element("creationdate")
                        dtDateCreated = CDate(xSub.Attribute("val").Value)

                    ElseIf x.Elements("datecreated").Any Then

                        xSub = x.Element("datecreated")
                        dtDateCreated = CDate(xSub.Attribute("val").Value)

                    End If
                Catch ex As Exception
                    dtDateCreated = Now
                End Try

                'Createdby
                Try
                    ' Without a "createdby" element the current strCreatedBy is left unchanged.
                    If x.Elements("createdby").Any Then

                        xSub = x.Element("createdby")
                        strCreatedBy = xSub.Attribute("val").Value

                    End If
                Catch ex As Exception
                    strCreatedBy = ""
                End Try

                'Comments
                Try
                    If x.Elements("comments").Any Then

                        xSub = x.Element("comments")
                        strComments = HTMLToCharCodes(xSub.Attribute("val").Value)

                    End If
                Catch ex As Exception
                    strComments = ""
                End Try

                'Visible
                If x.Elements("visible").Any Then
                    Try
                        xSub = x.Element("visible")
                        Visible = CBool(xSub.Attribute("val").Value)
                    Catch ex As Exception
                        Visible = True
                    End Try
                Else

                    'Backward compatibility...
                    Try
                        xSub = x.Element("selected")
                        Visible = CBool(xSub.Attribute("val").Value)
                    Catch ex As Exception
                        Visible = True
                    End Try

                End If

                'Colour
                Try

                    xSub = x.Element("colour")
                    ' If the colour is missing or invalid, the name-based colour from
                    ' SailNameToColour is used, and red if that also fails.
                    colour_ = System.Drawing.Color.FromArgb(255, CInt(xSub.Attribute("R").Value), CInt(xSub.Attribute("G").Value), CInt(xSub.Attribute("B").Value))

                Catch ex As Exception
                    'Backward compatibility... previously used global collection to maintain fixed and consistent colour specification for a particular object.
                    Try
                        colour_ = SailNameToColour(LineName)
                        If Not IsNothing(eh) Then eh.Message("Could not find colour for " & LineName & ".", clErrorHandling.MessageTypeEnum.Debug)
                    Catch ex2 As Exception
                        If Not IsNothing(eh) Then eh.Message("Could not find colour for " & LineName & ". Set to red.", clErrorHandling.MessageTypeEnum.Debug)
                        colour_ = System.Drawing.Color.Red
                    End Try
                End Try
                'Label position
                Try
                    xSub = x.Element("labelposition")
                    ' Both values must parse for the saved position to be used. Otherwise
                    ' bLabelPosition_OK stays False and the label is placed halfway along the line
                    ' later.
                    TWA_ = Xml.XmlConvert.ToDouble(xSub.Attribute("twa").Value)
                    TWS_ = Xml.XmlConvert.ToDouble(xSub.Attribute("tws").Value)
                    bLabelPosition_OK = True
                Catch ex As Exception
                    bLabelPosition_OK = False
                End Try

                'Label font and colour

                Try

                    ' The label colour is reset to black so that a missing or partial r/g/b set
                    ' leaves black text.
                    LabelColour_ = System.Drawing.Color.Black

                    xSub = x.Element("labelfont")
                    LabelSize_ = 0

                    Try
                        LabelSize_ = Xml.XmlConvert.ToSingle(xSub.Attribute("size").Value)
                    Catch ex As Exception

                    End Try

                    ' A missing or unparsable size leaves 0, which is outside 6 to 24 and becomes
                    ' 8.25. A stored 30 also becomes 8.25, while 12 is kept.
                    If LabelSize_ < 6 Or LabelSize_ > 24 Then LabelSize_ = 8.25

                    ' Styles are added onto Regular (0). Each flag is added at most once, so the
                    ' sum equals a bitwise Or; for example, Bold (1) plus Italic (2) gives 3.
                    LabelFontStyle_ = Drawing.FontStyle.Regular

                    If xSub.Attributes("bold").Any Then
                        If CBool(xSub.Attribute("bold").Value) Then
                            LabelFontStyle_ += FontStyle.Bold
                        End If
                    End If
                    If xSub.Attributes("italic").Any Then
                        If CBool(xSub.Attribute("italic").Value) Then
                            LabelFontStyle_ += FontStyle.Italic
                        End If
                    End If
                    If xSub.Attributes("underline").Any Then
                        If CBool(xSub.Attribute("underline").Value) Then
                            LabelFontStyle_ += FontStyle.Underline
                        End If
                    End If

                    ' The colour is set only when all of r, g and b parse; otherwise it stays
                    ' black.
                    If xSub.Attributes("r").Any Then
                        Try

                            LabelColour_ = System.Drawing.Color.FromArgb(255, CInt(xSub.Attribute("r").Value), CInt(xSub.Attribute("g").Value), CInt(xSub.Attribute("b").Value))

                        Catch ex As Exception
                        End Try
                    End If
                Catch ex As Exception
                    ' A missing "labelfont" element makes xSub Nothing, so the first attribute
                    ' access lands here with default size and style.
                    LabelSize_ = 8.25
                    LabelFontStyle_ = Drawing.FontStyle.Regular
                End Try
                'Read bezier (control) points from xml file.
                Try

                    ' Both arrays are cleared first. If the points are missing or fewer than
                    ' three, the exception is rethrown to the outer Catch, which leaves the arrays
                    ' as Nothing and returns False.
                    CtrlPt_tws = Nothing
                    CtrlPt_twa = Nothing
                    ' OrElse short-circuits, so Count is only evaluated when a "bezierpoints"
                    ' element with points exists.
                    If Not (x.Elements("bezierpoints").Any AndAlso x.Element("bezierpoints").Elements("point").Any) OrElse x.Element("bezierpoints").Elements("point").Count < 3 Then Throw New Exception("No points or less then three points found for the Bezier curve. Unable to generate the shapes.")
                    For Each xPrn In x.Element("bezierpoints").Elements("point")

                        'Store line parameter to the control point
                        If IsNothing(CtrlPt_tws) Then
                            ' Both arrays grow by one slot per point and keep the same upper
                            ' bound. Three points give indices 0, 1 and 2 in each.
                            ReDim CtrlPt_tws(0)
                        Else
                            ReDim Preserve CtrlPt_tws(UBound(CtrlPt_tws) + 1)
                        End If
                        ReDim Preserve CtrlPt_twa(UBound(CtrlPt_tws))

                        ' A point missing its tws or twa attribute throws and fails the whole
                        ' read.
                        CtrlPt_tws(UBound(CtrlPt_tws)) = Xml.XmlConvert.ToDouble(xPrn.Attribute("tws").Value)
                        CtrlPt_twa(UBound(CtrlPt_twa)) = Xml.XmlConvert.ToDouble(xPrn.Attribute("twa").Value)

                    Next

                Catch ex As Exception
                    Throw ex
                End Try

                'Line pattern
                Try
                    xSub = x.Element("linepattern")
                    If Not IsNothing(xSub) Then
                        If xSub.Attributes("val").Any Then
                            ' Lowercasing makes the match case-insensitive. Any unrecognised
                            ' value, including "solid", gives a solid line.
                            LinePattern_ = xSub.Attribute("val").Value.ToString.ToLower
                            Select Case LinePattern_
                                Case "dash"
                                    LinePattern = NationalInstruments.UI.LineStyle.Dash
                                Case "dashdot"
                                    LinePattern = NationalInstruments.UI.LineStyle.DashDot
                                Case "dashdotdot"
                                    LinePattern = NationalInstruments.UI.LineStyle.DashDotDot
                                Case "dot"
                                    LinePattern = NationalInstruments.UI.LineStyle.Dot
                                Case Else
                                    LinePattern = NationalInstruments.UI.LineStyle.Solid
                            End Select
                        Else
                            LinePattern = NationalInstruments.UI.LineStyle.Solid
                        End If
                    Else
                        LinePattern = NationalInstruments.UI.LineStyle.Solid
                    End If
                Catch ex As Exception
                    LinePattern = NationalInstruments.UI.LineStyle.Solid
                End Try

                'Line width
                Try
                    xSub = x.Element("linewidth") ' Return 2.0 if not found
                    ' A missing element or attribute throws, and the width falls back to 2.
                    LineWidth = Xml.XmlConvert.ToSingle(xSub.Attribute("val").Value)
                Catch ex As Exception
                    LineWidth = 2
                End Try

                ' Only the first line with a matching name is read; later duplicates are ignored.
                bRead = True
                Exit For

            Next

            ' Reached when no element matched the name. The outer Catch reports it and returns
            ' False.
            If Not bRead Then Throw New Exception("Line " & strLineName & " not found in XML file.")

            ' The "straightline" element is not read here, so the curve is drawn with the current
            ' bStraightLine value.
            DrawBezierControlPoints()
            Call DrawBezierCurve(bStraightLine)
            'Set selection dot and position
            Dim bCurVis As Boolean
            If bLabelPosition_OK Then
                ' Each cursor is made visible for its move, then set back to curLabel_T's original
                ' visibility. All moved cursors therefore end up with that same state.
                bCurVis = curLabel_T.Visible
                curLabel_T.Visible = True
                If bXisTWA Then
                    'twa and tws for label can be shuffled if polar built with tws, twa axes as opposed to twa, tws.
                    curLabel_T.MoveCursor(TWA_, TWS_)
                Else
                    curLabel_T.MoveCursor(TWS_, TWA_)
                End If
                curLabel_T.Visible = bCurVis
                If Not IsNothing(grPolar) Then
                    'Also update the label polar cursor.
                    Dim twa_radians As Double = TWA_ * Math.PI / 180
                    Dim mH = TWS_ * Math.Sin(twa_radians)
                    Dim mV = TWS_ * Math.Cos(twa_radians)
                    curLabel_P.Visible = True
                    curLabel_P.MoveCursor(mH, mV)
                    curLabel_P.Visible = bCurVis
                End If

                ' And does not short-circuit, so IsApparentWindLine is evaluated even when the
                ' cursor or Polar is Nothing. The boat speed from Polar at the label's TWS and TWA
                ' feeds the apparent-wind angle and speed.
                If Not IsNothing(curLabel_A) And Not IsNothing(Polar) And Not IsApparentWindLine() Then
                    'Also update the apparent wind label polar cursor.
                    Dim bspd = Polar.Eval(TWS_, TWA_)
                    Dim AWA = JalneRel.WindCalculation.GetAWA(TWA_, TWS_, bspd)
                    Dim AWS = JalneRel.WindCalculation.GetAWS(TWA_, TWS_, bspd)
                    curLabel_A.Visible = True
                    If bXisTWA Then
                        'twa and tws for label can be shuffled if polar built with tws, twa axes as opposed to twa, tws.
                        curLabel_A.MoveCursor(AWA, AWS)
                    Else
                        curLabel_A.MoveCursor(AWS, AWA)
                    End If
                    curLabel_A.Visible = bCurVis
                End If
            Else
                ' Without a valid saved position, the label goes to 50% along the line.
                Call SetLabelPosition(50) 'Set label at 50% alone the line
            End If

            ' The font and colour are applied whether or not the label position was read.
            Call SetLabelFont(LabelFontStyle_, LabelSize_)
            LabelColour = LabelColour_

            Try
                ' A file with one line keeps its own path. With several lines, the path becomes a
                ' per-line file in the same folder; for example, lines.xml holding two lines gives
                ' <folder>\<LineName>.xml. Any failure here is ignored and does not affect the
                ' True result.
                If xRoot.Element("lines").Elements("line").Count = 1 Then
                    'Only one line in file. We will rather assign the original file
                    XMLFilePath = XMLFilePath_
                Else
                    'Create XML FilePath based on XMLFilePath- in case the current XMLFile contains more than one line.
                    XMLFilePath = System.IO.Path.GetDirectoryName(XMLFilePath_) & "\" & LineName & ".xml"
                End If
            Catch ex As Exception
            End Try

            Return True


        Catch ex As Exception
            ' The message names the file path and the exception text, including the
            ' fewer-than-three-points error rethrown from the control-point read.
            If Not IsNothing(eh) Then eh.Message("Error while reading " & XMLFilePath_ & ": " & ex.Message, clErrorHandling.MessageTypeEnum.ErrorMsg)
            Return False

        End Try
    End Function


#End Region

End Class
End Namespace
