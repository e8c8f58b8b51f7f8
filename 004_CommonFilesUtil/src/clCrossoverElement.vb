' Holds one crossover element: a closed Bezier outline over TWS and TWA built from two parallel
' control-point arrays, along with its name, group, type, colour, aliases, sail area, weight and
' comments. Outlines come in through CreateNewElement or through ReadElementPropertiesFromXMLFile,
' which finds the matching savedelement and passes it to FromXML. They go out through ToXml, which
' writes the layout FromXML reads. The containment and coverage methods take a prebuilt polygon or
' build one with GetBezierCurvePoints, then test points with Geometry.PointIsInsidePolygon, using
' a flag that says whether X is TWA or TWS. IsAboveTwsRange and IsBelowTwsRange cache polygons
' that ResetAboveBelowTwsRangeShape must clear after the outline changes.
Imports CommonFilesUtil.JalneRel
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System.Xml.Linq
Imports System.IO
Imports System.Math
Imports Microsoft.VisualBasic

Public Class clCrossoverElement
    ''' <summary>
    ''' Path of the file the element belongs to. ReadElementPropertiesFromXMLFile sets it,
    ''' CreateNewElement clears it and RenameElement rewrites it.
    ''' </summary>
    Public XMLFilePath As String = ""
    ''' <summary>
    ''' Parallel with CtrlPt_twa: index i of both arrays is one control point. The methods here read
    ''' CtrlPt_twa at the indices of CtrlPt_tws, so the two arrays must be the same length.
    ''' </summary>
    Public CtrlPt_tws() As Double = Nothing   'bezier curves control points
    Public CtrlPt_twa() As Double = Nothing    'bezier curves control points
    ''' <summary>
    ''' Clone deep-copies this array. The geometry methods in this class regenerate curve points
    ''' through GetBezierCurvePoints and do not read it.
    ''' </summary>
    Public AllPoints() As PointF = Nothing    'points in bezier

    Protected strElementName As String = ""
    Protected strGroupName As String = ""
    ''' <summary>
    ''' The constructor overwrites this default. FromXML resets it to NotSet before matching the
    ''' elementtype attribute.
    ''' </summary>
    Protected tpType As modCrossoverUtilities.ElementOrLineType = modCrossoverUtilities.ElementOrLineType.Sail
    Protected bVisible As Boolean = True
    Protected colour_ As Color

    Protected strCreatedBy As String = ""
    Protected dtDateCreated As Date

    Protected strAlias As String = "" 'string of sail names; seperated by chDelimeter2
    Protected dblSailArea As Double = 0
    ''' <summary>
    ''' FromXML replaces any unit string that is neither the metric nor the imperial constant with
    ''' the metric one.
    ''' </summary>
    Protected strSailAreaUnits As String = modCrossoverUtilities.strSqUnits_Metric
    Protected strComments As String = ""
    Protected dblSailWeightKg As Double = 0

    ''' <summary>
    ''' When true, the class's own curve generation passes 0 instead of 0.5 to the Bezier builder.
    ''' It is saved and loaded as the straightLine element.
    ''' </summary>
    Protected bStraightLine As Boolean = False

    'position and visibility in views
    Protected bControlPointLabelsVisible As Boolean = False


    ''' <summary>
    ''' Colour, aliases, area, units, weight and comments are assigned through their property
    ''' setters. Overrides in derived classes therefore run during construction, and the alias
    ''' string gets normalised. An empty group name becomes strDefaultGroupName.
    ''' </summary>
    Public Sub New(ByVal ElementName As String, ByVal GroupName_ As String,
                      ByVal ElementType_ As modCrossoverUtilities.ElementOrLineType,
                      ByVal ElementColour As Color,
                      ByVal bStraightLine_ As Boolean,
                      ByVal CreatedBy_ As String,
                      ByVal DateCreated_ As Date,
                      ByVal Alias_ As String,
                      ByVal SailArea_ As Double,
                      ByVal SailAreaUnits_ As String,
                      ByVal SailWeightKg_ As Double,
                      ByVal Comments_ As String,
                      ByVal XMLFilePath_ As String)
        dtDateCreated = DateCreated_
        strCreatedBy = CreatedBy_
        Me.XMLFilePath = XMLFilePath_
        Me.strElementName = ElementName
        strGroupName = CStr(IIf(GroupName_ <> "", GroupName_, modCrossoverUtilities.strDefaultGroupName))
        tpType = ElementType_
        Me.Colour = ElementColour
        AliasNamesString = Alias_
        SailArea = SailArea_
        SailAreaUnits = SailAreaUnits_
        SailWeightKg = SailWeightKg_
        Comments = Comments_
        Me.bStraightLine = bStraightLine_
    End Sub

    ''' <summary>
    ''' Makes a deep copy: the control-point and AllPoints arrays are copied element by element, so
    ''' edits to the clone do not reach this instance. Visibility and the label flag are copied
    ''' after construction because the constructor does not take them. The cached above/below
    ''' polygons start empty in the clone and are rebuilt on first use.
    ''' </summary>
    Public Function Clone() As clCrossoverElement
        Dim xEl As New clCrossoverElement(strElementName, strGroupName, Me.Type, colour_, bStraightLine, strCreatedBy, dtDateCreated, AliasNamesString,
                                          SailArea, SailAreaUnits, SailWeightKg, Comments, Me.XMLFilePath)
        If Not IsNothing(CtrlPt_tws) Then
            ReDim xEl.CtrlPt_tws(UBound(CtrlPt_tws))
            ' CtrlPt_twa is sized and walked using the bound of CtrlPt_tws, so the copy relies on
            ' both arrays having the same length.
            ReDim xEl.CtrlPt_twa(UBound(CtrlPt_tws))
            For i As Integer = 0 To UBound(CtrlPt_tws)
                xEl.CtrlPt_tws(i) = CtrlPt_tws(i)
                xEl.CtrlPt_twa(i) = CtrlPt_twa(i)
            Next i
        End If

        If Not IsNothing(AllPoints) Then
            ReDim xEl.AllPoints(UBound(AllPoints))
            For j As Integer = 0 To UBound(AllPoints)
                xEl.AllPoints(j) = New PointF(AllPoints(j).X, AllPoints(j).Y)
            Next j
        End If

        xEl.bVisible = bVisible
        xEl.bControlPointLabelsVisible = bControlPointLabelsVisible
        Return xEl
    End Function

    Public ReadOnly Property ElementName As String
        Get
            Return strElementName
        End Get
    End Property

    ''' <summary>
    ''' Default property, so an element can be indexed by a sail name, as in el(name). It matches
    ''' whole alias entries after splitting on chDelimeter2: with aliases A and AB stored, el("A")
    ''' is True but el("B") is False. An empty name or an empty alias string gives False.
    ''' </summary>
    Default Public ReadOnly Property HasAlias(ByVal SailName As String) As Boolean
        Get
            'returns true if this element has an alias with name SailName

            If strAlias = "" Then Return False
            If SailName = "" Then Return False
            Dim strs() As String = Split(strAlias, modUtilities.chDelimeter2)
            Return strs.Contains(SailName)
        End Get
    End Property

    Public Property StraightLine As Boolean
        Get
            Return bStraightLine
        End Get
        Set(value As Boolean)
            bStraightLine = value
        End Set
    End Property

    Public Property GroupName As String
        Get
            Return strGroupName
        End Get
        Set(value As String)
            If value = "" Then
                strGroupName = modCrossoverUtilities.strDefaultGroupName
            Else
                strGroupName = value
            End If
        End Set
    End Property

    Public Overloads Property Type() As modCrossoverUtilities.ElementOrLineType
        Get
            Return tpType
        End Get
        Set(ByVal value As modCrossoverUtilities.ElementOrLineType)
            tpType = value
        End Set
    End Property


    Public Overridable Overloads Property Colour() As Color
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
        Set(value As String)
            strCreatedBy = value
        End Set
    End Property

    Public Property DateCreated As Date
        Get
            Return dtDateCreated
        End Get
        Set(value As Date)
            dtDateCreated = value
        End Set
    End Property

    ''' <summary>
    ''' True whenever the alias string is non-empty, because AliasNames returns Nothing only for an
    ''' empty string.
    ''' </summary>
    Public ReadOnly Property HasAliases As Boolean
        Get
            Return Not IsNothing(AliasNames)
        End Get
    End Property

    ''' <summary>
    ''' The setter turns every chDelimeter1 into chDelimeter2 and trims a leading or trailing
    ''' delimiter. Both separators are accepted on input, but only chDelimeter2 is stored. An empty
    ''' value is stored unchanged.
    ''' </summary>
    Public Property AliasNamesString() As String
        Get
            Return strAlias
        End Get
        Set(ByVal value As String)
            strAlias = value
            If strAlias = "" Then Return

            While strAlias.Contains(modUtilities.chDelimeter1)
                strAlias = strAlias.Replace(modUtilities.chDelimeter1, modUtilities.chDelimeter2)
            End While
            strAlias = modUtilities.RemoveFirstLastSpecialCharacter(strAlias, modUtilities.chDelimeter2)
        End Set
    End Property

    ''' <summary>
    ''' Merges a chDelimeter2-separated list into the stored aliases. Union keeps the existing order
    ''' followed by new names not already present; Distinct and the empty-string filter then drop
    ''' repeats and blanks. For example, existing A,B plus new B,,C gives A,B,C. When nothing is
    ''' stored yet, the string goes through the AliasNamesString setter instead, so chDelimeter1 is
    ''' also converted on that path.
    ''' </summary>
    Public Sub AddAliasNamesString(ByVal strNewAlias As String)
        If strNewAlias = "" Then Return
        If strAlias = "" Then
            AliasNamesString = strNewAlias
        Else
            Dim Aliases As New List(Of String)
            If Not IsNothing(AliasNames) Then Aliases.AddRange(AliasNames)

            Dim aliasesNew As New List(Of String)
            aliasesNew.AddRange(Split(strNewAlias, modUtilities.chDelimeter2))

            aliasesNew = Aliases.Union(aliasesNew).ToList
            aliasesNew = aliasesNew.Distinct.ToList
            aliasesNew = aliasesNew.Where(Function(a As String) a <> "").ToList
            strAlias = String.Join(modUtilities.chDelimeter2, aliasesNew)
        End If
    End Sub

    ''' <summary>
    ''' Removes every entry equal to al. A whole-string match clears the list at once. The Contains
    ''' test is only a substring shortcut; the rebuild compares whole entries, so removing A from
    ''' A,AB keeps AB. Remaining entries are rejoined in their original order with chDelimeter2.
    ''' </summary>
    Public Sub RemoveAlias(ByVal al As String)
        If al = "" Then
            Exit Sub
        ElseIf strAlias = al Then
            strAlias = ""
            Exit Sub
        End If

        If Not strAlias.Contains(al) Then Return

        Dim strs() As String = AliasNames
        strAlias = ""
        For i As Integer = 0 To UBound(strs)
            If strs(i) <> al Then
                strAlias = strAlias & IIf(strAlias = "", "", modUtilities.chDelimeter2) & strs(i)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Appends one name, then drops empty strings and duplicates through the modUtilities helpers
    ''' before rejoining with chDelimeter2. Adding a name that is already present leaves the same
    ''' set of names. An empty al is ignored, and an empty list simply takes al as its only entry.
    ''' </summary>
    Public Sub AddAlias(ByVal al As String)
        'adds alias with name al
        If al = "" Then
            Exit Sub
        ElseIf strAlias = "" Then
            strAlias = al
            Exit Sub
        End If

        Dim strs() As String = AliasNames
        If IsNothing(strs) Then
            ReDim strs(0)
            strs(0) = al
        Else
            ' Growing to strs.Length adds exactly one slot at the end, which receives the new
            ' name.
            ReDim Preserve strs(strs.Length)
            strs(UBound(strs)) = al
        End If

        strs = modUtilities.StringArray_RemoveEmptyString(strs)
        strs = modUtilities.StringArray_RemoveDuplicates(strs)

        strAlias = ""
        For i As Integer = 0 To UBound(strs)
            strAlias = strAlias & IIf(strAlias = "", "", modUtilities.chDelimeter2) & strs(i)
        Next

    End Sub

    ''' <summary>
    ''' Returns Nothing rather than an empty array when no aliases are stored. HasAliases and
    ''' AddAliasNamesString test for Nothing.
    ''' </summary>
    Public ReadOnly Property AliasNames As String()
        Get
            If strAlias = "" Then Return Nothing
            Return Split(strAlias, modUtilities.chDelimeter2)
        End Get
    End Property

    Public Overridable Property SailArea() As Double
        Get
            Return dblSailArea
        End Get
        Set(ByVal value As Double)
            dblSailArea = value
        End Set
    End Property

    Public Overridable Property SailAreaUnits() As String
        Get
            Return strSailAreaUnits
        End Get
        Set(ByVal value As String)
            strSailAreaUnits = value
        End Set
    End Property

    Public Overridable Property SailWeightKg() As Double
        Get
            Return dblSailWeightKg
        End Get
        Set(ByVal value As Double)
            dblSailWeightKg = value
        End Set
    End Property

    Public Property Comments() As String
        Get
            Return strComments
        End Get
        Set(ByVal value As String)
            strComments = value
        End Set
    End Property

    Public Overridable Property Visible() As Boolean
        Get
            Return bVisible
        End Get
        Set(ByVal value As Boolean)
            bVisible = value
        End Set
    End Property

    ''' <summary>
    ''' Replaces the outline. At least three TWS control points are required; otherwise it returns
    ''' False with err set. The arrays are stored by reference, so later changes to the caller's
    ''' arrays change this element. The creation date becomes Now and XMLFilePath is cleared,
    ''' leaving the element without a file until one is set.
    ''' </summary>
    Public Overridable Function CreateNewElement(ByVal BezierCtrlPtsTWS_() As Double, ByVal BezierCtrlPtsTWA_() As Double,
                                                 ByVal bStraightLine_ As Boolean, ByRef err As String) As Boolean
        'create a new sail with bezier control points defined by BezierCtrlPtsTWS_ and BezierCtrlPtsTWA_
        CreateNewElement = True
        Try
            err = ""
            If IsNothing(BezierCtrlPtsTWS_) OrElse BezierCtrlPtsTWS_.Length < 3 Then
                err = "Not enough bezier control points"
                Return False
            End If

            dtDateCreated = Now
            Me.XMLFilePath = ""

            Me.CtrlPt_tws = BezierCtrlPtsTWS_
            Me.CtrlPt_twa = BezierCtrlPtsTWA_
            bStraightLine = bStraightLine_
            Exit Function
        Catch ex As Exception
            err = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Replaces every occurrence of the old name inside XMLFilePath with the new one, then stores
    ''' the new name. If Replace throws, the path is cleared. This happens when the current name is
    ''' empty, since String.Replace rejects an empty search value, or when the path is Nothing.
    ''' </summary>
    Public Overridable Sub RenameElement(ByVal NewElementName As String)
        Dim tmpName As String = strElementName
        Try
            XMLFilePath = XMLFilePath.Replace(strElementName, NewElementName)
        Catch ex As Exception
            XMLFilePath = ""
        End Try
        strElementName = NewElementName
    End Sub

    ''' <summary>
    ''' Packs the control points into PointF, with X as TWA and Y as TWS when bXisTWA is True, or
    ''' the reverse. It passes them to Bezier.Get2DBezierClosedCurve with numPts and 0 for straight
    ''' lines or 0.5 otherwise. The flag comes from the parameter, not the field; callers in this
    ''' class pass the field. Returns Nothing when there are no control points.
    ''' </summary>
    Public Function GetBezierCurvePoints(ByVal numPts As Integer, ByVal bXisTWA As Boolean, ByVal bStraightLine_ As Boolean) As PointF()
        If IsNothing(CtrlPt_tws) Then Return Nothing
        Dim ptsf(UBound(CtrlPt_tws)) As PointF

        For i As Integer = 0 To UBound(CtrlPt_tws)
            If bXisTWA Then
                ptsf(i).X = CSng(CtrlPt_twa(i))
                ptsf(i).Y = CSng(CtrlPt_tws(i))
            Else
                ptsf(i).X = CSng(CtrlPt_tws(i))
                ptsf(i).Y = CSng(CtrlPt_twa(i))
            End If
        Next

        Return Bezier.Get2DBezierClosedCurve(ptsf, numPts, CDbl(IIf(bStraightLine_, 0, 0.5)))
    End Function

    ''' <summary>
    ''' Plain average of the control points, not of the curve. Example: TWS 10,20,30 and TWA
    ''' 40,60,80 give (20,60) when bXisTWA is False and (60,20) when True. With no control points it
    ''' returns (0,0).
    ''' </summary>
    Public Function GetElementCentre(ByVal bXisTWA As Boolean) As PointF

        If IsNothing(CtrlPt_tws) Then Return New PointF()
        Dim ptCenter As New PointF
        For i As Integer = 0 To UBound(CtrlPt_tws)
            If bXisTWA Then
                ptCenter.X += CtrlPt_twa(i)
                ptCenter.Y += CtrlPt_tws(i)
            Else
                ptCenter.X += CtrlPt_tws(i)
                ptCenter.Y += CtrlPt_twa(i)
            End If
        Next

        ptCenter.X = ptCenter.X / CtrlPt_tws.Length
        ptCenter.Y = ptCenter.Y / CtrlPt_tws.Length
        Return ptCenter

    End Function

    ''' <summary>
    ''' Builds a 100-point curve with X as TWA. That matches the four-argument overload, which tests
    ''' candidates through PointIsInsideBezier with bXisTWA True.
    ''' </summary>
    Public Overloads Function GetPointInConvexShape(ByVal bXisTWA As Boolean) As PointF
        'gets point in convex shape
        Dim bezierCurve() As PointF = GetBezierCurvePoints(100, True, bStraightLine)
        Return GetPointInConvexShape(bXisTWA, CtrlPt_tws, CtrlPt_twa, bezierCurve)
    End Function

    ''' <summary>
    ''' Looks for a point that lies inside the outline. For each start index it averages four
    ''' cyclically consecutive control points; with five points, i=3 averages points 3,4,0,1. The
    ''' first average inside poly_XisTwa is returned, and control point 0 is used if none is inside.
    ''' With only three points the window wraps onto its start, so point i is counted twice. Missing
    ''' or unequal arrays return an empty PointF.
    ''' </summary>
    Public Overloads Function GetPointInConvexShape(ByVal bXisTWA As Boolean, ByVal ctrlPt_tws_() As Double, ByVal ctrlPt_twa_() As Double, ByVal poly_XisTwa() As PointF) As PointF
        'gets point in convex shape
        If IsNothing(ctrlPt_tws_) OrElse IsNothing(ctrlPt_twa_) OrElse ctrlPt_tws_.Length <> ctrlPt_twa_.Length Then Return Nothing
        Dim x As Double, y As Double

        Try
            Dim nCtrlPts As Integer = ctrlPt_tws_.Length
            For i As Integer = 0 To ctrlPt_tws_.Length - 1
                x = ctrlPt_tws_(i Mod nCtrlPts)
                y = ctrlPt_twa_(i Mod nCtrlPts)
                For j As Integer = 1 To 3
                    x += ctrlPt_tws_((i + j) Mod nCtrlPts)
                    y += ctrlPt_twa_((i + j) Mod nCtrlPts)
                Next
                x = x / 4
                y = y / 4
                If PointIsInsideBezier(x, y, poly_XisTwa, True) Then
                    GoTo ExitSub
                End If
            Next
            x = ctrlPt_tws_(0)
            y = ctrlPt_twa_(0)
        Catch ex As Exception
            'do nothing
        End Try
ExitSub:
        ' x holds TWS and y holds TWA throughout, so this swap yields X=TWA when bXisTWA is True.
        ' An exception inside the loop also ends up here, returning the last computed x and y.
        Return New PointF(CSng(IIf(bXisTWA, y, x)), CSng(IIf(bXisTWA, x, y)))
    End Function


    ''' <summary>
    ''' Generates a fresh 100-point curve on every call with X as TWS, matching the False passed to
    ''' the overload. Any exception yields False.
    ''' </summary>
    Public Function PointIsInsideBezier(ByVal TWS As Double, ByVal TWA As Double) As Boolean
        'returns true if point is in bezier element
        PointIsInsideBezier = False
        Try
            Dim polyPts() As PointF = GetBezierCurvePoints(100, False, bStraightLine)
            Return PointIsInsideBezier(TWS, TWA, polyPts, False)
        Catch ex As Exception
            Exit Function
        End Try
        Exit Function
    End Function

    ''' <summary>
    ''' bXisTWA must match how polygon was built: True puts TWA on X, False puts TWS on X. The test
    ''' point is assembled in the same order.
    ''' </summary>
    Public Function PointIsInsideBezier(ByVal TWS As Double, ByVal TWA As Double, ByVal polygon() As PointF, ByVal bXisTWA As Boolean) As Boolean
        'returns true if point is in bezier element

        If bXisTWA Then
            Return Geometry.PointIsInsidePolygon(polygon, New PointF(CSng(TWA), CSng(TWS)))
        Else
            Return Geometry.PointIsInsidePolygon(polygon, New PointF(CSng(TWS), CSng(TWA)))
        End If

    End Function

    ''' <summary>
    ''' Samples a 100-point curve with X as TWA and forwards it with bXisTWA True.
    ''' </summary>
    Public Function GetAreaPctgInRange(ByVal minTWS As Double, ByVal maxTWS As Double, ByVal minTWA As Double,
                                       ByVal maxTWA As Double, ByVal numPtsInCurve As Integer) As Double
        Return GetAreaPctgInRange(minTWS, maxTWS, minTWA, maxTWA, GetBezierCurvePoints(100, True, bStraightLine), True)
    End Function

    ''' <summary>
    ''' Estimates the share of a TWS/TWA rectangle covered by the polygon by grid sampling, stepping
    ''' TWS in tenths and TWA in whole units. Example: TWS 10 to 12 and TWA 40 to 50 give ptsTWS=20
    ''' and ptsTWA=10, so 21 by 11 = 231 sample points with edges included. 231 inside gives 100,
    ''' and 115 inside gives about 49.8. A span that rounds to zero steps, such as a TWS range under
    ''' 0.05, makes nTotal zero and returns NaN before the step division.
    ''' </summary>
    Public Function GetAreaPctgInRange(ByVal minTWS As Double, ByVal maxTWS As Double, ByVal minTWA As Double, ByVal maxTWA As Double, ByVal tmpBezierCurve() As PointF, ByVal bXisTWA As Boolean) As Double
        'gets % in range minTws to maxTWS, minTWA to maxTWA
        'tmpBezierCurve are the points that define the bezier curve

        Dim ptsTWS As Integer = CInt((maxTWS - minTWS) * 10)
        Dim ptsTWA As Integer = CInt(maxTWA - minTWA)
        Dim nTotal As Double = CDbl(ptsTWS * ptsTWA)
        If nTotal = 0 Then Return Double.NaN

        Dim numInSail As Double = 0
        For za As Integer = 0 To ptsTWS
            Dim tws As Double = minTWS + (za * (maxTWS - minTWS)) / ptsTWS
            For zb As Integer = 0 To ptsTWA
                Dim twa As Double = minTWA + (zb * (maxTWA - minTWA)) / ptsTWA
                Dim pt As PointF
                If bXisTWA Then
                    pt = New PointF(CSng(twa), CSng(tws))
                Else
                    pt = New PointF(CSng(tws), CSng(twa))
                End If
                If Geometry.PointIsInsidePolygon(tmpBezierCurve, pt) Then numInSail += 1
            Next
        Next

        ' Divides by the number of sampled points (steps plus one on each axis), not by nTotal,
        ' which serves only as the zero check.
        Return 100 * numInSail / (CDbl(ptsTWS + 1) * CDbl(ptsTWA + 1))

    End Function

    ''' <summary>
    ''' Serialises the element as a savedelement XElement, with name, group and elementtype
    ''' attributes and one child element per property, in the layout FromXML reads. Sail area,
    ''' weight, aliases and comments are written only when positive or non-empty; reading the output
    ''' back leaves those fields as they were. Any exception returns Nothing.
    ''' </summary>
    Public Overridable Function ToXml() As XElement
        Try
            Dim xEl As New XElement("savedelement")
            Dim xAtt As XAttribute

            xAtt = New XAttribute("name", ElementName)
            xEl.Add(xAtt)

            xAtt = New XAttribute("group", GroupName)
            xEl.Add(xAtt)

            xAtt = New XAttribute("elementtype", Me.Type.ToString)
            xEl.Add(xAtt)

            If IsNothing(strCreatedBy) Then strCreatedBy = ""
            Dim xElSavedBy As XElement = New XElement("savedby")
            xEl.Add(xElSavedBy)
            ' savedby is written through HTMLToCharCodes here and read back through it in FromXML,
            ' so a name that holds character codes is decoded rather than encoded again.
            xAtt = New XAttribute("value", modUtilities.HTMLToCharCodes(strCreatedBy))
            xElSavedBy.Add(xAtt)

            Dim xElDateSaved As XElement = New XElement("datecreated")
            xEl.Add(xElDateSaved)
            ' Written with modElements.dateFormat. FromXML parses it back with CDate and checks
            ' for a datesaved element before this datecreated one.
            xAtt = New XAttribute("value", dtDateCreated.ToString(modElements.dateFormat))
            xElDateSaved.Add(xAtt)

            Dim xElVisible As XElement = New XElement("visible")
            xEl.Add(xElVisible)
            ' Boolean.ToString writes True or False, which CBool in FromXML reads back.
            xAtt = New XAttribute("value", Visible.ToString)
            xElVisible.Add(xAtt)

            Dim xElColor As XElement = New XElement("color")
            xEl.Add(xElColor)
            ' Only R, G and B are written; FromXML restores the colour with alpha 255.
            xAtt = New XAttribute("R", colour_.R)
            xElColor.Add(xAtt)
            xAtt = New XAttribute("G", colour_.G)
            xElColor.Add(xAtt)
            xAtt = New XAttribute("B", colour_.B)
            xElColor.Add(xAtt)

            Dim xElStraightLine As XElement = New XElement("straightLine")
            xEl.Add(xElStraightLine)
            xAtt = New XAttribute("value", bStraightLine.ToString)
            xElStraightLine.Add(xAtt)

            If dblSailArea > 0 Then
                Dim xElSailArea As XElement = New XElement("sailarea")
                xEl.Add(xElSailArea)
                xAtt = New XAttribute("value", dblSailArea)
                xElSailArea.Add(xAtt)
                xAtt = New XAttribute("units", strSailAreaUnits)
                xElSailArea.Add(xAtt)
            End If

            ' Cleans the stored alias string in place before writing, so calling ToXml also
            ' changes strAlias. Characters outside legalElementSpecialChars are removed, edge
            ' delimiters are trimmed and chDelimeter1 becomes chDelimeter2.
            If strAlias <> "" Then
                strAlias = modUtilities.RemoveIllegalCharacters(strAlias, modUtilities.legalElementSpecialChars)
                strAlias = modUtilities.RemoveFirstLastSpecialCharacter(strAlias, modUtilities.chDelimeter2)
                While strAlias.Contains(modUtilities.chDelimeter1)
                    strAlias = strAlias.Replace(modUtilities.chDelimeter1, modUtilities.chDelimeter2)
                End While
                Dim xElSailaliases As XElement = New XElement("aliases")
                xEl.Add(xElSailaliases)
                xAtt = New XAttribute("value", strAlias)
                xElSailaliases.Add(xAtt)
            End If


            If dblSailWeightKg > 0 Then
                Dim xElSailweight As XElement = New XElement("sailweight")
                xEl.Add(xElSailweight)
                xAtt = New XAttribute("value", dblSailWeightKg)
                xElSailweight.Add(xAtt)
            End If

            If strComments <> "" Then
                Dim xElSailcomments As XElement = New XElement("comments")
                xEl.Add(xElSailcomments)
                ' Comments are written through CharCodesToHTML and read back through
                ' HTMLToCharCodes in FromXML.
                xAtt = New XAttribute("value", modUtilities.CharCodesToHTML(strComments))
                xElSailcomments.Add(xAtt)
            End If

            If Not IsNothing(CtrlPt_tws) Then
                Dim xElCtrlPts As XElement = New XElement("ctrlpoints")
                xEl.Add(xElCtrlPts)
                Dim xElCtrlPt As XElement
                ' The ctrlpt entries are written in array order, which FromXML relies on to
                ' rebuild the two parallel arrays index by index.
                For i As Integer = 0 To UBound(CtrlPt_tws)
                    xElCtrlPt = New XElement("ctrlpt")
                    xElCtrlPts.Add(xElCtrlPt)
                    xAtt = New XAttribute("TWS", Misc.MathRound(CtrlPt_tws(i), 1))
                    xElCtrlPt.Add(xAtt)
                    xAtt = New XAttribute("TWA", Misc.MathRound(CtrlPt_twa(i), 1))
                    xElCtrlPt.Add(xAtt)
                Next
            End If
            Return xEl

        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    Public Function ReadElementPropertiesFromXMLFile(ByVal ElementName_ As String, ByVal XMLFilePath_ As String, ByRef err As String) As Boolean
        ' Overload that always reads the control points.
        Return ReadElementPropertiesFromXMLFile(ElementName_, XMLFilePath_, True, err)
    End Function
    ''' <summary>
    ''' Loads the file and applies FromXML to each savedelement under root/crossoverobjects whose
    ''' name equals ElementName_; with duplicate names the last one wins. It returns True without
    ''' reading anything when ElementName_ differs from this element's name. It returns False with
    ''' err set for a file with no entries, a failed FromXML or no matching entry.
    ''' </summary>
    Public Function ReadElementPropertiesFromXMLFile(ByVal ElementName_ As String, ByVal XMLFilePath_ As String, ByVal bReadControlPoints As Boolean, ByRef err As String) As Boolean
        err = ""
        If ElementName_ <> strElementName Then Return True

        Dim xDoc As XDocument
        Dim xRoot, xEl As XElement

        Dim bElementAlreadyLoaded As Boolean = False
        Try
            xDoc = XDocument.Load(XMLFilePath_)
            xRoot = xDoc.Root
            If Not xRoot.Elements("crossoverobjects").Any OrElse Not xRoot.Element("crossoverobjects").Elements("savedelement").Any Then
                err = "No crossover objects in file " & Path.GetFileName(XMLFilePath_) & "."
                Return False
            End If
            For Each xEl In xRoot.Element("crossoverobjects").Elements("savedelement")
                ' An entry without a name attribute throws here, which ends the whole load with
                ' False.
                If xEl.Attribute("name").Value <> ElementName_ Then Continue For
                If Not FromXML(xEl, bReadControlPoints, err) Then
                    Throw New Exception(err)
                End If
                bElementAlreadyLoaded = True
            Next
            If Not bElementAlreadyLoaded Then Throw New Exception("too sail file; element '" & strElementName & "' not loaded")

            'XMLFilePath
            Try
                ' A file holding only this entry becomes the element's own path. In a multi-entry
                ' file, the path becomes ElementName plus .xml in the same folder, which need not
                ' exist yet.
                If xRoot.Element("crossoverobjects").Elements("savedelement").Count = 1 Then
                    'This file only contains this sail
                    XMLFilePath = XMLFilePath_
                Else
                    XMLFilePath = Path.GetDirectoryName(XMLFilePath_) & "\" & ElementName & ".xml"
                End If
            Catch ex As Exception

            End Try
            Return True
        Catch ex As Exception
            err = ex.Message
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Fills properties from a savedelement XElement. The name attribute is not read, so the
    ''' element keeps its current name. Each property sits in its own Try, so a bad value falls back
    ''' to a default instead of aborting. It returns False only for a Nothing element or, when
    ''' reading control points, fewer than three ctrlpt entries or an unparsable coordinate. Fields
    ''' set before the failure stay changed.
    ''' </summary>
    Public Function FromXML(ByVal xEl As XElement, ByVal bReadControlPoints As Boolean, ByRef err As String) As Boolean
        Try
            If IsNothing(xEl) Then err = "xElement is nothing" : Return False

            Dim xElChild As XElement

            Try
                If xEl.Attributes("group").Any Then
                    strGroupName = xEl.Attribute("group").Value
                Else
                    strGroupName = modCrossoverUtilities.strDefaultGroupName
                End If
                If strGroupName = "" Then strGroupName = modCrossoverUtilities.strDefaultGroupName
            Catch ex As Exception
                strGroupName = modCrossoverUtilities.strDefaultGroupName
            End Try

            ' Reset first, so an unknown or missing elementtype leaves NotSet. The match against
            ' enum names ignores case.
            Type = modCrossoverUtilities.ElementOrLineType.NotSet
            Try
                If xEl.Attributes("elementtype").Any Then
                    Dim strType As String = xEl.Attribute("elementtype").Value

                    For Each elType As modCrossoverUtilities.ElementOrLineType In [Enum].GetValues(GetType(modCrossoverUtilities.ElementOrLineType))
                        If elType.ToString.ToLower = strType.ToLower Then
                            Type = elType
                            Exit For
                        End If
                    Next
                End If
            Catch ex As Exception

            End Try

            Try
                ' datesaved takes precedence over datecreated. With neither present the current
                ' date is kept, and a value CDate cannot parse gives Now.
                If xEl.Elements("datesaved").Any Then
                    xElChild = xEl.Element("datesaved")
                    dtDateCreated = CDate(xElChild.Attribute("value").Value)
                ElseIf xEl.Elements("datecreated").Any Then
                    xElChild = xEl.Element("datecreated")
                    dtDateCreated = CDate(xElChild.Attribute("value").Value)
                End If
            Catch ex As Exception
                dtDateCreated = Now
            End Try

            Try
                If xEl.Elements("savedby").Any Then
                    xElChild = xEl.Element("savedby")
                    strCreatedBy = modUtilities.HTMLToCharCodes(xElChild.Attribute("value").Value)
                End If
            Catch ex As Exception
                strCreatedBy = ""
            End Try

            Try
                If xEl.Elements("sailarea").Any Then
                    xElChild = xEl.Element("sailarea")
                    ' XmlConvert parses independently of culture, matching the format XAttribute
                    ' uses when ToXml writes a Double.
                    dblSailArea = System.Xml.XmlConvert.ToDouble(xElChild.Attribute("value").Value)
                    strSailAreaUnits = xElChild.Attribute("units").Value
                    ' Any unit string that is neither of the two known constants is replaced by
                    ' the metric one. A missing units attribute throws, which resets both area and
                    ' units.
                    If strSailAreaUnits <> modCrossoverUtilities.strSqUnits_Metric And strSailAreaUnits <> modCrossoverUtilities.strSqUnits_Imperial Then
                        strSailAreaUnits = modCrossoverUtilities.strSqUnits_Metric
                    End If
                End If
            Catch ex As Exception
                dblSailArea = 0
                strSailAreaUnits = modCrossoverUtilities.strSqUnits_Metric
            End Try

            Try
                If xEl.Elements("sailweight").Any Then
                    xElChild = xEl.Element("sailweight")
                    dblSailWeightKg = System.Xml.XmlConvert.ToDouble(xElChild.Attribute("value").Value)
                End If
            Catch ex As Exception
                dblSailWeightKg = 0
            End Try

            Try
                If xEl.Elements("aliases").Any Then
                    xElChild = xEl.Element("aliases")
                    strAlias = xElChild.Attribute("value").Value
                    ' Applies the same cleaning as ToXml, so the stored string holds only legal
                    ' characters and uses chDelimeter2 as its only separator.
                    strAlias = modUtilities.RemoveIllegalCharacters(strAlias, modUtilities.legalElementSpecialChars)
                    strAlias = modUtilities.RemoveFirstLastSpecialCharacter(strAlias, modUtilities.chDelimeter2)
                    While strAlias.Contains(modUtilities.chDelimeter1)
                        strAlias = strAlias.Replace(modUtilities.chDelimeter1, modUtilities.chDelimeter2)
                    End While
                End If
            Catch ex As Exception
                strAlias = ""
            End Try

            Try
                If xEl.Elements("comments").Any Then
                    xElChild = xEl.Element("comments")
                    strComments = modUtilities.HTMLToCharCodes(xElChild.Attribute("value").Value)
                End If
            Catch ex As Exception
                strComments = ""
            End Try

            'visibility
            If xEl.Elements("visible").Any Then
                Try
                    xElChild = xEl.Element("visible")
                    Visible = CBool(xElChild.Attribute("value").Value)
                Catch ex As Exception
                    Visible = True
                End Try
            Else
                ' Falls back to a capitalised Visible element. If that is also missing, Element
                ' returns Nothing, reading .Value throws and the element defaults to visible.
                Try
                    xElChild = xEl.Element("Visible")
                    Visible = CBool(xElChild.Attribute("value").Value)
                Catch ex As Exception
                    Visible = True
                End Try
            End If


            Try
                xElChild = xEl.Element("color")
                ' Alpha is fixed at 255. A missing color element or a bad channel value falls back
                ' to the colour derived from the element name, and to red if that also fails. A
                ' bad value is either one CInt cannot convert or one FromArgb rejects outside 0 to
                ' 255.
                colour_ = Color.FromArgb(255, CInt(xElChild.Attribute("R").Value), CInt(xElChild.Attribute("G").Value), CInt(xElChild.Attribute("B").Value))
            Catch ex As Exception
                Try
                    colour_ = modCrossoverUtilities.SailNameToColour(strElementName)
                Catch ex2 As Exception
                    colour_ = Color.Red
                End Try
            End Try

            Try
                If xEl.Elements("straightLine").Any Then
                    ' A missing straightLine element leaves the current flag, and an unreadable
                    ' value is ignored.
                    bStraightLine = CBool(xEl.Elements("straightLine").FirstOrDefault.Attributes("value").FirstOrDefault.Value)
                End If
            Catch ex As Exception
                'do nothing
            End Try

            If bReadControlPoints Then
                Try
                    ' Both arrays are cleared before validation, so a failure leaves the element
                    ' with no control points rather than a mix of old and new.
                    CtrlPt_tws = Nothing
                    CtrlPt_twa = Nothing
                    ' Fewer than three ctrlpt entries is an error. The exception is rethrown to
                    ' the outer handler, which puts its message in err and returns False.
                    If Not xEl.Elements("ctrlpoints").Any OrElse Not xEl.Element("ctrlpoints").Elements("ctrlpt").Any OrElse xEl.Element("ctrlpoints").Elements("ctrlpt").Count < 3 Then Throw New Exception("sail must have at least 3 control points")
                    For Each xElChild In xEl.Element("ctrlpoints").Elements("ctrlpt")
                        If IsNothing(CtrlPt_tws) Then
                            ReDim CtrlPt_tws(0)
                        Else
                            ReDim Preserve CtrlPt_tws(CtrlPt_tws.Length)
                        End If
                        ' Both arrays grow by one slot per ctrlpt. ReDim Preserve works here even
                        ' while CtrlPt_twa is still Nothing, keeping it the same length as
                        ' CtrlPt_tws.
                        ReDim Preserve CtrlPt_twa(UBound(CtrlPt_tws))
                        CtrlPt_tws(UBound(CtrlPt_tws)) = System.Xml.XmlConvert.ToDouble(xElChild.Attribute("TWS").Value)
                        CtrlPt_twa(UBound(CtrlPt_twa)) = System.Xml.XmlConvert.ToDouble(xElChild.Attribute("TWA").Value)
                    Next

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

    ''' <summary>
    ''' Samples a 500-point curve with X as TWA and keeps only the first curve point met in each
    ''' (TWS bin, TWA bin) cell. The result records which cells the outline passes through. Y is
    ''' binned against TWS_BIN and X against TWA_BIN. With bXisTWA False, the kept points are
    ''' swapped so that X becomes TWS.
    ''' </summary>
    Private Function GetPointsWithinRange(ByVal TWS_BIN() As Double, ByVal twsBinBounds() As Double, ByVal TWA_BIN() As Double,
                                          ByVal twaBinBounds() As Double, ByVal bXisTWA As Boolean) As PointF()
        'gets collection of points, one per bin
        'x value is TWA if bXisTWA, otherwise TWS

        Dim allPointsArray() As PointF = GetBezierCurvePoints(500, True, bStraightLine)
        Dim nTWS_index As Integer
        Dim nTWA_index As Integer
        Dim i As Integer
        Dim ReturnPts() As PointF = Nothing
        ReturnPts = Nothing
        If IsNothing(allPointsArray) Then Return Nothing

        Dim ptIsInList(UBound(TWS_BIN), UBound(TWA_BIN)) As Boolean
        For i = 0 To UBound(allPointsArray)

            nTWS_index = modUtilities.GetBin_index(allPointsArray(i).Y, TWS_BIN, twsBinBounds)
            nTWA_index = modUtilities.GetBin_index(allPointsArray(i).X, TWA_BIN, twaBinBounds)
            If ptIsInList(nTWS_index, nTWA_index) Then Continue For

            ptIsInList(nTWS_index, nTWA_index) = True

            If IsNothing(ReturnPts) Then
                ReDim ReturnPts(0)
            Else
                ' Grows by one for each newly seen cell, so the array never holds more points than
                ' there are cells.
                ReDim Preserve ReturnPts(ReturnPts.Length)
            End If
            If bXisTWA Then
                ReturnPts(UBound(ReturnPts)) = New PointF(allPointsArray(i).X, allPointsArray(i).Y)
            Else
                ReturnPts(UBound(ReturnPts)) = New PointF(allPointsArray(i).Y, allPointsArray(i).X)
            End If

        Next

        Return ReturnPts

    End Function

    ''' <summary>
    ''' Builds the coverage matrix in three passes. First, the cells crossed by the outline are
    ''' marked. Second, in each TWS row the cells between the leftmost and rightmost marked TWA
    ''' columns are filled, treating each row as one continuous span. Third, each marked cell gets a
    ''' percentage from GetAreaPctgInRange over its bin bounds, and unmarked cells stay 0. Any
    ''' exception returns Nothing.
    ''' </summary>
    Public Function GetElementMatrixBinPctg(ByVal TWS_BIN() As Double, ByVal TWA_BIN() As Double) As Double(,)
        'returns matrix; rows are TWS bins, columns are TWA bins

        Dim twsBinBounds() As Double = modUtilities.GetTWSBinBounds(TWS_BIN)
        Dim twaBinBounds() As Double = modUtilities.GetTWABinBounds(TWA_BIN)
        Dim AreaPercentTmp As Double = 0

        Try
            Dim tmpBezierCurve() As PointF = GetPointsWithinRange(TWS_BIN, twsBinBounds, TWA_BIN, twaBinBounds, True)
            Dim twsBinIndex, twaBinIndex, x, y As Integer
            Dim twaMin, twaMax As Integer
            Dim BoundingBox(,) As Boolean
            ReDim BoundingBox(UBound(TWS_BIN), UBound(TWA_BIN))
            For x = 0 To UBound(tmpBezierCurve)
                twsBinIndex = modUtilities.GetBin_index(tmpBezierCurve(x).Y, TWS_BIN, twsBinBounds)
                twaBinIndex = modUtilities.GetBin_index(tmpBezierCurve(x).X, TWA_BIN, twaBinBounds)
                BoundingBox(twsBinIndex, twaBinIndex) = True
            Next

            For y = 0 To UBound(TWS_BIN)

                twaMin = -1
                twaMax = -1

                For x = 0 To UBound(TWA_BIN)
                    If BoundingBox(y, x) Then
                        If twaMin = -1 Then twaMin = x
                        twaMax = x
                    End If
                Next

                ' Example: with marked columns 2 and 6 in a row, columns 3, 4 and 5 are filled.
                ' When the extremes are equal or adjacent, nothing is filled.
                If twaMin <> -1 And twaMax <> -1 And twaMax > twaMin + 1 Then
                    For x = twaMin + 1 To twaMax - 1
                        BoundingBox(y, x) = True
                    Next
                End If

            Next

            ' Has one slot per cell plus a spare, and is trimmed to the marked count below.
            ' WRPoint.x holds the TWS bin index and .y the TWA bin index.
            Dim ptsInSail(0 To TWS_BIN.Length * TWA_BIN.Length) As WebReport.WRPoint
            Dim nTotalNumInSail As Integer = -1
            Dim matrix_(,) As Double
            ReDim matrix_(TWS_BIN.Length - 1, TWA_BIN.Length - 1)

            For y = 0 To UBound(TWS_BIN)
                For x = 0 To UBound(TWA_BIN)
                    matrix_(y, x) = 0
                    If BoundingBox(y, x) Then
                        nTotalNumInSail = nTotalNumInSail + 1
                        ptsInSail(nTotalNumInSail) = New WebReport.WRPoint With {.x = CDbl(y), .y = CDbl(x)}
                    End If
                Next
            Next

            ' If the curve touches no cell, the all-zero matrix is returned.
            If nTotalNumInSail = -1 Then
                Return matrix_
            End If

            ReDim Preserve ptsInSail(nTotalNumInSail)
            Dim bezierPts() As PointF = GetBezierCurvePoints(100, True, bStraightLine)

            ' The raw control polygon, with X as TWA, is scored first. A cell reaching 99 or more
            ' against it keeps that score; otherwise the cell is scored again against the sampled
            ' 100-point curve.
            Dim ptfCtrlIntTmp() As PointF
            ReDim ptfCtrlIntTmp(UBound(CtrlPt_tws))
            For i As Integer = 0 To UBound(CtrlPt_tws)
                ptfCtrlIntTmp(i).X = CSng(CtrlPt_twa(i))
                ptfCtrlIntTmp(i).Y = CSng(CtrlPt_tws(i))
            Next

            For i As Integer = 0 To UBound(ptsInSail)
                twsBinIndex = CInt(ptsInSail(i).x.Value)
                twaBinIndex = CInt(ptsInSail(i).y.Value)
                ' The bin bound arrays are read at index and index+1, so they need at least one
                ' more entry than the bin arrays, or the exception path returns Nothing. A NaN
                ' score fails the below-99 test and is stored unchanged.
                AreaPercentTmp = GetAreaPctgInRange(twsBinBounds(twsBinIndex), twsBinBounds(twsBinIndex + 1), twaBinBounds(twaBinIndex), twaBinBounds(twaBinIndex + 1), ptfCtrlIntTmp, True)

                If AreaPercentTmp < 99 Then
                    AreaPercentTmp = GetAreaPctgInRange(twsBinBounds(twsBinIndex), twsBinBounds(twsBinIndex + 1), twaBinBounds(twaBinIndex), twaBinBounds(twaBinIndex + 1), bezierPts, True)
                End If
                matrix_(twsBinIndex, twaBinIndex) = AreaPercentTmp
            Next

            Return matrix_
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Writes a comma-separated grid to the first free MatrixCellsN.txt in the current directory,
    ''' counting N up from 0. The header holds the TWA values after a leading comma. Each row starts
    ''' with its TWS value, and rows run from the highest TWS index down. Each line's trailing comma
    ''' is removed, and the file is opened through modUtilities.OpenNotepad once the writer is
    ''' closed.
    ''' </summary>
    Private Sub OpenTextFile(ByVal MatrixCellVals(,) As String, ByVal twsArr() As Double, ByVal twaArr() As Double)

        Dim fName As String = "MatrixCells"
        Dim tmpNum As Integer = 0
        While File.Exists(fName & tmpNum & ".txt")
            tmpNum = tmpNum + 1
        End While

        Dim wrt As New StreamWriter(fName & tmpNum & ".txt")
        Dim strLine As String
        strLine = ","


        For j As Integer = 0 To UBound(twaArr)
            strLine = strLine & twaArr(j) & ","
        Next
        If strLine <> "" Then
            strLine = Mid(strLine, 1, strLine.Length - 1)
        End If
        wrt.WriteLine(strLine)
        For i As Integer = UBound(twsArr) To 0 Step -1
            strLine = twsArr(i) & ","
            For j As Integer = 0 To UBound(twaArr)
                strLine = strLine & MatrixCellVals(i, j) & ","
            Next
            If strLine <> "" Then
                strLine = Mid(strLine, 1, strLine.Length - 1)
            End If
            wrt.WriteLine(strLine)
        Next

        wrt.Close()

        modUtilities.OpenNotepad(fName & tmpNum & ".txt")

    End Sub

    ''' <summary>
    ''' Clears both cached range polygons. They are built once from the outline and not refreshed
    ''' automatically. Call this after the control points or straight-line flag change, or the
    ''' above/below tests will answer for the old shape.
    ''' </summary>
    Public Sub ResetAboveBelowTwsRangeShape()
        aboveTwsRangeShape_ = Nothing
        belowTwsRangeShape_ = Nothing
    End Sub

    ''' <summary>
    ''' Built lazily by IsAboveTwsRange and reused until it is reset or an exception clears it.
    ''' </summary>
    Private aboveTwsRangeShape_() As PointF = Nothing
    ''' <summary>
    ''' Builds and caches a polygon, then tests the point (TWA, TWS) against it. The polygon follows
    ''' the curve from its minimum-TWA point to its maximum-TWA point along one side. Vertical edges
    ''' at TWA -60 and 210 close it up to TWS 100. Points above TWS 100 or outside -60..210 are
    ''' never inside. Any exception clears the cache and returns False.
    ''' </summary>
    Public Function IsAboveTwsRange(ByVal tws As Double, ByVal twa As Double) As Boolean
        'tests whether the point TWS,TWA is above the element

        Try
            If IsNothing(aboveTwsRangeShape_) Then
                If IsNothing(CtrlPt_tws) Then Return False
                Dim ctrlPt(UBound(CtrlPt_tws)) As PointF
                For i As Integer = 0 To UBound(CtrlPt_tws)
                    ctrlPt(i).X = CSng(CtrlPt_twa(i))
                    ctrlPt(i).Y = CSng(CtrlPt_tws(i))
                Next
                ' The winding of the control polygon decides the walk direction: clockwise keeps
                ' the curve order, otherwise it is reversed. IsBelowTwsRange makes the opposite
                ' choice, so the two methods follow opposite sides of the outline between the same
                ' end points.
                Dim polyIsCw As Boolean = Geometry.PolygonIsClockwise(ctrlPt)

                Dim bezierCurve() As PointF = GetBezierCurvePoints(100, True, bStraightLine)
                Dim bezierCurve_ccw(UBound(bezierCurve)) As PointF
                For j As Integer = 0 To UBound(bezierCurve)
                    If polyIsCw Then
                        bezierCurve_ccw(j) = New PointF(bezierCurve(j).X, bezierCurve(j).Y)
                    Else
                        bezierCurve_ccw(UBound(bezierCurve) - j) = New PointF(bezierCurve(j).X, bezierCurve(j).Y)
                    End If
                Next

                'now shift the points in bezierCurve_ccw so the point with minimum x value is at the start of the list
                Dim xMinIndex As Integer = 0
                Dim xMaxIndex As Integer = 0
                Dim yMaxIndex As Integer = 0
                For i As Integer = 1 To UBound(bezierCurve_ccw)
                    If bezierCurve_ccw(i).X < bezierCurve_ccw(xMinIndex).X Then xMinIndex = i
                    If bezierCurve_ccw(i).X > bezierCurve_ccw(xMaxIndex).X Then xMaxIndex = i
                    If bezierCurve_ccw(i).Y > bezierCurve_ccw(yMaxIndex).Y Then yMaxIndex = i
                Next

                Dim bezierCurve_shifted(UBound(bezierCurve_ccw)) As PointF
                Dim xMaxIndexShifted As Integer = -1
                Dim tmpTxt As String = ""
                For i As Integer = 0 To UBound(bezierCurve_ccw)
                    ' Rotates the curve so the minimum-X point lands at index 0. Example: with 100
                    ' points and xMinIndex 30, i=30 maps to 0, i=99 to 69 and i=29 to 99.
                    ' xMaxIndex is carried through the same mapping.
                    Dim newIndex As Integer = i - xMinIndex + IIf(i < xMinIndex, bezierCurve_ccw.Length, 0)
                    bezierCurve_shifted(newIndex) = New PointF(bezierCurve_ccw(i).X, bezierCurve_ccw(i).Y)
                    If i = xMaxIndex Then xMaxIndexShifted = newIndex
                Next

                'get start points
                xMaxIndex = xMaxIndexShifted
                bezierCurve_ccw = bezierCurve_shifted
                ' Capacity is two left-edge points, at most xMaxIndex+1 curve points and two
                ' right-edge points, which is xMaxIndex+5 entries (indices 0 to xMaxIndex+4). The
                ' array is trimmed once filled.
                ReDim aboveTwsRangeShape_(xMaxIndex + 4)
                Dim nPtsAdded As Integer = 1
                ' The left edge at TWA -60 runs from TWS 100 down to the TWS of the first curve
                ' point, extending the region to the left of the outline.
                aboveTwsRangeShape_(0) = New PointF(-60, 100)
                aboveTwsRangeShape_(1) = New PointF(-60, bezierCurve_ccw(0).Y)

                For i As Integer = 0 To xMaxIndex
                    ' A curve point is kept only when both its X and Y differ from the previous
                    ' point, which drops consecutive points that share a coordinate. OrElse keeps
                    ' i-1 from being read when i is 0.
                    If i = 0 OrElse (bezierCurve_ccw(i).X <> bezierCurve_ccw(i - 1).X And bezierCurve_ccw(i).Y <> bezierCurve_ccw(i - 1).Y) Then
                        nPtsAdded += 1
                        aboveTwsRangeShape_(nPtsAdded) = New PointF(bezierCurve_ccw(i).X, bezierCurve_ccw(i).Y)
                    End If
                Next

                nPtsAdded += 1
                ' The right edge at TWA 210 runs from the TWS of the last traced point back up to
                ' 100, closing the polygon.
                aboveTwsRangeShape_(nPtsAdded) = New PointF(210, bezierCurve_ccw(xMaxIndex).Y)
                nPtsAdded += 1
                aboveTwsRangeShape_(nPtsAdded) = New PointF(210, 100)

                ReDim Preserve aboveTwsRangeShape_(nPtsAdded)
            End If

            ' The test point uses X as TWA and Y as TWS, the layout the polygon was built in.
            Return Geometry.PointIsInsidePolygon(aboveTwsRangeShape_, New PointF(CSng(twa), CSng(tws)))
        Catch ex As Exception
            aboveTwsRangeShape_ = Nothing
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Cache for IsBelowTwsRange, built and cleared the same way as aboveTwsRangeShape_.
    ''' </summary>
    Private belowTwsRangeShape_() As PointF = Nothing
    ''' <summary>
    ''' Mirrors IsAboveTwsRange with the opposite orientation choice. The side edges run down to TWS
    ''' -100 instead of up to 100, so the polygon covers the area between the other side of the
    ''' outline and TWS -100.
    ''' </summary>
    Public Function IsBelowTwsRange(ByVal tws As Double, ByVal twa As Double) As Boolean
        'tests whether the point TWS,TWA is below the element

        Try
            If IsNothing(belowTwsRangeShape_) Then
                If IsNothing(CtrlPt_tws) Then Return False
                Dim ctrlPt(UBound(CtrlPt_tws)) As PointF
                For i As Integer = 0 To UBound(CtrlPt_tws)
                    ctrlPt(i).X = CSng(CtrlPt_twa(i))
                    ctrlPt(i).Y = CSng(CtrlPt_tws(i))
                Next
                Dim polyIsCw As Boolean = Geometry.PolygonIsClockwise(ctrlPt)

                Dim bezierCurve() As PointF = GetBezierCurvePoints(100, True, bStraightLine)
                Dim bezierCurve_ccw(UBound(bezierCurve)) As PointF
                For j As Integer = 0 To UBound(bezierCurve)
                    If polyIsCw Then
                        ' Reverses the curve when the control polygon is clockwise, the opposite
                        ' of IsAboveTwsRange.
                        bezierCurve_ccw(UBound(bezierCurve) - j) = New PointF(bezierCurve(j).X, bezierCurve(j).Y)
                    Else
                        bezierCurve_ccw(j) = New PointF(bezierCurve(j).X, bezierCurve(j).Y)
                    End If
                Next

                'now shift the points in bezierCurve_ccw so the point with minimum x value is at the start of the list
                Dim xMinIndex As Integer = 0
                Dim xMaxIndex As Integer = 0
                Dim yMinIndex As Integer = 0
                For i As Integer = 1 To UBound(bezierCurve_ccw)
                    If bezierCurve_ccw(i).X < bezierCurve_ccw(xMinIndex).X Then xMinIndex = i
                    If bezierCurve_ccw(i).X > bezierCurve_ccw(xMaxIndex).X Then xMaxIndex = i
                    If bezierCurve_ccw(i).Y < bezierCurve_ccw(yMinIndex).Y Then yMinIndex = i
                Next

                Dim bezierCurve_shifted(UBound(bezierCurve_ccw)) As PointF
                Dim xMaxIndexShifted As Integer = -1
                Dim tmpTxt As String = ""
                For i As Integer = 0 To UBound(bezierCurve_ccw)
                    ' Same rotation as in IsAboveTwsRange, putting the minimum-TWA point first.
                    Dim newIndex As Integer = i - xMinIndex + IIf(i < xMinIndex, bezierCurve_ccw.Length, 0)
                    bezierCurve_shifted(newIndex) = New PointF(bezierCurve_ccw(i).X, bezierCurve_ccw(i).Y)
                    If i = xMaxIndex Then xMaxIndexShifted = newIndex
                Next

                'get start points
                xMaxIndex = xMaxIndexShifted
                bezierCurve_ccw = bezierCurve_shifted
                ' Sized and trimmed the same way as in IsAboveTwsRange.
                ReDim belowTwsRangeShape_(xMaxIndex + 4)
                Dim nPtsAdded As Integer = 1
                ' The left and right edges drop to TWS -100, so the polygon lies under the traced
                ' path.
                belowTwsRangeShape_(0) = New PointF(-60, -100)
                belowTwsRangeShape_(1) = New PointF(-60, bezierCurve_ccw(0).Y)

                For i As Integer = 0 To xMaxIndex
                    If i = 0 OrElse (bezierCurve_ccw(i).X <> bezierCurve_ccw(i - 1).X And bezierCurve_ccw(i).Y <> bezierCurve_ccw(i - 1).Y) Then
                        nPtsAdded += 1
                        belowTwsRangeShape_(nPtsAdded) = New PointF(bezierCurve_ccw(i).X, bezierCurve_ccw(i).Y)
                    End If
                Next

                nPtsAdded += 1
                belowTwsRangeShape_(nPtsAdded) = New PointF(210, bezierCurve_ccw(xMaxIndex).Y)
                nPtsAdded += 1
                belowTwsRangeShape_(nPtsAdded) = New PointF(210, -100)

                ReDim Preserve belowTwsRangeShape_(nPtsAdded)
            End If

            ' The test point is (TWA, TWS), as in the build. Any exception clears the cache and
            ' returns False.
            Return Geometry.PointIsInsidePolygon(belowTwsRangeShape_, New PointF(CSng(twa), CSng(tws)))
        Catch ex As Exception
            belowTwsRangeShape_ = Nothing
            Return False
        End Try
    End Function
End Class
