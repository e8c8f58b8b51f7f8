' Writes a crossover chart line to XML and reads it back, storing its Bezier points as apparent
' wind, and runs the dialog that transforms the line's shape. The line holds its control points as
' true wind speed and angle arrays (CtrlPt_tws, CtrlPt_twa). On writing, a polar gives the boat
' speed for each point so the point can be converted to apparent wind. On reading, an
' apparent-wind interpolator gives the boat speed so each stored point can be converted back to
' true wind. Reading sets all fields before it redraws the control points, curve and label, so
' drawing always uses the newly loaded arrays.
Imports CommonFilesUtil
Imports CommonFilesUtil.JalneRel.BezierUtil
Imports CommonFilesUtil.JalneRel.NumericalMethods
Imports CommonFilesUtil.JalneRel.CurveFitting
Imports CommonFilesUtil.modCrossoverUtilities
Imports CommonFilesUtil.modDirection_NI
Imports CommonFilesUtil.JalneRel

Imports CommonFilesNI
Imports CommonFilesNI.modInteractive_NI

Imports CommonFilesUtil.JalneRel_NI
Imports NationalInstruments.UI
Imports NationalInstruments.UI.WindowsForms
Imports NationalInstruments
Imports System.IO
Imports System.IO.Compression
Imports CrossoverChartUC.modCrossoverChartUtilities
Imports System.Windows.Forms.VisualStyles
Imports System.Windows.Forms

Namespace CrossoverChartUC
Partial Friend Class clCrossoverLineGr
    Inherits clCrossoverLine

#Region "Class Variables"

#End Region

#Region "Class Events"

