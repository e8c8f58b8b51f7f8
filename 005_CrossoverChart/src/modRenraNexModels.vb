' Holds the data model behind the crossover chart: sail-type, wind-mode and hull enums, lookup
' tables, two string parsers, a project class and a sail class. clNSProject.FromXmlFile reads the
' wind mode first, then creates one clNSSail for each element in each type section and lets
' FromXml fill it using that mode. ToXmlFile mirrors this through ToXml, so the element names and
' the enum order must match on both sides. CreateCrossoverAndSaveToFile combines point lists
' computed elsewhere, keyed by sail name, with each selected sail's style to write a separate
' chart file. The sail class also derives mid camber, miter depth and an adjusted modulus from its
' own fields, with NaN standing for any unset number.
Option Strict Off
Option Explicit On

Imports System.Drawing
Imports System.Xml.Linq
Imports CommonFilesUtil
Imports CommonFilesUtil.JalneRel

Public Module modRenraNexModels

    'correct types below are basically anything with letters and numbers and -_#.+ and spaces
    Public Const SAILNAME_VALID_CHARS As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789_-. #+ "

    ''' <summary>
    ''' The three sail types other than UpwindReef, in the order Upwind, Reaching, Downwind.
    ''' </summary>
    Public SAIL_TYPES() As NSSailType = {NSSailType.Upwind, NSSailType.Reaching, NSSailType.Downwind}

    ''' <summary>
    ''' Names of the eight min/max wind fields of clNSSail, built with NameOf so they follow field
    ''' renames. WindValue accepts only these keys, so the target fields (trgTws, targAws, targAwa)
    ''' can't be reached through it and read as NaN.
    ''' </summary>
    Public WIND_VARS() As String = {NameOf(clNSSail.minAws), NameOf(clNSSail.maxAws), NameOf(clNSSail.minTws), NameOf(clNSSail.maxTws),
        NameOf(clNSSail.minAwa), NameOf(clNSSail.maxAwa), NameOf(clNSSail.minTwa), NameOf(clNSSail.maxTwa)}

    ''' <summary>
    ''' All four sail types. Unlike the enum's declaration order, UpwindReef sits second here, right
    ''' after Upwind.
    ''' </summary>
    Public NSSailTypes As New List(Of NSSailType) From {NSSailType.Upwind, NSSailType.UpwindReef, NSSailType.Reaching, NSSailType.Downwind}

    ''' <summary>
    ''' Lookup curve for CalculatedMiterDepth on non-upwind sails. X is an apparent wind angle from
    ''' 20 to 180 in steps of 10, and Y is a miter depth fraction rising steadily from 0.004 to
    ''' 0.118. The calc multiplies the interpolated Y by 100, so the 0.0773 at 90 corresponds to
    ''' 7.73.
    ''' </summary>
    Public ReachDown_Awa_Miter2D_points As List(Of PointF) = New List(Of PointF) From {
        New PointF With {.X = 20, .Y = 0.0040},
        New PointF With {.X = 30, .Y = 0.0156},
        New PointF With {.X = 40, .Y = 0.027},
        New PointF With {.X = 50, .Y = 0.0396},
        New PointF With {.X = 60, .Y = 0.0517},
        New PointF With {.X = 70, .Y = 0.0628},
        New PointF With {.X = 80, .Y = 0.0716},
        New PointF With {.X = 90, .Y = 0.0773},
        New PointF With {.X = 100, .Y = 0.083},
        New PointF With {.X = 110, .Y = 0.0872},
        New PointF With {.X = 120, .Y = 0.092},
        New PointF With {.X = 130, .Y = 0.0957},
        New PointF With {.X = 140, .Y = 0.0996},
        New PointF With {.X = 150, .Y = 0.104},
        New PointF With {.X = 160, .Y = 0.109},
        New PointF With {.X = 170, .Y = 0.114},
        New PointF With {.X = 180, .Y = 0.118}
        }

    ''' <summary>
    ''' Declaration order matters: ToXmlFile and FromXmlFile walk Enum.GetValues, which returns
    ''' Upwind, Reaching, Downwind, UpwindReef in numeric order, so the file sections and the loaded
    ''' Sails list follow that order.
    ''' </summary>
    Public Enum NSSailType
        Upwind
        Reaching
        Downwind
        UpwindReef
    End Enum

    ''' <summary>
    ''' Chooses which set of wind fields a sail saves and loads: apparent (Aws/Awa, including the
    ''' targets) or true (Tws/Twa). Both sets are stored under the same XML attribute names.
    ''' </summary>
    Public Enum NSWindMode
        ApparentWind
        TrueWind
    End Enum

    ''' <summary>
    ''' Selects the hull factor in CalculatedAdjustedModulous: 1 for Monohull, 1.15 for
    ''' CantKeelMonohull and Catamaran, and 1.2 for Trimaran.
    ''' </summary>
    Public Enum NSHullType
        Monohull
        CantKeelMonohull
        Catamaran
        Trimaran
    End Enum

    ''' <summary>
    ''' Accepts a load share written as two numbers separated by a slash that add up to exactly 100.
    ''' An empty or Nothing value counts as valid, so "" and "60/40" pass while "60/50", "60" and
    ''' "20/30/50" fail; any exception while parsing yields False.
    ''' </summary>
    Public Function IsValidLoadShareValue(ByVal val As String)
        If String.IsNullOrEmpty(val) Then Return True
        If Not val.Contains("/") Then Return False

        Dim ary() As String

        Try
            ' Split keeps empty pieces, so "60/" gives two parts with the second empty, which
            ' IsNumeric then rejects.
            ary = Split(val, "/")
            If ary.Length <> 2 Then Return False
            If Not IsNumeric(ary(0)) Then Return False
            Dim val1 As Double = CDbl(ary(0))

            If Not IsNumeric(ary(1)) Then Return False
            Dim val2 As Double = CDbl(ary(1))

            ' No tolerance is applied to the sum; "70.5/29.5" passes because both halves and their
            ' sum are exact in binary.
            Return (val1 + val2 = 100)
        Catch ex As Exception
            Return False
        End Try

    End Function

    'returns a double pctg from a ### string...or NaN
    Public Function GetPctgValue(ByVal val As String) As Double
        ' Strips one trailing percent sign and converts the rest, so "45%" and "45" both give 45.
        ' Nothing, "", "%" and non-numeric text all give NaN, and any conversion exception also
        ' returns NaN, so callers never see an error.
        Try
            If IsNothing(val) Then val = ""
            If val = "%" Then val = ""
            If val.EndsWith("%") Then
                val = val.Substring(0, val.Length - 1)
            End If
            If String.IsNullOrEmpty(val) Then Return Double.NaN

            If IsNumeric(val) Then Return CDbl(val)
            Return Double.NaN
        Catch ex As Exception
            Return Double.NaN
        End Try
    End Function
    ''' <summary>
    ''' Project model holding the wind mode, polar file reference, hull type and list of sails. It
    ''' is loaded from and saved to a project XML file, and it also writes the crossover chart file
    ''' from point lists supplied by the caller.
    ''' </summary>
    Public Class clNSProject

        ''' <summary>
        ''' Stored relative to a root folder that is supplied at access time through
        ''' AbsolutePolarFilePath; ToXmlFile writes this relative form.
        ''' </summary>
        Public RelativePolarFilePath As String = ""
        Public WindMode As NSWindMode = NSWindMode.ApparentWind
        ''' <summary>
        ''' Written and read by enum name; FromXmlFile falls back to Enforcer when the stored name
        ''' is missing or unknown.
        ''' </summary>
        Public PolarType As PolarFileFormatEnum
        Public Sails As New List(Of clNSSail)
        Public HullType As NSHullType = NSHullType.Monohull
        ''' <summary>
        ''' Default property indexed by a root folder: the getter resolves the stored relative path
        ''' against it, and the setter turns an absolute path into the stored relative form. Errors
        ''' in either conversion are swallowed: the getter returns "", and the setter leaves the
        ''' previous relative path in place.
        ''' </summary>
        Default Public Property AbsolutePolarFilePath(ByVal rootDir As String) As String
            Get
                ' An unset path gives "" rather than the root folder itself.
                If String.IsNullOrEmpty(RelativePolarFilePath) Then Return ""
                Try
                    Return GetAbsoluteFilePath(RelativePolarFilePath, rootDir)
                Catch ex As Exception
                    Return ""
                End Try
            End Get
            Set(value As String)
                Try
                    RelativePolarFilePath = GetRelativeFilePath(value, rootDir)
                Catch ex As Exception
                End Try
            End Set
        End Property

        ''' <summary>
        ''' Linear, case-sensitive search returning the first sail whose name equals sailName, or
        ''' Nothing. FromXmlFile rejects duplicate names, so in a loaded project the first match is
        ''' the only one.
        ''' </summary>
        Public ReadOnly Property GetSail(ByVal sailName As String) As clNSSail
            Get
                If Sails.Count = 0 Then Return Nothing
                For Each sl As clNSSail In Sails
                    If sl.name = sailName Then Return sl
                Next
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Writes the crossover chart XML in two sections. Each selected sail with at least three
        ''' points in dcSailToTwsTwaTrue becomes one element carrying its display name, type, graph
        ''' type, style settings and point list. Any exception, including a Nothing dictionary,
        ''' returns False with err set and no file written. The sail's style object is normalised in
        ''' place while writing.
        ''' </summary>
        Public Function CreateCrossoverAndSaveToFile(ByVal filePath As String, ByVal dcSailToTwsTwaTrue As Dictionary(Of String, List(Of PointF)), ByRef err As String) As Boolean
            Try
                err = ""

                If IsNothing(dcSailToTwsTwaTrue) Then Throw New Exception("dcSailToTwsTwaTrue given as Nothing")
                Dim doc As XDocument = New XDocument()
                doc.AddFirst(New XElement("crossovers"))
                Dim l As XElement
                Dim e As XElement
                Dim root As XElement

                ' Each section element is named by the tag plus "s" (for example
                ' "upwindCrossovers" + "s"), and each sail element inside it uses the tag itself.
                For Each t As String In {"upwindCrossovers", "downwindCrossovers"}
                    root = New XElement(t + "s")
                    doc.Root.Add(root)

                    For Each s As clNSSail In Sails
                        If Not dcSailToTwsTwaTrue.ContainsKey(s.name) Then Continue For
                        If IsNothing(dcSailToTwsTwaTrue(s.name)) Then Continue For
                        ' Sails with fewer than three points are skipped, which also keeps the
                        ' middle-point index used for txtPt below within range.
                        If dcSailToTwsTwaTrue(s.name).Count < 3 Then Continue For
                        ' The upwind section takes every non-reef type and the downwind section
                        ' takes only UpwindReef sails, so each qualifying sail lands in exactly
                        ' one section.
                        If t = "upwindCrossovers" And s.type = NSSailType.UpwindReef Then Continue For
                        If t = "downwindCrossovers" And s.type <> NSSailType.UpwindReef Then Continue For
                        If Not s.selected Then Continue For

                        e = New XElement(t) 'construct the tag name
                        root.Add(e) 'add to the xml crossovers element

                        ' The alias wins as the display name when it is set; the dictionary is
                        ' still looked up by name.
                        If Not String.IsNullOrEmpty(s.alias) Then
                            e.Add(New XAttribute("name", s.alias))
                        Else
                            e.Add(New XAttribute("name", s.name))
                        End If
                        e.Add(New XAttribute("sailType", s.type.ToString))
                        Dim pts As List(Of PointF)

                        ' UpwindReef is marked "luff" and the other three types "shape"; only the
                        ' upwind section, which holds the shape types, gets the opacity block
                        ' below.
                        Select Case s.type
                            Case NSSailType.Upwind, NSSailType.Reaching, NSSailType.Downwind
                                e.Add(New XAttribute("graphType", "shape"))
                            Case NSSailType.UpwindReef
                                e.Add(New XAttribute("graphType", "luff"))
                            Case Else
                                e.Add(New XAttribute("graphType", "luff,foot"))
                        End Select

                        'general stuff
                        l = New XElement("creationTime")
                        e.Add(l)
                        ' The timestamp uses the current culture's day and month names, so its
                        ' text varies between locales.
                        l.Add(New XAttribute("file", Now().ToString("dddd, dd MMMM yyyy HH:mm:ss")))

                        l = New XElement("clip")
                        e.Add(l)
                        l.Add(New XAttribute("file", True))

                        'style stuff
                        l = New XElement("color")
                        e.Add(l)
                        l.Add(New XAttribute("red", s.style.Colour.R))
                        l.Add(New XAttribute("green", s.style.Colour.G))
                        l.Add(New XAttribute("blue", s.style.Colour.B))

                        'shape
                        If t = "upwindCrossovers" Then
                            l = New XElement("shapeOpacity")
                            e.Add(l)
                            l.Add(New XAttribute("file", "on"))
                            ' An out-of-range opacity is reset to 50, then rounded to the nearest
                            ' multiple of 10 using banker's rounding: 47 becomes 50, 45 becomes 40
                            ' (4.5 rounds to 4) and 55 becomes 60. These assignments change the
                            ' sail's own style, not just the file.
                            If s.style.ShapeOpacity < 0 Or s.style.ShapeOpacity > 100 Then s.style.ShapeOpacity = 50
                            s.style.ShapeOpacity = Math.Round(s.style.ShapeOpacity / 10, 0) * 10
                            l = New XElement("shapeHatchIntensity")
                            e.Add(l)
                            ' The normalised opacity is written as the hatch intensity value.
                            l.Add(New XAttribute("file", s.style.ShapeOpacity))
                        End If

                        Dim lst As List(Of String) = New List(Of String) From {"dot", "dotshort", "on"}
                        ' Any line style other than "dot", "dotshort" or "on" (compared
                        ' case-sensitively) is replaced by "on", in the sail's style as well as in
                        ' the file.
                        If Not lst.Contains(s.style.LineStyle) Then s.style.LineStyle = "on"
                        l = New XElement("lineStyle")
                        e.Add(l)
                        l.Add(New XAttribute("file", s.style.LineStyle))

                        l = New XElement("lineWidth")
                        e.Add(l)
                        l.Add(New XAttribute("file", s.style.LineWidth))

                        'font
                        l = New XElement("labelFont")
                        e.Add(l)
                        l.Add(New XAttribute("fontsizepct", s.style.LabelFontSize))
                        l.Add(New XAttribute("fontbold", s.style.LabelFontBold.ToString))
                        l.Add(New XAttribute("fontunderline", s.style.LabelFontUnderline.ToString))
                        l.Add(New XAttribute("fontitalic", s.style.LabelFontItalic.ToString))
                        l.Add(New XAttribute("fontred", s.style.LabelColour.R))
                        l.Add(New XAttribute("fontgreen", s.style.LabelColour.G))
                        l.Add(New XAttribute("fontblue", s.style.LabelColour.B))

                        'txt pt
                        pts = dcSailToTwsTwaTrue(s.name)
                        If t = "downwindCrossovers" Then

                            l = New XElement("txtPt")
                            e.Add(l)
                            ' Picks the middle point for the label using CInt's banker's rounding:
                            ' 5 points give index 2, 4 points give 1.5 rounded to 2, and 6 points
                            ' give 2.5 rounded to 2. X is written as TWS and Y as TWA, unrounded
                            ' here unlike the point list.
                            l.Add(New XAttribute("textAlignmentTws", pts(CInt((pts.Count - 1) / 2)).X))
                            l.Add(New XAttribute("textAlignmentTwa", pts(CInt((pts.Count - 1) / 2)).Y))
                        End If
                        Dim xPt As XElement
                        Dim xPoints As XElement
                        xPoints = New XElement("points")
                        e.Add(xPoints)

                        ' Every point is written with one decimal under the same TWS/TWA attribute
                        ' names as the label point, so (12.34, 41.96) becomes 12.3 and 42.
                        For Each pt As PointF In pts
                            xPt = New XElement("pt")
                            xPoints.Add(xPt)
                            xPt.Add(New XAttribute("textAlignmentTws", Math.Round(pt.X, 1)))
                            xPt.Add(New XAttribute("textAlignmentTwa", Math.Round(pt.Y, 1)))
                        Next
                    Next

                Next

                ' Saving happens only after both sections are built, so an exception while
                ' building leaves any existing file at filePath untouched.
                doc.Save(filePath)
                Return True
            Catch ex As Exception
                err = ex.Message
                Return False
            End Try

        End Function

        ''' <summary>
        ''' Saves the project: wind mode, relative polar path with its format name, hull type, then
        ''' one section per sail type holding that type's sails serialised in the project's wind
        ''' mode. FromXmlFile reads back the same element names.
        ''' </summary>
        Public Function ToXmlFile(ByVal file As String, ByRef err As String) As Boolean
            Try
                err = ""
                Dim doc As XDocument = New XDocument()
                doc.AddFirst(New XElement("nsProject"))

                Dim e As XElement
                Dim root As XElement = doc.Root

                e = New XElement("windMode")
                root.Add(e)
                e.Add(New XAttribute("file", WindMode.ToString))

                e = New XElement("polarFilePath")
                root.Add(e)
                e.Add(New XAttribute("file", RelativePolarFilePath))
                e.Add(New XAttribute("polarType", PolarType.ToString))

                e = New XElement("hullType")
                root.Add(e)
                e.Add(New XAttribute("file", HullType.ToString))

                ' With no sails, no sail sections are written at all; FromXmlFile treats missing
                ' sections as empty.
                If Sails.Count > 0 Then
                    ' Enum order gives the sections upwindSails, reachingSails, downwindSails and
                    ' upwindReefSails. The reef name is spelled out because lowercasing
                    ' "UpwindReef" would give "upwindreefSails".
                    For Each st As NSSailType In System.Enum.GetValues(GetType(NSSailType))
                        If st = NSSailType.UpwindReef Then
                            e = New XElement("upwindReefSails")
                            root.Add(e)
                        Else
                            e = New XElement(st.ToString.ToLower + "Sails")
                            root.Add(e)
                        End If

                        For Each sl As clNSSail In Sails
                            If sl.type <> st Then Continue For
                            ' The project's wind mode decides whether the apparent or the true
                            ' fields are written, so the other set never reaches the file.
                            Dim sle As XElement = sl.ToXml(WindMode)
                            e.Add(sle)
                        Next

                    Next
                End If 'sails to write

                doc.Save(file)
                Return True
            Catch ex As Exception
                err = ex.Message
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Loads the project, overwriting wind mode, polar settings and hull type when their
        ''' elements are present, and replacing Sails entirely. Fields read before an error keep
        ''' their new values, so after a False return the object may be partly loaded. A missing
        ''' file, a sail that fails to parse or a duplicate sail name returns False with err set.
        ''' </summary>
        Public Function FromXmlFile(ByVal file As String, ByRef err As String) As Boolean
            Try
                err = ""

                ' An empty name and a nonexistent path raise the same message.
                If Not file = "" Then
                    If Not IO.File.Exists(file) Then Throw New Exception("Invalid file name or missing file")
                Else
                    Throw New Exception("Invalid file name or missing file")
                End If

                Dim doc As XDocument = New XDocument()
                ' XDocument.Load throws on malformed XML, which the outer handler turns into a
                ' False return.
                doc = XDocument.Load(file)
                Dim root As XElement = doc.Root

                'wind mode
                If root.Elements("windMode").Any Then
                    If root.Elements("windMode").First.Attributes("file").Any Then
                        If root.Elements("windMode").First.Attribute("file").Value.ToLower = "truewind" Then
                            WindMode = NSWindMode.TrueWind
                        Else
                            WindMode = NSWindMode.ApparentWind
                        End If
                    End If
                End If

                'polar file
                If root.Elements("polarFilePath").Any Then
                    Try
                        ' A missing file attribute throws here and is ignored, leaving the
                        ' previous path in place.
                        RelativePolarFilePath = root.Elements("polarFilePath").First.Attribute("file").Value
                    Catch ex As Exception

                    End Try

                    Try
                        ' Set to Enforcer first, so a missing or unknown polarType name ends as
                        ' Enforcer rather than keeping the previous value.
                        PolarType = PolarFileFormatEnum.Enforcer
                        Dim pt As String = root.Elements("polarFilePath").First.Attribute("polarType").Value
                        For Each pf As PolarFileFormatEnum In System.Enum.GetValues(GetType(PolarFileFormatEnum))
                            If pf.ToString = pt Then
                                PolarType = pf
                                Exit For
                            End If
                        Next
                    Catch ex As Exception

                    End Try
                End If

                'hulltype
                If root.Elements("hullType").Any Then
                    Try
                        ' Same pattern as the polar type: the result is Monohull unless the stored
                        ' text matches an NSHullType name exactly.
                        HullType = NSHullType.Monohull
                        Dim pt As String = root.Elements("hullType").First.Attribute("file").Value
                        For Each ht As NSHullType In System.Enum.GetValues(GetType(NSHullType))
                            If ht.ToString = pt Then
                                HullType = ht
                                Exit For
                            End If
                        Next
                    Catch ex As Exception

                    End Try
                End If

                'SAILS
                Sails = New List(Of clNSSail)
                For Each st As NSSailType In System.Enum.GetValues(GetType(NSSailType))
                    ' Builds the same section names that ToXmlFile writes for each type.
                    Dim typeName As String = IIf(st = NSSailType.UpwindReef, "upwindReefSails", st.ToString.ToLower + "Sails")
                    'are there any sails of this state?
                    If root.Elements(typeName).Any AndAlso root.Elements(typeName).First.Elements("sail").Any Then
                        For Each sailElem As XElement In root.Elements(typeName).First.Elements("sail")
                            ' The sail's type comes from the section it sits in, not from the sail
                            ' element, and FromXml branches on that type.
                            Dim sl As New clNSSail(st)
                            Dim bln As Boolean = sl.FromXml(sailElem, WindMode, err)
                            If Not bln Then Throw New Exception("error importing sail    " + sl.name + "    " + err)
                            ' Names are compared case-sensitively with the sails already added; a
                            ' repeat aborts the whole load.
                            If Sails.Select(Function(o) o.name).ToList.Contains(sl.name) Then
                                Throw New Exception("sail name" + vbTab + sl.name + vbTab + "was already used--sail names must be unique")
                            End If
                            Sails.Add(sl)
                        Next

                    End If

                Next

                Return True
            Catch ex As Exception
                err = ex.Message
                Return False
            End Try
        End Function


    End Class

    ''' <summary>
    ''' One sail: identity, wind limits in both apparent and true form, geometric inputs, load share
    ''' and drawing style. NaN marks an unset number throughout. ToXml omits NaN fields, and FromXml
    ''' leaves absent wind fields untouched.
    ''' </summary>
    Public Class clNSSail

        ''' <summary>
        ''' Only selected sails are written to the crossover chart file.
        ''' </summary>
        Public selected As Boolean = True
        Public name As String = ""
        ''' <summary>
        ''' Optional display name; ToXml and FromXml fill it from name when it is absent, and the
        ''' crossover file prefers it over name.
        ''' </summary>
        Public [alias] As String = ""
        Public type As NSSailType = NSSailType.Upwind
        Public sailArea As Double = Double.NaN
        Public asym As Boolean = False
        Public lightAirCorner As Boolean = False
        Public triangle As Boolean = False

        ''' <summary>
        ''' trgTws is neither written nor read by ToXml/FromXml, and it is not a WIND_VARS key.
        ''' </summary>
        Public minTws As Double = Double.NaN
        Public maxTws As Double = Double.NaN
        Public trgTws As Double = Double.NaN
        Public minTwa As Double = Double.NaN
        Public maxTwa As Double = Double.NaN
        Public minAws As Double = Double.NaN
        Public maxAws As Double = Double.NaN
        ''' <summary>
        ''' When set, the targets replace the min/max midpoint as the reference value in the
        ''' calculations.
        ''' </summary>
        Public targAws As Double = Double.NaN
        Public minAwa As Double = Double.NaN
        Public maxAwa As Double = Double.NaN
        Public targAwa As Double = Double.NaN

        Public midCamber As Double = Double.NaN
        Public miterDepth As Double = Double.NaN
        ''' <summary>
        ''' LL and LP feed AspectRatio (LL/LP) and the LL²/LP term of the adjusted modulus.
        ''' </summary>
        Public LL As Double = Double.NaN
        Public LP As Double = Double.NaN
        Public adjustedModulous As Double = Double.NaN
        ''' <summary>
        ''' Text of the form "a/b" checked by IsValidLoadShareValue; ToXml omits it when the check
        ''' fails.
        ''' </summary>
        Public loadShare As String = ""
        Public style As clShapeOrLineStyle


        ''' <summary>
        ''' Correction coefficients indexed by wind band: CalculatedAdjustedModulous reads entry
        ''' band-1 when the aspect ratio is below 2.7 and entry band+6 otherwise, where band runs
        ''' from 1 to 7 by maxAws. That requires 14 entries.
        ''' </summary>
        Private alCorrectionCoeffs As List(Of Double) = New List(Of Double) From {
            0.074,
            0.096,
            0.168,
            0.255,
            0.385,
            0.48,
            0.655,
            0.074,
            0.096,
            0.168,
            0.255,
            0.385,
            0.48,
            0.655
        }
        ''' <summary>
        ''' Exponents applied to maxAws, indexed exactly like alCorrectionCoeffs, so the two lists
        ''' must keep the same length and alignment.
        ''' </summary>
        Private alPowercasts As List(Of Double) = New List(Of Double) From {
            1.16,
            1.04,
            0.83,
            0.69,
            0.56,
            0.493,
            0.404,
            1.16,
            1.04,
            0.83,
            0.69,
            0.56,
            0.493,
            0.404
        }

        ''' <summary>
        ''' The type is fixed at construction. The style is created with a flag that is False only
        ''' for UpwindReef sails.
        ''' </summary>
        Public Sub New(ByVal type_ As NSSailType)
            MyBase.New
            type = type_
            style = New clShapeOrLineStyle(type <> NSSailType.UpwindReef)

        End Sub

        ''' <summary>
        ''' String-keyed access to the eight min/max wind fields listed in WIND_VARS. Any other key
        ''' reads as NaN and ignores writes; for example, sail("maxTwa") = 140 sets maxTwa.
        ''' </summary>
        Default Public Property WindValue(ByVal var As String) As Double
            Get
                If Not WIND_VARS.Contains(var) Then Return Double.NaN

                Select Case var
                    Case NameOf(minTws)
                        Return minTws
                    Case NameOf(maxTws)
                        Return maxTws
                    Case NameOf(minAws)
                        Return minAws
                    Case NameOf(maxAws)
                        Return maxAws
                    Case NameOf(minTwa)
                        Return minTwa
                    Case NameOf(maxTwa)
                        Return maxTwa
                    Case NameOf(minAwa)
                        Return minAwa
                    Case NameOf(maxAwa)
                        Return maxAwa
                    Case Else
                        Return Double.NaN
                End Select

            End Get
            Set(value As Double)
                If Not WIND_VARS.Contains(var) Then Return

                Select Case var
                    Case NameOf(minTws)
                        minTws = value
                    Case NameOf(maxTws)
                        maxTws = value
                    Case NameOf(minAws)
                        minAws = value
                    Case NameOf(maxAws)
                        maxAws = value
                    Case NameOf(minTwa)
                        minTwa = value
                    Case NameOf(maxTwa)
                        maxTwa = value
                    Case NameOf(minAwa)
                        minAwa = value
                    Case NameOf(maxAwa)
                        maxAwa = value
                End Select

            End Set
        End Property

        ''' <summary>
        ''' Rebuilding the colour from its ARGB value drops any known-colour name, so ToHtml returns
        ''' the "#RRGGBB" form rather than a name such as "Red"; alpha is not included.
        ''' </summary>
        Private Function HexColor2(ByVal o As Color) As String
            Return ColorTranslator.ToHtml(Color.FromArgb(o.ToArgb()))
        End Function

        ''' <summary>
        ''' Same conversion as HexColor2.
        ''' </summary>
        Private Function HexColor3(ByVal o As Color) As String
            Return ColorTranslator.ToHtml(Color.FromArgb(o.ToArgb()))
        End Function

        ''' <summary>
        ''' Parses an attribute with the invariant culture, so "12.5" reads the same in every
        ''' locale. A Nothing attribute, or text that isn't a plain float such as "1,5" or "abc",
        ''' gives NaN.
        ''' </summary>
        Private Shared Function InvariantDouble(ByVal a As XAttribute) As Double
            Dim v As Double
            If Not IsNothing(a) AndAlso Double.TryParse(a.Value, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, v) Then Return v
            Return Double.NaN
        End Function

        ''' <summary>
        ''' Builds the sail element: name and alias always, then only the fields meaningful for this
        ''' type that are not NaN, then the nested style element. In true-wind mode the true values
        ''' go under the apparent attribute names, and target values are written only in apparent
        ''' mode.
        ''' </summary>
        Public Function ToXml(ByVal wm As NSWindMode) As XElement
            Dim e As XElement

            e = New XElement("sail")
            e.Add(New XAttribute("selected", selected))
            e.Add(New XAttribute("name", name))
            If Not String.IsNullOrEmpty([alias]) Then
                e.Add(New XAttribute("alias", [alias]))
            Else
                ' The alias falls back to name, so the written element always carries one.
                e.Add(New XAttribute("alias", name))
            End If

            If wm = NSWindMode.ApparentWind Then
                If Not Double.IsNaN(minAws) Then e.Add(New XAttribute(NameOf(minAws), minAws))
                ' UpwindReef sails carry no maximum wind speed; FromXml also clears it for them.
                If type <> NSSailType.UpwindReef AndAlso Not Double.IsNaN(maxAws) Then e.Add(New XAttribute(NameOf(maxAws), maxAws))
                If (type = NSSailType.Upwind Or type = NSSailType.Reaching) AndAlso Not Double.IsNaN(targAws) Then e.Add(New XAttribute(NameOf(targAws), targAws))
                If Not Double.IsNaN(minAwa) Then e.Add(New XAttribute(NameOf(minAwa), minAwa))
                If Not Double.IsNaN(maxAwa) Then e.Add(New XAttribute(NameOf(maxAwa), maxAwa))
                If (type = NSSailType.Reaching Or type = NSSailType.Downwind) AndAlso Not Double.IsNaN(targAwa) Then e.Add(New XAttribute(NameOf(targAwa), targAwa))
            Else 'TWS TWA
                ' Attribute names stay minAws, maxAws, minAwa and maxAwa even for true wind; the
                ' project's windMode element says how to read them.
                If Not Double.IsNaN(minTws) Then e.Add(New XAttribute(NameOf(minAws), minTws))
                If type <> NSSailType.UpwindReef AndAlso Not Double.IsNaN(maxTws) Then e.Add(New XAttribute(NameOf(maxAws), maxTws))
                If Not Double.IsNaN(minTwa) Then e.Add(New XAttribute(NameOf(minAwa), minTwa))
                If Not Double.IsNaN(maxTwa) Then e.Add(New XAttribute(NameOf(maxAwa), maxTwa))
            End If

            If type <> NSSailType.UpwindReef Then
                If Not Double.IsNaN(sailArea) Then e.Add(New XAttribute(NameOf(sailArea), sailArea))
            End If

            If type = NSSailType.Upwind Then
                If Not Double.IsNaN(midCamber) Then e.Add(New XAttribute(NameOf(midCamber), midCamber))
            End If

            If type <> NSSailType.UpwindReef Then
                If Not Double.IsNaN(miterDepth) Then e.Add(New XAttribute(NameOf(miterDepth), miterDepth))
            End If

            If type = NSSailType.Upwind Or type = NSSailType.Reaching Then
                If Not Double.IsNaN(LL) Then e.Add(New XAttribute(NameOf(LL), LL))
                If Not Double.IsNaN(LP) Then e.Add(New XAttribute(NameOf(LP), LP))
            End If

            If type = NSSailType.Upwind Then
                If Not Double.IsNaN(adjustedModulous) Then e.Add(New XAttribute(NameOf(adjustedModulous), adjustedModulous))
            End If

            If type = NSSailType.Downwind Then
                ' Booleans are written as "True"/"False", which FromXml's implicit conversion
                ' reads back.
                e.Add(New XAttribute(NameOf(asym), asym.ToString))
            End If

            If type = NSSailType.Reaching Or type = NSSailType.Downwind Then
                e.Add(New XAttribute(NameOf(lightAirCorner), lightAirCorner.ToString))
            End If

            If type = NSSailType.Reaching Or type = NSSailType.Downwind Then
                e.Add(New XAttribute(NameOf(triangle), triangle.ToString))
            End If

            If type <> NSSailType.UpwindReef Then
                ' An invalid load share is left out rather than written.
                If Not String.IsNullOrEmpty(loadShare) AndAlso IsValidLoadShareValue(loadShare) Then e.Add(New XAttribute(NameOf(loadShare), loadShare))
            End If

            'style
            e.Add(style.ToXml)

            Return e
        End Function

        ''' <summary>
        ''' Fills this sail from a sail element, choosing the wind fields by wm exactly as ToXml
        ''' writes them. A missing name attribute or an unparsable geometry number returns False
        ''' with err set, and fields read before the failure keep their new values.
        ''' </summary>
        Public Function FromXml(ByVal xSL As XElement, ByVal wm As NSWindMode, ByRef err As String) As Boolean
            Try
                err = ""
                If IsNothing(xSL) Then Throw New Exception("Invalid sail element (nothing)")

                'general & general wind
                If xSL.Attributes("selected").Any Then
                    ' Relies on Option Strict Off's implicit string-to-Boolean conversion; text it
                    ' can't convert raises and fails the load.
                    selected = xSL.Attribute("selected").Value
                Else
                    selected = True
                End If
                ' Name is required: without the attribute, Attribute returns Nothing and .Value
                ' throws, so the call returns False.
                name = xSL.Attribute("name").Value
                If xSL.Attributes("alias").Any Then
                    [alias] = xSL.Attribute("alias").Value
                Else
                    [alias] = name
                End If
                ' Unlike the wind fields, sailArea is reset to NaN when absent or unparsable, so
                ' it never keeps a previous value.
                If xSL.Attributes(NameOf(sailArea)).Any AndAlso Not Double.IsNaN(InvariantDouble(xSL.Attribute(NameOf(sailArea)))) Then sailArea = InvariantDouble(xSL.Attribute(NameOf(sailArea))) Else sailArea = Double.NaN

                If wm = NSWindMode.ApparentWind Then
                    ' Each wind value is set only when present and parsable. Otherwise the field
                    ' keeps its current value, which is NaN for a newly constructed sail.
                    If xSL.Attributes(NameOf(minAws)).Any AndAlso Not Double.IsNaN(InvariantDouble(xSL.Attribute(NameOf(minAws)))) Then minAws = InvariantDouble(xSL.Attribute(NameOf(minAws)))
                    If type <> NSSailType.UpwindReef AndAlso xSL.Attributes(NameOf(maxAws)).Any AndAlso Not Double.IsNaN(InvariantDouble(xSL.Attribute(NameOf(maxAws)))) Then maxAws = InvariantDouble(xSL.Attribute(NameOf(maxAws)))
                    If (type = NSSailType.Upwind Or type = NSSailType.Reaching) AndAlso xSL.Attributes(NameOf(targAws)).Any AndAlso Not Double.IsNaN(InvariantDouble(xSL.Attribute(NameOf(targAws)))) Then targAws = InvariantDouble(xSL.Attribute(NameOf(targAws)))
                    If xSL.Attributes(NameOf(minAwa)).Any AndAlso Not Double.IsNaN(InvariantDouble(xSL.Attribute(NameOf(minAwa)))) Then minAwa = InvariantDouble(xSL.Attribute(NameOf(minAwa)))
                    If xSL.Attributes(NameOf(maxAwa)).Any AndAlso Not Double.IsNaN(InvariantDouble(xSL.Attribute(NameOf(maxAwa)))) Then maxAwa = InvariantDouble(xSL.Attribute(NameOf(maxAwa)))
                    If (type = NSSailType.Reaching Or type = NSSailType.Downwind) AndAlso xSL.Attributes(NameOf(targAwa)).Any AndAlso Not Double.IsNaN(InvariantDouble(xSL.Attribute(NameOf(targAwa)))) Then targAwa = InvariantDouble(xSL.Attribute(NameOf(targAwa)))
                Else 'True Wind Wind
                    ' True-wind mode reads the same apparent-named attributes into the true
                    ' fields; targets are not read in this mode.
                    If xSL.Attributes(NameOf(minAws)).Any AndAlso Not Double.IsNaN(InvariantDouble(xSL.Attribute(NameOf(minAws)))) Then minTws = InvariantDouble(xSL.Attribute(NameOf(minAws)))
                    If type <> NSSailType.UpwindReef AndAlso xSL.Attributes(NameOf(maxAws)).Any AndAlso Not Double.IsNaN(InvariantDouble(xSL.Attribute(NameOf(maxAws)))) Then maxTws = InvariantDouble(xSL.Attribute(NameOf(maxAws)))
                    If xSL.Attributes(NameOf(minAwa)).Any AndAlso Not Double.IsNaN(InvariantDouble(xSL.Attribute(NameOf(minAwa)))) Then minTwa = InvariantDouble(xSL.Attribute(NameOf(minAwa)))
                    If xSL.Attributes(NameOf(maxAwa)).Any AndAlso Not Double.IsNaN(InvariantDouble(xSL.Attribute(NameOf(maxAwa)))) Then maxTwa = InvariantDouble(xSL.Attribute(NameOf(maxAwa)))
                End If

                ' Reef sails have no maximum wind speed in either mode, whatever the file holds.
                If type = NSSailType.UpwindReef Then
                    maxTws = Double.NaN
                    maxAws = Double.NaN
                End If

                'style
                If xSL.Elements("style").Any Then
                    Try
                        style.FromXml(xSL.Elements("style").First)
                    Catch ex As Exception

                    End Try
                Else
                    ' Without a style element, a "color" attribute in HTML notation such as
                    ' "#FF0000" sets only the colour; a bad value is ignored.
                    If xSL.Attributes("color").Any Then
                        Try
                            style.Colour = ColorTranslator.FromHtml(xSL.Attribute("color").Value)
                        Catch ex As Exception

                        End Try
                    End If
                End If

                If type = NSSailType.Upwind Then
                    ' These convert the XAttribute directly, so a malformed number throws and
                    ' fails the whole sail, unlike the wind fields, which fall back silently.
                    If xSL.Attributes(NameOf(midCamber)).Any Then midCamber = CDbl(xSL.Attribute(NameOf(midCamber)))
                End If
                If type <> NSSailType.UpwindReef Then
                    If xSL.Attributes(NameOf(miterDepth)).Any Then miterDepth = CDbl(xSL.Attribute(NameOf(miterDepth)))
                End If
                If type = NSSailType.Upwind Or type = NSSailType.Reaching Then
                    If xSL.Attributes(NameOf(LL)).Any Then LL = CDbl(xSL.Attribute(NameOf(LL)))
                    If xSL.Attributes(NameOf(LP)).Any Then LP = CDbl(xSL.Attribute(NameOf(LP)))
                End If
                If type = NSSailType.Upwind Then
                    If xSL.Attributes(NameOf(adjustedModulous)).Any Then adjustedModulous = CDbl(xSL.Attribute(NameOf(adjustedModulous)))
                End If
                If type <> NSSailType.UpwindReef Then
                    If xSL.Attributes(NameOf(loadShare)).Any Then loadShare = xSL.Attribute(NameOf(loadShare)).Value
                End If
                ' Same implicit Boolean conversion as selected.
                If type = NSSailType.Downwind AndAlso xSL.Attributes(NameOf(asym)).Any Then asym = xSL.Attribute(NameOf(asym)).Value
                If type = NSSailType.Reaching Or type = NSSailType.Downwind Then
                    If xSL.Attributes(NameOf(lightAirCorner)).Any Then lightAirCorner = xSL.Attribute(NameOf(lightAirCorner)).Value
                    If xSL.Attributes(NameOf(triangle)).Any Then triangle = xSL.Attribute(NameOf(triangle)).Value
                End If

                Return True
            Catch ex As Exception
                err = ex.Message
                Return False
            End Try
        End Function


        ''' <summary>
        ''' LL divided by LP, rounded to two decimals, so LL 30 and LP 10 give 3. The result is NaN
        ''' when either is unset or LP is within 0.001 of zero.
        ''' </summary>
        ReadOnly Property AspectRatio
            Get
                If Double.IsNaN(LL) Then Return Double.NaN
                If Double.IsNaN(LP) Then Return Double.NaN
                If Math.Abs(LP) < 0.001 Then Return Double.NaN
                Return Math.Round(LL / LP, 2)
            End Get
        End Property

        ''' <summary>
        ''' Quadratic estimate of mid camber as a percentage, for Upwind sails only. The reference
        ''' wind speed is targAws when set, otherwise the midpoint of minAws and maxAws. A reference
        ''' of 10 gives 0.005579 - 0.0620034 + 0.23146029 = 0.17503589, which is scaled to 17.5.
        ''' Errors return NaN with err set.
        ''' </summary>
        Function CalculatedMidCamber(ByRef err As String) As Double
            Try
                err = ""
                If Not type = NSSailType.Upwind Then Throw New Exception("this calc only available for upwind sails")
                If Double.IsNaN(minAws) Then Throw New Exception("minAws required for this calc")
                ' Both limits are required even when targAws is set and the midpoint goes unused.
                If Double.IsNaN(maxAws) Then Throw New Exception("maxAws required for this calc")

                Dim refVal As Double
                If Not Double.IsNaN(targAws) Then
                    refVal = targAws
                Else
                    refVal = (minAws + maxAws) / 2
                End If

                Dim y As Double = 5.579 * 10 ^ -5 * refVal ^ 2 - 0.00620034 * refVal + 0.23146029
                y = Math.Round(y * 100, 2)

                Return y
            Catch ex As Exception
                err = ex.Message
                Return Double.NaN
            End Try
        End Function

        ''' <summary>
        ''' Miter depth estimate as a percentage. Upwind sails use two power laws in the reference
        ''' wind speed, blended linearly by aspect ratio. Reaching and Downwind sails interpolate
        ''' ReachDown_Awa_Miter2D_points at a reference apparent wind angle. Errors, including an
        ''' UpwindReef sail, return NaN with err set.
        ''' </summary>
        Function CalculatedMiterDepth(ByRef err As String) As Double
            Try
                err = ""
                If type = NSSailType.UpwindReef Then Throw New Exception("this calc not available for upwindreef sails")
                Dim depth As Double = Double.NaN

                If type = NSSailType.Upwind Then
                    If Double.IsNaN(LL) Then Throw New Exception("LL required for this calc")
                    If Double.IsNaN(LP) Then Throw New Exception("LP required for this calc")
                    If Math.Abs(LP) < 0.001 Then Throw New Exception("LP required for this calc")
                    If Double.IsNaN(AspectRatio) Then Throw New Exception("AspectRatio cannot be determined for this calc")
                    If Double.IsNaN(minAws) Then Throw New Exception("minAws required for this calc")
                    If Double.IsNaN(maxAws) Then Throw New Exception("maxAws required for this calc")

                    Dim refVal As Double
                    If Not Double.IsNaN(targAws) Then
                        refVal = targAws
                    Else
                        refVal = (minAws + maxAws) / 2
                    End If

                    Dim d As Double = 0.0791 * refVal ^ -1.111
                    Dim e As Double = 0.14387401 * refVal ^ -1.19540983
                    ' At aspect ratio 2 the result is e and at 3.3 it is d; outside that range the
                    ' blend extrapolates linearly. With reference 10, d ≈ 0.00613 and e ≈ 0.00917,
                    ' so AR 2 gives 0.92 and AR 3.3 gives 0.61 after scaling.
                    depth = e - (e - d) * ((AspectRatio - 2) / (3.3 - 2))
                    depth = Math.Round(depth * 100, 2)
                Else
                    Dim interp As clLinearInterpolation = New clLinearInterpolation
                    interp.XYData(ReachDown_Awa_Miter2D_points, False, False)
                    If Double.IsNaN(minAwa) Then Throw New Exception("minAwa required for this calc")
                    If Double.IsNaN(maxAwa) Then Throw New Exception("maxAwa required for this calc")
                    Dim refval As Double
                    ' targAwa is used when set, else the midpoint: minAwa 80 and maxAwa 100 give
                    ' 90, the table row whose Y is 0.0773.
                    If Not Double.IsNaN(targAwa) Then
                        refval = targAwa
                    Else
                        refval = (minAwa + maxAwa) / 2
                    End If
                    depth = Math.Round(interp.Eval(refval) * 100, 2)
                End If

                Return depth
            Catch ex As Exception
                err = ex.Message
                Return Double.NaN
            End Try
        End Function

        ''' <summary>
        ''' Adjusted modulus for Upwind sails. It picks an exponent and a coefficient by maxAws band
        ''' and aspect ratio, applies them to LL²/LP, corrects the result by a quadratic in LL²/LP
        ''' and by hull type, and rounds to a whole number.
        ''' </summary>
        Function CalculatedAdjustedModulous(ByVal hulltype As NSHullType, ByRef err As String) As Double
            Try
                err = ""
                If Not type = NSSailType.Upwind Then Throw New Exception("this calc only available for upwind sails")
                If Double.IsNaN(LL) Then Throw New Exception("LL required for this calc")
                If Double.IsNaN(LP) Then Throw New Exception("LP required for this calc")
                If Math.Abs(LP) < 0.001 Then Throw New Exception("LP required for this calc")
                If Double.IsNaN(maxAws) Then Throw New Exception("maxAws required for this calc")

                Dim AR As Double = CDbl(AspectRatio)
                If Double.IsNaN(AR) Then Throw New Exception("AspectRatio cannot be determined for this calc")

                Dim rig_to_spar_fac As Double = IIf(LL < 0.86, LL * 0.85, 1)

                ' An aspect ratio of 2.7 or more shifts the lookup into the second seven entries
                ' of the coefficient tables.
                Dim trigidx As Integer = IIf(AR < 2.7, 0, 7)
                ' Bands are half-open: below 10 gives 1, 10 to under 15 gives 2, and so on up to
                ' 35 and above giving 7. A maxAws of exactly 15 falls in band 3.
                Dim windrange_coeff_index As Integer = IIf(maxAws < 10, 1,
                                                            IIf(maxAws < 15, 2,
                                                                IIf(maxAws < 20, 3,
                                                                    IIf(maxAws < 25, 4,
                                                                        IIf(maxAws < 30, 5,
                                                                            IIf(maxAws < 35, 6, 7))))))

                windrange_coeff_index = windrange_coeff_index + trigidx
                Dim powercast As Double = Me.alPowercasts(windrange_coeff_index - 1)
                Dim corr_coeff As Double = Me.alCorrectionCoeffs(windrange_coeff_index - 1)
                ' LL 30 and LP 10 give 90 here, with AR 3.
                Dim square_of_AR_offset As Double = ((LL * LL) / (LP))

                Dim ar_factor As Double = 1
                If ((hulltype = NSHullType.CantKeelMonohull) Or (hulltype = NSHullType.Catamaran)) Then
                    ar_factor = 1.15
                End If
                If (hulltype = NSHullType.Trimaran) Then
                    ar_factor = 1.2
                End If

                Dim ar_corr As Double = -0.0000028 * (square_of_AR_offset ^ 2) + 0.000307 * square_of_AR_offset + 0.993512
                ' Worked case: maxAws 18 (band 3) with AR 3 gives index 10, so entry 9 supplies
                ' powercast 0.83 and coefficient 0.168. With LL²/LP of 90, ar_corr ≈ 0.99846 and
                ' 18^0.83 ≈ 11.01, so y ≈ 0.168 × 90 × 11.01 × 0.99846 ≈ 166.2. That rounds to 166
                ' for a monohull, or 191 for a catamaran.
                Dim y As Double = corr_coeff * square_of_AR_offset * (maxAws ^ powercast) * ar_corr * ar_factor
                y = Math.Round(y, 0)
                Return y

            Catch ex As Exception
                err = ex.Message
                Return Double.NaN
            End Try

        End Function

    End Class

End Module
