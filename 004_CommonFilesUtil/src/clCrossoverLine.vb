' Holds the display and metadata properties of one named line, plus an optional list of control
' points given as paired tws and twa values, and fills them from an XML file.
' ReadLinePropertiesFromXMLFile opens the file, finds every BoatSailClass element whose name
' attribute equals this line's name, and hands each one to FromXML. FromXML reads each property
' separately and falls back to a default when a property cannot be read. Only a missing or short
' control point list makes it fail. The file path stored after a read decides where this line's
' properties belong.
Imports System.IO

Public Class clCrossoverLine

    Protected strLineName As String = ""
    Protected strGroupName As String = ""
    Protected tpType As ElementOrLineType = ElementOrLineType.Reef
    Protected bVisible As Boolean = True
    Protected colour_ As Color

    Protected strCreatedBy As String = ""
    Protected dtDateCreated As Date
    Protected strAlias As String = ""
    Protected strComments As String = ""

    Public XMLFilePath As String = ""
    Public CtrlPt_tws As Double() = Nothing
    Public CtrlPt_twa As Double() = Nothing
    Protected bStraightLine As Boolean = False

    Public Sub New(LineName As String, GroupName_ As String, LineType_ As ElementOrLineType, LineColour As Color,
                   bStraightLine_ As Boolean, CreatedBy_ As String, DateCreated_ As Date, Comments_ As String,
                   XMLFilePath_ As String)
        dtDateCreated = DateCreated_
        strCreatedBy = CreatedBy_
        XMLFilePath = XMLFilePath_
        strLineName = LineName
        ' IIf evaluates both branches and returns Object; an empty group name is stored as
        ' "<None>", the same rule the GroupName setter applies.
        strGroupName = IIf(GroupName_ <> "", GroupName_, "<None>")
        tpType = LineType_
        colour_ = LineColour
        strComments = Comments_
        bStraightLine = bStraightLine_
    End Sub

    Public ReadOnly Property LineName As String
        Get
            Return strLineName
        End Get
    End Property

    ''' <summary>
    ''' strAlias holds several sail names separated by tabs; the match is exact and case-sensitive,
    ''' and an empty alias list or empty query gives False.
    ''' </summary>
    Public ReadOnly Property HasAlias(SailName As String) As Boolean
        Get
            If strAlias = "" Then
                Return False
            ElseIf SailName = "" Then
                Return False
            Else
                Dim sArr() As String = Split(strAlias, vbTab)
                Return sArr.Contains(SailName)
            End If
        End Get
    End Property

    Public Property Type As ElementOrLineType
        Get
            Return tpType
        End Get
        Set(ByVal value As ElementOrLineType)
            tpType = value
        End Set
    End Property

    Public Property GroupName As String
        Get
            Return strGroupName
        End Get
        Set(ByVal value As String)
            If value = "" Then
                strGroupName = "<None>"
            Else
                strGroupName = value
            End If
        End Set
    End Property

    Public Property StraightLine As Boolean
        Get
            Return bStraightLine
        End Get
        Set(ByVal value As Boolean)
            bStraightLine = value
        End Set
    End Property

    Public Overridable Property Colour As Color
        Get
            Return colour_
        End Get
        Set(ByVal value As Color)
            colour_ = value
        End Set
    End Property

    Public Property CreatedBy As String
        Get
            Return strCreatedBy
        End Get
        Set(ByVal value As String)
            strCreatedBy = value
        End Set
    End Property

    Public Property DateCreated As Date
        Get
            Return dtDateCreated
        End Get
        Set(ByVal value As Date)
            dtDateCreated = value
        End Set
    End Property

    Public Property Comments As String
        Get
            Return strComments
        End Get
        Set(ByVal value As String)
            strComments = value
        End Set
    End Property

    Public Overridable Property Visible As Boolean
        Get
            Return bVisible
        End Get
        Set(ByVal value As Boolean)
            bVisible = value
        End Set
    End Property

    Public Function ReadLinePropertiesFromXMLFile(LineName_ As String, XMLFilePath_ As String, ByRef err As String) As Boolean
        ' Control points are read by default.
        Return ReadLinePropertiesFromXMLFile(LineName_, XMLFilePath_, True, err)
    End Function

    Public Function ReadLinePropertiesFromXMLFile(LineName_ As String, XMLFilePath_ As String, bReadControlPoints As Boolean, ByRef err As String) As Boolean

        err = ""
        ' A call for a different line name returns True without touching the file or any field.
        If strLineName <> LineName_ Then
            Return True
        End If
        Dim xDoc As XDocument, xRoot As XElement, xEle As XElement
        Dim bFound As Boolean = False
        Try
            xDoc = XDocument.Load(XMLFilePath_)
            xRoot = xDoc.Root

            ' Boat - Sail Classes
            If Not xRoot.Elements("BoatSailClasses").Any Then
                err = "No Boat-Sail Classes specified in " & Path.GetFileName(XMLFilePath_) & "!"
                Return False
            End If
            ' Both checks give the same message, so a missing container and an empty container are
            ' reported alike.
            If Not xRoot.Element("BoatSailClasses").Elements("BoatSailClass").Any Then
                err = "No Boat-Sail Classes specified in " & Path.GetFileName(XMLFilePath_) & "!"
                Return False
            End If

            For Each xEle In xRoot.Element("BoatSailClasses").Elements("BoatSailClass")
                ' Every element whose name matches is read in document order, so with duplicate
                ' names the later element's values win. An element without a name attribute raises
                ' an exception here, which the outer Catch turns into err.
                If xEle.Attribute("name").Value <> strLineName Then Continue For
                If Not FromXML(xEle, bReadControlPoints, err) Then Throw New Exception(err)
                bFound = True

            Next

            ' The Exception is only a way to reach the outer Catch, which returns False with this
            ' text in err.
            If Not bFound Then Throw New Exception("No data was found for line " & strLineName & " in the xml file!")

            Try
                ' With more than one class in the file, saving must not overwrite the shared file,
                ' so the path moves to a file named after the line in the same folder. For
                ' example, "lines\all.xml" holding three classes and line "A" gives "lines\A.xml".
                If xRoot.Element("BoatSailClasses").Elements("BoatSailClass").Count = 1 Then
                    XMLFilePath = XMLFilePath_
                Else
                    ' this is the case when the file contains properties of more than one lines. Thus, after saving, a separate file will be created for this line.
                    XMLFilePath = Path.GetDirectoryName(XMLFilePath_) & "\" & strLineName & ".xml"
                End If
            Catch ex As Exception

            End Try

            Return True
        Catch ex As Exception
            err = ex.Message
            Return False
        End Try

    End Function

    Public Function FromXML(xEl As XElement, bReadControlPoints As Boolean, ByRef err As String) As Boolean

        Try
            If IsNothing(xEl) Then
                err = "The xml element was nothing."
                Return False
            End If

            Dim el As XElement
            Try
                ' A missing group attribute, an empty one, or any read error all store "<None>".
                If xEl.Attributes("group").Any Then strGroupName = xEl.Attribute("group").Value Else strGroupName = "<None>"
                If strGroupName = "" Then strGroupName = "<None>"
            Catch ex As Exception
                strGroupName = "<None>"
            End Try

            ' Type is reset first, so it stays NotSet unless the type attribute matches an enum
            ' name, compared without regard to case.
            Type = ElementOrLineType.NotSet
            Try
                If xEl.Attributes("type").Any Then
                    Dim stp As String = xEl.Attribute("type").Value
                    For Each pt As ElementOrLineType In [Enum].GetValues(GetType(ElementOrLineType))
                        If pt.ToString.ToLower = stp.ToLower Then Type = pt : Exit For
                    Next
                End If
            Catch ex As Exception

            End Try

            ' Both spellings of the element name are accepted. If neither is present, the existing
            ' date is kept; an unparsable value becomes the current time.
            Try
                If xEl.Elements("DateCreated").Any Then
                    el = xEl.Element("DateCreated")
                    dtDateCreated = CDate(el.Attribute("value").Value)
                ElseIf xEl.Elements("datecreated").Any Then
                    el = xEl.Element("datecreated")
                    dtDateCreated = CDate(el.Attribute("value").Value)
                End If
            Catch ex As Exception
                dtDateCreated = Now
            End Try

            Try
                If xEl.Elements("createdby").Any Then
                    el = xEl.Element("createdby")
                    strCreatedBy = HTMLToCharCodes(el.Attribute("value").Value)
                End If
            Catch ex As Exception
                strCreatedBy = ""
            End Try

            Try
                If xEl.Elements("comments").Any Then
                    el = xEl.Element("comments")
                    strComments = HTMLToCharCodes(el.Attribute("value").Value)
                End If
            Catch ex As Exception
                strComments = ""
            End Try

            ' Visible is set through the Overridable property, so a derived class's setter runs.
            ' Text that CBool rejects falls back to True, and with no element the current value is
            ' kept.
            If xEl.Elements("visible").Any Then
                Try
                    el = xEl.Element("visible")
                    Visible = CBool(el.Attribute("value").Value)
                Catch ex As Exception
                    Visible = True
                End Try
            ElseIf xEl.Elements("Visible").Any Then
                Try
                    el = xEl.Element("Visible")
                    Visible = CBool(el.Attribute("value").Value)
                Catch ex As Exception
                    Visible = True
                End Try
            End If

            ' Alpha is fixed at 255. A missing colour element or a missing channel attribute
            ' raises an exception, so the colour falls back first to one derived from the line
            ' name, then to red.
            Try
                el = xEl.Element("colour")
                colour_ = Color.FromArgb(255, CInt(el.Attribute("red").Value), CInt(el.Attribute("green").Value), CInt(el.Attribute("blue").Value))
            Catch ex As Exception
                'The sail colour was not found, try to get it based on the sail name
                Try
                    colour_ = SailNameToColour(strLineName)
                Catch exC As Exception
                    colour_ = Color.Red
                End Try
            End Try

            Try
                ' Any missing element, missing attribute or unparsable value leaves bStraightLine
                ' unchanged.
                bStraightLine = CBool((From el2 In xEl.Elements("LineType") Select el2).FirstOrDefault().Attributes("value").FirstOrDefault().Value)
            Catch ex As Exception

            End Try

            If bReadControlPoints Then
                Try
                    'Read the control point data
                    CtrlPt_tws = Nothing : CtrlPt_twa = Nothing
                    ' Fewer than three CtrlPt elements makes FromXML return False with this
                    ' message through the outer Catch.
                    If Not xEl.Elements("CtrlPts").Any OrElse Not xEl.Element("CtrlPts").Elements("CtrlPt").Any OrElse xEl.Element("CtrlPts").Elements("CtrlPt").Count < 3 Then
                        Throw New Exception("At least 3 control points are needed to create a simple closed line.")
                    End If

                    For Each el In xEl.Element("CtrlPts").Elements("CtrlPt")
                        If IsNothing(CtrlPt_tws) Then
                            ReDim CtrlPt_tws(0)
                        Else
                            ' Grows tws by one slot per point; twa is then resized to the same
                            ' upper bound, so index i in both arrays always describes the same
                            ' point.
                            ReDim Preserve CtrlPt_tws(CtrlPt_tws.Length - 1 + 1) ' preserve control points
                        End If
                        ReDim Preserve CtrlPt_twa(UBound(CtrlPt_tws))

                        ' XmlConvert parses with invariant culture, so the file must use a period
                        ' as the decimal separator whatever the machine's locale.
                        CtrlPt_tws(UBound(CtrlPt_tws)) = System.Xml.XmlConvert.ToDouble(el.Attribute("tws").Value)
                        CtrlPt_twa(UBound(CtrlPt_twa)) = System.Xml.XmlConvert.ToDouble(el.Attribute("twa").Value)

                    Next el

                Catch ex As Exception
                    Throw ex
                End Try
            End If
            Return True
        Catch ex As Exception
            err = ex.Message
            Return False
        End Try

    End Function

End Class