#End Region

    ''' <summary>
    ''' Builds a "line" element with name and group as attributes, one child per setting (values in
    ''' "val", or split into colour and font attributes), and a "bezierpoints" child whose points
    ''' hold apparent wind rather than the stored true wind. Any exception, for example a polar that
    ''' cannot evaluate a point, returns Nothing instead of a partial element.
    ''' </summary>
    Public Function GetXMLElement_AppWind(ByVal pol As clPolar) As XElement

        Try

            Dim i As Integer

            Dim lineXElement As XElement
            Dim lineAttribute As XAttribute
            Dim lineChildXElement As XElement
            Dim lineChildChildXElement As XElement

            'line
            lineXElement = New XElement("line")

            'name
            lineAttribute = New XAttribute("name", LineName)
            lineXElement.Add(lineAttribute)

            'group
            lineAttribute = New XAttribute("group", GroupName)
            lineXElement.Add(lineAttribute)

            ' XAttribute does not accept a null value, so an empty string keeps createdby written
            ' in every case.
            If IsNothing(strCreatedBy) Then strCreatedBy = ""

            'createdby
            lineChildXElement = New XElement("createdby")
            lineXElement.Add(lineChildXElement)
            lineAttribute = New XAttribute("val", strCreatedBy)
            lineChildXElement.Add(lineAttribute)

            'datecreated
            lineChildXElement = New XElement("datecreated")
            lineXElement.Add(lineChildXElement)
            ' Only the date part is written, in year-month-day form, so the time of creation is
            ' lost on a round trip; the reader parses it back with CDate.
            lineAttribute = New XAttribute("val", dtDateCreated.ToString("yyyy-MM-dd"))
            lineChildXElement.Add(lineAttribute)

            'comments
            If strComments <> "" Then
                lineChildXElement = New XElement("comments")
                lineXElement.Add(lineChildXElement)
                lineAttribute = New XAttribute("val", CommonFilesUtil.modUtilities.CharCodesToHTML(strComments))
                lineChildXElement.Add(lineAttribute)
            End If

            'visible
            lineChildXElement = New XElement("visible")
            lineXElement.Add(lineChildXElement)
            ' Boolean.ToString gives "True" or "False", which the reader turns back with CBool.
            lineAttribute = New XAttribute("val", Visible.ToString)
            lineChildXElement.Add(lineAttribute)

            'colour
            lineChildXElement = New XElement("colour")
            lineXElement.Add(lineChildXElement)
            lineAttribute = New XAttribute("R", colour_.R)
            lineChildXElement.Add(lineAttribute)
            lineAttribute = New XAttribute("G", colour_.G)
            lineChildXElement.Add(lineAttribute)
            lineAttribute = New XAttribute("B", colour_.B)
            lineChildXElement.Add(lineAttribute)

            'linepattern
            lineChildXElement = New XElement("linepattern")
            lineXElement.Add(lineChildXElement)
            lineAttribute = New XAttribute("val", LinePattern.ToString)
            lineChildXElement.Add(lineAttribute)

            'linewidth
            lineChildXElement = New XElement("linewidth")
            lineXElement.Add(lineChildXElement)
            lineAttribute = New XAttribute("val", LineWidth)
            lineChildXElement.Add(lineAttribute)

            'labelfont
            lineChildXElement = New XElement("labelfont")
            lineXElement.Add(lineChildXElement)
            ' The reader rejects sizes outside 6 to 16 points and uses 8.25 instead, so a larger
            ' size written here does not survive a reload.
            lineAttribute = New XAttribute("size", curLabel_T.LabelFont.SizeInPoints)
            lineChildXElement.Add(lineAttribute)
            lineAttribute = New XAttribute("bold", curLabel_T.LabelFont.Bold.ToString)
            lineChildXElement.Add(lineAttribute)
            lineAttribute = New XAttribute("italic", curLabel_T.LabelFont.Italic.ToString)
            lineChildXElement.Add(lineAttribute)
            lineAttribute = New XAttribute("underline", curLabel_T.LabelFont.Underline.ToString)
            lineChildXElement.Add(lineAttribute)
            lineAttribute = New XAttribute("r", curLabel_T.LabelForeColor.R.ToString)
            lineChildXElement.Add(lineAttribute)
            lineAttribute = New XAttribute("g", curLabel_T.LabelForeColor.G.ToString)
            lineChildXElement.Add(lineAttribute)
            lineAttribute = New XAttribute("b", curLabel_T.LabelForeColor.B.ToString)
            lineChildXElement.Add(lineAttribute)

            'Bezier curve control points
            If Not IsNothing(CtrlPt_tws) Then

                lineChildXElement = New XElement("bezierpoints")
                lineXElement.Add(lineChildXElement)

                ' CtrlPt_twa is indexed within the bounds of CtrlPt_tws, so the two arrays must
                ' have the same length.
                For i = 0 To UBound(CtrlPt_tws)

                    lineChildChildXElement = New XElement("point")
                    lineChildXElement.Add(lineChildChildXElement)

                    Dim tws, twa, bsp, awa, aws As Double
                    tws = CtrlPt_tws(i)
                    twa = CtrlPt_twa(i)
                    ' The boat speed comes from the given polar at this true wind; apparent angle
                    ' and speed are then computed from the true wind and that boat speed.
                    bsp = pol.Eval(tws, twa)
                    awa = JalneRel.WindCalculation.GetAWA(twa, tws, bsp)
                    aws = JalneRel.WindCalculation.GetAWS(twa, tws, bsp)

                    ' Rounding to one decimal means a written point usually does not give back the
                    ' exact true-wind control point when converted on reading.
                    lineAttribute = New XAttribute("aws", JalneRel.Misc.MathRound(aws, 1))
                    lineChildChildXElement.Add(lineAttribute)
                    lineAttribute = New XAttribute("awa", JalneRel.Misc.MathRound(awa, 1))
                    lineChildChildXElement.Add(lineAttribute)

                Next i

            End If

            GetXMLElement_AppWind = lineXElement

        Catch ex As Exception

            GetXMLElement_AppWind = Nothing

        End Try

    End Function

    ''' <summary>
    ''' Loads the settings and control points for this line from an apparent-wind file and redraws
    ''' it. Returns False if the name differs, the file has no lines, the line is not found or any
    ''' unhandled error occurs; only the last two are reported through eh. The interpolator must map
    ''' apparent wind speed and angle to boat speed, because it is called as Eval(aws, awa).
    ''' </summary>
    Public Function ReadLineFromApparentWindXMLFile(ByVal LineName_ As String, ByVal XMLFilePath_ As String, ByVal interpAppWind As clRadialBasisInterp2D) As Boolean

        Try

            'Check if the line name is correct
            If LineName_ <> LineName Then Return False

            'xml
            Dim Doc As XDocument
            Doc = XDocument.Load(XMLFilePath_)

            'Root
            Dim rt As XElement
            rt = Doc.Root

            'lines
            If Not rt.Elements("lines").Any Then Return False
            ' Both checks return False without a message, while a missing named line below throws
            ' and is reported.
            If Not rt.Elements("lines").Elements("line").Any Then Return False

            'get line process
            'line
            Dim ln As XElement
            Dim el As XElement

            Dim FoundLine As Boolean = False
            Dim labelColour As Color = Color.Black

            Dim labelSize As Single
            Dim labelStyle As FontStyle

            For Each ln In rt.Elements("lines").Elements("line")

                ' Elements with other names are skipped; a line element without a name attribute
                ' throws here and ends the whole read in the outer handler.
                If ln.Attribute("name").Value.ToString <> LineName Then Continue For

                'Line found!

                'get group
                Try
                    ' A missing group attribute throws on .Value and, like an empty group, gives
                    ' "Other".
                    strGroupName = ln.Attribute("group").Value.ToString
                    If strGroupName = "" Then strGroupName = "Other"
                Catch ex As Exception
                    strGroupName = "Other"
                End Try

                'get creation date
                Try
                    ' The older "creationdate" name takes priority over "datecreated". If neither
                    ' is present the current date is left as it is; only an unreadable value falls
                    ' back to the current time.
                    If ln.Elements("creationdate").Any Then
                        el = ln.Element("creationdate")
                        dtDateCreated = CDate(el.Attribute("val").Value)
                    ElseIf ln.Elements("datecreated").Any Then
                        el = ln.Element("datecreated")
                        dtDateCreated = CDate(el.Attribute("val").Value)
                    End If
                Catch ex As Exception
                    dtDateCreated = Now()
                End Try

                'get created by
                Try
                    ' If createdby is absent the previous value is kept; an element without val
                    ' resets it to empty.
                    If ln.Elements("createdby").Any Then
                        el = ln.Element("createdby")
                        strCreatedBy = el.Attribute("val").Value
                    End If
                Catch ex As Exception
                    strCreatedBy = ""
                End Try

                'get comments
                Try
                    If ln.Elements("comments").Any Then
                        el = ln.Element("comments")
                        strComments = modUtilities.HTMLToCharCodes(el.Attribute("val").Value)
                    End If
                Catch ex As Exception
                    strComments = ""
                End Try

                'get visible
                If ln.Elements("visible").Any Then

                    Try
                        el = ln.Element("visible")
                        Visible = CBool(el.Attribute("val").Value)
                    Catch ex As Exception
                        Visible = True
                    End Try

                Else

                    'selected
                    Try
                        el = ln.Element("selected")
                        Visible = CBool(el.Attribute("val").Value)
                    Catch ex As Exception
                        Visible = True
                    End Try

                End If

                'get the line colour
                Try
                    el = ln.Element("colour")
                    ' Alpha is forced to 255. If the element or any channel is missing or not an
                    ' integer, the colour comes from the line name through SailNameToColour, and
                    ' red is used if that also fails.
                    colour_ = Color.FromArgb(255, CInt(el.Attribute("R").Value), CInt(el.Attribute("G").Value), CInt(el.Attribute("B").Value))
                Catch ex As Exception

                    Try
                        colour_ = SailNameToColour(LineName)
                        If Not IsNothing(eh) Then eh.Message("Could not find colour for " & LineName & ".", CommonFilesUtil.clErrorHandling.MessageTypeEnum.Debugging)

                    Catch ex2 As Exception
                        If Not IsNothing(eh) Then eh.Message("Could not find colour for " & LineName & ". Set to red.", CommonFilesUtil.clErrorHandling.MessageTypeEnum.Debugging)
                        colour_ = Color.Red
                    End Try

                End Try

                'Get the labelfont

                Try
                    'labelfont
                    labelColour = Color.Black

                    ' If labelfont is missing, el is Nothing. The size read then fails quietly,
                    ' and the bold lookup throws into the outer handler, which sets 8.25 point
                    ' regular; the label colour stays black.
                    el = ln.Element("labelfont")

                    ' A failed parse leaves 0, which fails the 6 to 16 range check, so 8.25 is
                    ' used.
                    labelSize = 0
                    Try
                        labelSize = Xml.XmlConvert.ToSingle(el.Attribute("size").Value)
                    Catch ex As Exception
                        'Do nothing
                    End Try

                    'Ensure that label size is within accepted limits
                    If labelSize < 6 Or labelSize > 16 Then labelSize = 8.25

                    ' Style flags are added to Regular (0), and each flag at most once, so the sum
                    ' equals a bitwise Or; for example, bold and italic give 1 + 2 = 3.
                    labelStyle = FontStyle.Regular
                    If CBool(el.Attribute("bold").Value) Then labelStyle = labelStyle + FontStyle.Bold
                    If CBool(el.Attribute("italic").Value) Then labelStyle = labelStyle + FontStyle.Italic
                    If CBool(el.Attribute("underline").Value) Then labelStyle = labelStyle + FontStyle.Underline

                    ' The r/g/b colour is optional; if r exists but another channel is missing or
                    ' invalid, the black set above is kept.
                    If el.Attributes("r").Any Then

                        Try
                            labelColour = Color.FromArgb(255, CInt(el.Attribute("r").Value), CInt(el.Attribute("g").Value), CInt(el.Attribute("b").Value))
                        Catch ex As Exception
                            'Do nothing - default to black
                        End Try

                    End If

                Catch ex As Exception

                    'Default label parameters
                    labelSize = 8.25
                    labelStyle = FontStyle.Regular

                End Try

                Try
                    'Work points : base TWS/TWA
                    'Work out the TW data for the control point in question, using a 
                    'selected appwind grid interpolator

                    Dim ln_awa As Double
                    Dim ln_aws As Double
                    Dim ln_bsp As Double
                    Dim ln_tws As Double
                    Dim ln_twa As Double

                    ' The arrays are cleared before validation, so a line with fewer than three
                    ' points has no control points after the read fails.
                    CtrlPt_tws = Nothing
                    CtrlPt_twa = Nothing
                    'bezierpoints

                    If Not (ln.Elements("bezierpoints").Any AndAlso ln.Element("bezierpoints").Elements("point").Any) OrElse ln.Element("bezierpoints").Elements("point").Count < 3 Then Throw New Exception("No points or less then three points found for the Bezier curve. Unable to generate the shapes.")

                    ' Fewer than three points throws to the outer handler, which reports it and
                    ' returns False, but the settings already read above stay applied.
                    For Each el In ln.Element("bezierpoints").Elements("point")

                        ln_awa = Xml.XmlConvert.ToDouble(el.Attribute("awa").Value)
                        ln_aws = Xml.XmlConvert.ToDouble(el.Attribute("aws").Value)
                        ' The interpolator gives the boat speed for this apparent wind; true wind
                        ' speed and angle are then recovered from the apparent pair and boat
                        ' speed, which reverses the conversion in GetXMLElement_AppWind.
                        ln_bsp = interpAppWind.Eval(ln_aws, ln_awa)

                        ' Both arrays grow by one for each point, and CtrlPt_twa is resized to the
                        ' new upper bound of CtrlPt_tws so they stay the same length; after the
                        ' third point both run from 0 to 2.
                        If IsNothing(CtrlPt_tws) Then
                            ReDim CtrlPt_tws(0)
                        Else
                            ReDim Preserve CtrlPt_tws(CtrlPt_tws.Length)
                        End If

                        ReDim Preserve CtrlPt_twa(UBound(CtrlPt_tws))
                        ln_tws = JalneRel.WindCalculation.GetTWS(ln_awa, ln_aws, ln_bsp)
                        ln_twa = JalneRel.WindCalculation.GetTWA(ln_awa, ln_aws, ln_bsp)
                        ' Rounding to one decimal matches the precision written by
                        ' GetXMLElement_AppWind.
                        CtrlPt_tws(UBound(CtrlPt_tws)) = JalneRel.Misc.MathRound(ln_tws, 1)
                        CtrlPt_twa(UBound(CtrlPt_twa)) = JalneRel.Misc.MathRound(ln_twa, 1)

                    Next

                Catch ex As Exception

                    ' Rethrowing passes any parse or conversion failure to the outer handler, so a
                    ' single bad point fails the whole read.
                    Throw ex

                End Try

                'linepattern
                Try
                    el = ln.Element("linepattern")
                    ' The name written by LinePattern.ToString is parsed back into LineStyle; a
                    ' missing or unknown name gives Solid.
                    LinePattern = DirectCast(EnumObject.Parse(GetType(LineStyle), el.Attribute("val").Value.ToString), LineStyle)
                Catch ex As Exception
                    LinePattern = LineStyle.Solid
                End Try

                'linewidth
                Try
                    el = ln.Element("linewidth")
                    ' XmlConvert reads culture-invariant numbers; a missing or unreadable width
                    ' becomes 2.
                    LineWidth = Xml.XmlConvert.ToSingle(el.Attribute("val").Value)
                Catch ex As Exception
                    LineWidth = 2
                End Try

                'Found line in file, carry on
                FoundLine = True

                ' Only the first element with a matching name is used.
                Exit For

            Next

            If Not FoundLine Then Throw New Exception("Line " & strLineName & " not found in XML file.")

            'All the parameters read from the file - update settings

            'BezierControlPoints
            DrawBezierControlPoints()

            'Draw the bezier curve
            DrawBezierCurve(bStraightLine)

            ' The label is positioned only after the control points and curve are redrawn
            ' (straight if bStraightLine), and is then given the style, size and colour read
            ' above.
            SetLabelPosition(50)

            SetLabelFont(labelStyle, labelSize)
            LabelColour = labelColour

            'Get the file location
            Try
                ' A file that holds only this line becomes its path. In a file with several lines,
                ' the path becomes the same folder plus the line name; reading line Main from a
                ' multi-line file in folder D gives D\Main.xml.
                If rt.Element("lines").Elements("line").Count = 1 Then
                    Me.XMLFilePath = XMLFilePath_
                Else
                    'Not the only line in the document
                    'Change the location to the file the line was originally read from
                    Dim PathName As String
                    PathName = Path.GetDirectoryName(XMLFilePath_)
                    Me.XMLFilePath = PathName & "\" & Me.LineName & ".xml"
                End If
            Catch ex As Exception
                'Do nothing if fails to obtain file path
            End Try

            'And return true if successful
            Return True

        Catch ex As Exception
            ' The error is reported only if eh is attached, and False is returned; settings read
            ' before the failure are not rolled back.
            If Not IsNothing(eh) Then eh.Message("Error while reading " & XMLFilePath_ & ": " & ex.Message, CommonFilesUtil.clErrorHandling.MessageTypeEnum.Error)
            Return False
        End Try

    End Function

#Region "Drawing Transform Data Shapes"

    ''' <summary>
    ''' The main menu is refreshed on every call, just before it is shown at location in control's
    ''' coordinates.
    ''' </summary>
    Public Sub ShowContextMenu(ByVal control As Control, ByVal location As Point)

        Call UpdateContextMenuMain()
        ctxMenuMain.Show(control, location)

    End Sub

    ''' <summary>
    ''' Opens the modal transform dialog with its events wired to the TransformShape handlers, so
    ''' the line changes while the dialog is open; apparent-wind and target lines are excluded.
    ''' </summary>
    Public Sub ShowTransformShapeDialog()

        If IsApparentOrTargetLine Then Exit Sub

        Dim dlg As frmTransformObject
        dlg = New frmTransformObject

        AddHandler dlg.Transform_TranslateTWS, AddressOf TransformShape_TranslateTWS
        AddHandler dlg.Transform_TranslateTWA, AddressOf TransformShape_TranslateTWA
        AddHandler dlg.Transform_BeforeStretchRotate, AddressOf TransformShape_BeforeStretchRotate
        AddHandler dlg.Transform_StretchTWS, AddressOf TransformShape_StretchTWS
        AddHandler dlg.Transform_StretchTWA, AddressOf TransformShape_StretchTWA
        AddHandler dlg.Transform_Rotate, AddressOf TransformShape_Rotate
        AddHandler dlg.Transform_Reset, AddressOf TransformShape_Reset

        dlg.Initialize()

        ' Both snapshots must be taken before ShowDialog, because the handlers change the line
        ' while it is open. The first has its shape centre computed for stretching and rotating;
        ' the second is restored on cancel or pushed to undo on accept.
        BeforeStretchRotateState = GetState.Clone
        BeforeStretchRotateState.ComputeShapeCentre()

        BeforeTransformInitState = GetState.Clone

        ' Cancel restores the snapshot and discards every transform made in the dialog; any other
        ' result records the snapshot for undo and raises NeedsSaving.
        If dlg.ShowDialog() = DialogResult.Cancel Then
            ApplyState(BeforeTransformInitState)
        Else
            'Save initial state and setup redo function
            RaiseEvent AddToUndoActionStack(BeforeTransformInitState)
            RaiseEvent NeedsSaving()
        End If

        ' Removing the handlers after the dialog closes removes the dialog's references to this
        ' line's methods.
        RemoveHandler dlg.Transform_TranslateTWS, AddressOf TransformShape_TranslateTWS
        RemoveHandler dlg.Transform_TranslateTWA, AddressOf TransformShape_TranslateTWA
        RemoveHandler dlg.Transform_BeforeStretchRotate, AddressOf TransformShape_BeforeStretchRotate
        RemoveHandler dlg.Transform_StretchTWS, AddressOf TransformShape_StretchTWS
        RemoveHandler dlg.Transform_StretchTWA, AddressOf TransformShape_StretchTWA
        RemoveHandler dlg.Transform_Rotate, AddressOf TransformShape_Rotate
        RemoveHandler dlg.Transform_Reset, AddressOf TransformShape_Reset

        dlg.Close()
        dlg.Dispose()

    End Sub

#End Region

    ''' <summary>
    ''' Divides every TWS control point by coeff and leaves TWA unchanged, then redraws the curve
    ''' and resets the label; coeff 1.25 turns a point at 10 into 8. A coeff of 0 does not throw for
    ''' Double division but gives infinity, or NaN for a zero point. Any failure is swallowed, and
    ''' NeedsSaving is then not raised.
    ''' </summary>
    Public Sub ApplyTwsCorrection(ByVal coeff As Double)

        Try

            ' With no control points there is nothing to scale, and the line is not marked as
            ' needing saving.
            If IsNothing(CtrlPt_tws) Then Exit Sub

            For i = 0 To UBound(CtrlPt_tws)
                CtrlPt_tws(i) /= coeff
            Next

            DrawBezierCurve(bStraightLine)
            ResetLabelPosition()

            RaiseEvent NeedsSaving()

        Catch ex As Exception
            'Does not do anything about errors - just catches them
        End Try

    End Sub

End Class

End Namespace
