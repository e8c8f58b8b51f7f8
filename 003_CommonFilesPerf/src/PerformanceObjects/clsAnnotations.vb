' Defines one chart annotation (position, caption and display style) and reads and writes lists of
' them as a container element inside an existing XML file. Saving loads the file, drops any
' existing container under the root, builds a fresh one through MakeAnnotationsXElement and writes
' the file back, so the file must already exist with a root element. Reading uses only the first
' container under the root and builds each annotation attribute by attribute. Missing or bad style
' attributes fall back to defaults, while an entry whose caption or position can't be read is
' skipped. Ids are assigned in sequence after a caller-supplied last id.
Imports System.Xml.Linq
Imports CommonFilesUtil
Namespace PerformanceObjects
Public Class clAnnotation
    Public idBoatDay As Long = 0
    Public DateTime As DateTime = DateTime.MinValue
    Public BoatName As String = ""
    Public idAnnotation As Integer
    Public Caption As String = ""
    Public Tag As String = ""
    Public BackColour As Color = Color.White
    Public OpacityPctg As Integer = 80
    Public FontBold As Boolean = False
    Public FontUnderline As Boolean = False
    Public FontItalic As Boolean = False
    Public FontSize As Double = 12
    ''' <summary>
    ''' Default label offset in pixels; ReadAnnotationsXmlFile also falls back to (50,50) when the
    ''' offset attributes are missing or unparsable.
    ''' </summary>
    Public ptLabelOffsetPix As PointF = New PointF(50, 50)
    Public xPosition As Double 'distance from previous annotation, in minutes for timeline, metres from start for boat-relative.
    Public yPosition As Double 'distance from curve (wingSpeed, wingAngle, boatSpeed) or from surface (boatHeel)
    Public Visible As Boolean = True
    Public AnnotationType As AnnotationTypeEnum = AnnotationTypeEnum.Standard
    ''' <summary>
    ''' Builds the copy with an object initializer; Color and PointF are structures, so the copy
    ''' holds its own colour and offset values rather than shared ones.
    ''' </summary>
    Public Function Clone() As clAnnotation
        Return New clAnnotation With {.idBoatDay = idBoatDay,
                                      .DateTime = DateTime,
                                      .BoatName = BoatName,
                                      .idAnnotation = idAnnotation,
                                      .Caption = Caption,
                                      .Tag = Tag,
                                      .BackColour = BackColour,
                                      .OpacityPctg = OpacityPctg,
                                      .FontBold = FontBold,
                                      .FontUnderline = FontUnderline,
                                      .FontItalic = FontItalic,
                                      .FontSize = FontSize,
                                      .ptLabelOffsetPix = ptLabelOffsetPix,
                                      .Visible = Visible}
    End Function
    ''' <summary>
    ''' Tag, style and id are ignored, so annotations read without a DateTime attribute (left at
    ''' DateTime.MinValue) and sharing a caption compare equal.
    ''' </summary>
    Public Function IsEqualTo(ByVal ann As clAnnotation) As Boolean
        'I define two annotations to be equal if their datetimes and their captions are equal. 
        If IsNothing(ann) Then Return False
        Return ann.DateTime = DateTime AndAlso ann.Caption = Caption
    End Function

End Class
Public Class clAnnotations

    Public Sub New()

    End Sub
    ''' <summary>
    ''' Returns Nothing for a null or empty list, which SaveToXmlFile takes as a cue to leave the
    ''' file with no container at all.
    ''' </summary>
    Private Function MakeAnnotationsXElement(ByVal pAnnotations As List(Of clAnnotation)) As XElement
        If IsNothing(pAnnotations) OrElse pAnnotations.Count = 0 Then Return Nothing
        Dim xAnnotations As New XElement(gc(116847)) 'looks best if they've been assembled into <ANNOTATIONS>
        For i As Integer = 0 To pAnnotations.Count - 1
            ' Each annotation is written inside its own Try, so one that throws (for example a
            ' null entry) is left out silently and the rest are still written.
            Try
                With pAnnotations(i)
                    Dim xAnnot As New XElement(gc(116870)) '<ANNOTATION>
                    ' The reader turns this string back into a Date by VB's implicit string
                    ' conversion, so the format from gc(11076) must be one that conversion
                    ' accepts.
                    Dim xAttr As XAttribute = New XAttribute(gc(116891), .DateTime.ToString(gc(11076))) '<DateTime="29May2019 10:24:12">
                    xAnnot.Add(xAttr)
                    ' Encoded here and decoded by HTMLToCharCodes on read, so captions and tags
                    ' round-trip through the attribute.
                    xAttr = New XAttribute(gc(116900), CharCodesToHTML(.Caption)) '<Caption=
                    xAnnot.Add(xAttr)
                    xAttr = New XAttribute(gc(116915), CharCodesToHTML(.Tag)) '<Tag="27">
                    xAnnot.Add(xAttr)
                    ' Only R, G and B are written, joined by the gc(7612) separator; the reader
                    ' splits on the same separator and forces alpha to 255, so any transparency in
                    ' BackColour is not stored.
                    xAttr = New XAttribute(gc(116922), .BackColour.R & gc(7612) & .BackColour.G & gc(7612) & .BackColour.B) 'ColourRGB="114,148,73">
                    xAnnot.Add(xAttr)
                    xAttr = New XAttribute(gc(116943), .OpacityPctg) 'OpacityPctg="80">
                    xAnnot.Add(xAttr)
                    xAttr = New XAttribute(gc(116958), .FontBold.ToString) '<FontBold="False">
                    xAnnot.Add(xAttr)
                    xAttr = New XAttribute(gc(116967), .FontItalic.ToString) '<FontItalic="False">
                    xAnnot.Add(xAttr)
                    xAttr = New XAttribute(gc(116980), .FontUnderline.ToString) '<FontUnderline="True">
                    xAnnot.Add(xAttr)
                    ' XAttribute writes numeric values in culture-independent form, which matches
                    ' the InvariantCulture Single.Parse used when reading FontSize and the offsets
                    ' back.
                    xAttr = New XAttribute(gc(116999), .FontSize) '<ANNOTATION FontSize="8.25">
                    xAnnot.Add(xAttr)
                    xAttr = New XAttribute(gc(117016), .ptLabelOffsetPix.X) '<ptLabelOffsetPix_X="1.513881E-05">
                    xAnnot.Add(xAttr)
                    xAttr = New XAttribute(gc(117031), .ptLabelOffsetPix.Y) '<ptLabelOffsetPix_Y="0">
                    xAnnot.Add(xAttr)
                    xAnnotations.Add(xAnnot) '</ANNOTATION>
                End With
            Catch
            End Try
        Next
        Return xAnnotations
    End Function

    ''' <summary>
    ''' lastId is passed ByVal, so the caller's counter is not advanced; the caller must take the
    ''' new highest id from the returned list. Load throws on a missing or malformed file, and this
    ''' method does not catch that.
    ''' </summary>
    Public Function ReadAnnotationsXmlFile(ByVal fl As String, ByVal rawDataFreq As Integer, ByVal lastId As Integer) As List(Of clAnnotation)
        'this gets a list of annotations from their XML file.  The id's are made up here, to be enumerated after the sort
        Dim xDocA As XDocument = XDocument.Load(fl)
        Dim elem As XElement = xDocA.Root
        Dim Annotations As New List(Of clAnnotation)
        ' A file with no container yields an empty list rather than Nothing.
        If Not elem.Elements(gc(116847)).Any Then Return Annotations
        Dim xElmTop As XElement = elem.Elements(gc(116847)).First '<ANNOTATIONS>
        If IsNothing(xElmTop) OrElse Not xElmTop.Elements(gc(116870)).Any Then Return Annotations

        For Each xElmB As XElement In xElmTop.Elements(gc(116870)) '<ANNOTATION>
            Dim annot As New clAnnotation
            Try
                ' Caption is mandatory: a missing attribute gives Nothing, reading .Value then
                ' throws, and the whole entry is skipped.
                annot.Caption = HTMLToCharCodes(xElmB.Attribute(gc(116900)).Value) '<ANNOTATION>Caption=
            Catch
                Continue For 'to the next annotation
            End Try
            Try
                If Not IsNothing(xElmB.Attribute(gc(116915))) Then annot.Tag = HTMLToCharCodes(xElmB.Attribute(gc(116915)).Value) '<ANNOTATION Tag=
            Catch ex As Exception
                annot.Tag = ""
            End Try
            Try
                ' Any failure, such as fewer than three parts, a non-numeric part or a component
                ' above 255 rejected by Color.FromArgb, leaves the colour white.
                If xElmB.Attributes(gc(116922)).Any Then
                    Dim [cStr]() As String = Split(xElmB.Attribute(gc(116922)).Value, gc(7612)) 'ColourRGB="1,2,3"
                    annot.BackColour = Color.FromArgb(255, CType([cStr](0), Integer), CType([cStr](1), Integer), CType([cStr](2), Integer))
                Else
                    annot.BackColour = Color.White
                End If
            Catch ex As Exception
                annot.BackColour = Color.White
            End Try
            Try
                ' The implicit string-to-Integer conversion throws on a missing or non-numeric
                ' attribute; the fallback here is 50, not the class default of 80.
                annot.OpacityPctg = xElmB.Attribute(gc(116943)).Value '<ANNOTATION OpacityPctg="80"
            Catch
                annot.OpacityPctg = 50
            End Try
            Try
                ' VB's implicit string-to-Boolean conversion accepts the "True"/"False" text that
                ' Boolean.ToString wrote.
                annot.FontBold = xElmB.Attribute(gc(116958)).Value '<ANNOTATION FontBold="False"
            Catch
                annot.FontBold = False
            End Try
            Try
                annot.FontItalic = xElmB.Attribute(gc(116967)).Value '<ANNOTATION FontItalic="True"
            Catch
                annot.FontItalic = False
            End Try
            Try
                annot.FontUnderline = xElmB.Attribute(gc(116980)).Value '<ANNOTATION FontUnderline="False"
            Catch
                annot.FontUnderline = False
            End Try
            Try
                ' The fallback size is 8.25, not the class default of 12.
                annot.FontSize = Single.Parse(xElmB.Attribute(gc(116999)).Value, System.Globalization.CultureInfo.InvariantCulture) '<ANNOTATION FontSize="8.25"
            Catch
                annot.FontSize = 8.25
            End Try
            ' The id is taken before the DateTime and position checks below, so an entry skipped
            ' there still uses up a number. For example, with lastId = 10 and a bad DateTime on
            ' the second of three entries, the ids are 11 and 13.
            lastId += 1
            annot.idAnnotation = lastId
            ' An annotation with no DateTime attribute keeps DateTime.MinValue and is placed by
            ' X/Y position instead.
            annot.DateTime = DateTime.MinValue
            If xElmB.Attributes(gc(116891)).Any Then
                Try
                    annot.DateTime = xElmB.Attribute(gc(116891)).Value '<DateTime="2023-05-12 15:23:34">
                    ' The time is passed through RoundSeconds only when rawDataFreq is above 1.
                    If rawDataFreq > 1 Then annot.DateTime = RoundSeconds(annot.DateTime, rawDataFreq)
                Catch
                    Continue For
                End Try
            Else
                Try
                    ' Without a DateTime, both the X and Y attributes are required; if either is
                    ' missing or unconvertible, the entry is dropped.
                    annot.xPosition = xElmB.Attribute(gc(117046)).Value '<X1="5.858967E-03"
                Catch ex As Exception
                    Continue For
                End Try
                Try
                    annot.yPosition = xElmB.Attribute(gc(117055)).Value '<Y1="0">
                Catch ex As Exception
                    Continue For
                End Try
            End If

            Try
                ' Both offsets must parse, otherwise the pair falls back to (50,50) together.
                annot.ptLabelOffsetPix = New PointF(Single.Parse(xElmB.Attribute(gc(117016)).Value, System.Globalization.CultureInfo.InvariantCulture), Single.Parse(xElmB.Attribute(gc(117031)).Value, System.Globalization.CultureInfo.InvariantCulture)) '<ptLabelOffsetPix_X="1.513881E-05" ptLabelOffsetPix_Y="0">
            Catch
                annot.ptLabelOffsetPix = New PointF(50, 50)
            End Try

            Annotations.Add(annot)
        Next
        Return Annotations
    End Function
    ''' <summary>
    ''' The file must already exist and load as XML; any exception, including a failed Load or Save,
    ''' is reported through err with False, and err is left untouched on success.
    ''' </summary>
    Public Function SaveToXmlFile(ByVal ann As List(Of clAnnotation), ByVal fl As String, ByRef err As String) As Boolean
        Try
            Dim xDocA As XDocument = XDocument.Load(fl)
            Dim elem As XElement = xDocA.Root
            ' Remove on the element sequence deletes every existing container, not just the first,
            ' so the file never ends up with two.
            If elem.Elements(gc(116847)).Any Then elem.Elements(gc(116847)).Remove()
            Dim xAnnotsTop As XElement = MakeAnnotationsXElement(ann)
            ' With an empty or null list no container is added, so saving an empty list clears the
            ' annotations from the file.
            If Not IsNothing(xAnnotsTop) Then
                elem.Add(xAnnotsTop)
            End If
            xDocA.Save(fl)
            Return True
        Catch ex As Exception
            err = ex.Message
            Return False
        End Try
    End Function

End Class
End Namespace
