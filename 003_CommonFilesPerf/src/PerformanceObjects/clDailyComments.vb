' Holds one boat's notes for one sailing day and moves that record to and from XML. The record is
' a set of text fields, a calibration quality number, a tab-separated sail list and an optional
' array of sailing tests. Reading fills the fields from a file whose root is the daily comments
' element or contains it as a child, and sets bLoaded only when every child element was read.
' Writing builds one element per field through GetXMLElement, and SaveToXMLFile either saves it as
' a whole document or splices it into an existing file in place of an earlier daily comments
' block. Clone, MergeWith and SameAs copy, combine and compare records, and the default Value
' property reaches the scalar fields by a case-insensitive name.
Imports CommonFilesUtil
Namespace PerformanceObjects

Public Class clDailyComments
    ''' <summary>
    ''' Set by ReadDailyCommentsFromXMLFile: True after a complete read, False when an element
    ''' fails. A missing, unreadable or wrong-type file leaves it unchanged, and Clone and MergeWith
    ''' do not copy it.
    ''' </summary>
    Public bLoaded As Boolean = False
    ''' <summary>
    ''' Starts as the construction time. The reader resets it, then replaces it with the file's
    ''' date, or with the current time if that date cannot be parsed.
    ''' </summary>
    Public dtDate As DateTime = Now
    Public BoatName As String = ""
    Public DayGoals As String = ""
    Public DayComments As String = ""
    Public WeatherForecast As String = ""
    Public WeatherComments As String = ""
    Public CalibrationComments As String = ""
    ''' <summary>
    ''' MergeWith combines it as the larger of the two values, and the XML stores it as an attribute
    ''' string.
    ''' </summary>
    Public CalibrationQuality As Integer = 0
    Public PerformanceComments As String = ""
    Public SailsComments As String = ""
    ''' <summary>
    ''' Sail names separated by tabs; MergeWith splits and rejoins on that separator.
    ''' </summary>
    Public SailsUsed As String = ""
    Public ElectronicsComments As String = ""
    Public TechnicalProblems As String = ""

    ''' <summary>
    ''' Nothing means no tests. The reader appends to this array rather than replacing it, so
    ''' reading into an object that already holds tests keeps them.
    ''' </summary>
    Public SailingTests() As clSailingTest = Nothing

    ''' <summary>
    ''' Raised only by GetXMLElement when building the XML fails.
    ''' </summary>
    Public Event Message(ByVal msg As String, ByVal msgType As CommonFilesUtil.clErrorHandling.MessageTypeEnum)

    ''' <summary>
    ''' Copies every field except bLoaded. The new SailingTests array holds the result of each
    ''' test's own Clone rather than the same references, and a Nothing array stays Nothing on the
    ''' copy.
    ''' </summary>
    Public Function Clone() As clDailyComments
        Dim NewDaily As New clDailyComments
        NewDaily.BoatName = Me.BoatName
        NewDaily.dtDate = Me.dtDate
        NewDaily.DayGoals = Me.DayGoals
        NewDaily.DayComments = Me.DayComments
        NewDaily.WeatherForecast = Me.WeatherForecast
        NewDaily.WeatherComments = Me.WeatherComments
        NewDaily.CalibrationComments = Me.CalibrationComments
        NewDaily.CalibrationQuality = Me.CalibrationQuality
        NewDaily.PerformanceComments = Me.PerformanceComments
        NewDaily.SailsComments = Me.SailsComments
        NewDaily.SailsUsed = Me.SailsUsed
        If Not IsNothing(Me.SailingTests) Then
            ReDim NewDaily.SailingTests(UBound(Me.SailingTests))
            For i As Integer = 0 To UBound(Me.SailingTests)
                NewDaily.SailingTests(i) = Me.SailingTests(i).Clone
            Next i
        End If
        NewDaily.ElectronicsComments = Me.ElectronicsComments
        NewDaily.TechnicalProblems = Me.TechnicalProblems

        Return NewDaily
    End Function

    ''' <summary>
    ''' Returns s1 with each non-empty line of s2 appended on a new line, unless that text already
    ''' occurs anywhere in the result. Contains is a substring test, so a line that is part of a
    ''' longer existing line is also dropped. For example, merging "Light wind" with "Light wind"
    ''' and "Rain" gives "Light wind", newline, "Rain", and a further line "wind" would be skipped.
    ''' Lines of s1 are never split or deduplicated.
    ''' </summary>
    Private Function MergeString(ByVal s1 As String, ByVal s2 As String) As String
        Dim s As String = s1
        If s2 <> "" Then
            Dim arr() As String = Split(s2, vbNewLine)
            arr = StringArray_RemoveEmptyString(arr)
            ' The helper's result may be Nothing or empty; either way s1 is returned as it is.
            If Not IsNothing(arr) Then
                If arr.Length > 0 Then
                    For i As Integer = 0 To UBound(arr)
                        If Not s.Contains(arr(i)) Then
                            ' The separator is added only when text is already present, so merging
                            ' into an empty s1 gives s2's lines without a leading newline.
                            s &= IIf(s = "", "", vbNewLine) & arr(i)
                        End If
                    Next i
                End If
            End If
        End If
        Return s
    End Function

    ''' <summary>
    ''' Builds a new record rather than changing either input. BoatName and dtDate come from Me, the
    ''' text fields are merged line by line with MergeString, and a Nothing argument gives a plain
    ''' Clone. Sailing tests are not carried into the result.
    ''' </summary>
    Public Function MergeWith(ByVal OtherDC As clDailyComments) As clDailyComments
        If IsNothing(OtherDC) Then
            Return Clone()
        End If

        Dim NewDaily As New clDailyComments
        NewDaily.BoatName = Me.BoatName
        NewDaily.dtDate = Me.dtDate
        NewDaily.DayGoals = MergeString(Me.DayGoals, OtherDC.DayGoals)
        NewDaily.DayComments = MergeString(Me.DayComments, OtherDC.DayComments)
        NewDaily.WeatherForecast = MergeString(Me.WeatherForecast, OtherDC.WeatherForecast)
        NewDaily.WeatherComments = MergeString(Me.WeatherComments, OtherDC.WeatherComments)
        NewDaily.CalibrationComments = MergeString(Me.CalibrationComments, OtherDC.CalibrationComments)
        ' Keeps the higher quality, so 2 and 4 give 4.
        NewDaily.CalibrationQuality = Math.Max(Me.CalibrationQuality, OtherDC.CalibrationQuality)
        NewDaily.PerformanceComments = MergeString(Me.PerformanceComments, OtherDC.PerformanceComments)
        NewDaily.SailsComments = MergeString(Me.SailsComments, OtherDC.SailsComments)
        NewDaily.ElectronicsComments = MergeString(Me.ElectronicsComments, OtherDC.ElectronicsComments)
        NewDaily.TechnicalProblems = MergeString(Me.TechnicalProblems, OtherDC.TechnicalProblems)

        NewDaily.SailsUsed = ""
        ' Joins both sail lists with a tab and strips CR LF pairs and bare LFs, so every entry is
        ' on one line before splitting. Unlike the text fields, names are not deduplicated: "J1"
        ' tab "A2" merged with "A2" gives J1, A2, A2 joined by tabs.
        Dim arr() As String = Split((Me.SailsUsed & vbTab & OtherDC.SailsUsed).Replace(vbNewLine, "").Replace(vbLf, ""), vbTab)
        arr = StringArray_RemoveEmptyString(arr)
        If Not IsNothing(arr) Then
            If arr.Length > 0 Then
                For i As Integer = 0 To UBound(arr)
                    NewDaily.SailsUsed &= IIf(NewDaily.SailsUsed = "", "", vbTab) & arr(i)
                Next i
            End If
        End If

        Return NewDaily
    End Function

    ''' <summary>
    ''' True only when the other record is not Nothing and every scalar field matches exactly.
    ''' Strings compare case-sensitively under the default Option Compare, and sailing tests and
    ''' bLoaded take no part in the comparison.
    ''' </summary>
    Public Function SameAs(ByVal OtherDC As clDailyComments) As Boolean
        If IsNothing(OtherDC) Then
            Return False
        End If

        If OtherDC.BoatName <> Me.BoatName Then
            Return False
        End If
        If OtherDC.dtDate <> Me.dtDate Then
            Return False
        End If

        If OtherDC.BoatName <> Me.BoatName Then Return False
        If OtherDC.dtDate <> Me.dtDate Then Return False
        If OtherDC.DayGoals <> Me.DayGoals Then Return False
        If OtherDC.DayComments <> Me.DayComments Then Return False
        If OtherDC.WeatherForecast <> Me.WeatherForecast Then Return False
        If OtherDC.WeatherComments <> Me.WeatherComments Then Return False
        If OtherDC.CalibrationComments <> Me.CalibrationComments Then Return False
        If OtherDC.CalibrationQuality <> Me.CalibrationQuality Then Return False
        If OtherDC.PerformanceComments <> Me.PerformanceComments Then Return False
        If OtherDC.SailsComments <> Me.SailsComments Then Return False
        If OtherDC.SailsUsed <> Me.SailsUsed Then Return False
        If OtherDC.ElectronicsComments <> Me.ElectronicsComments Then Return False
        If OtherDC.TechnicalProblems <> Me.TechnicalProblems Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Looks up a field by name regardless of case, so "sailsused" and "SailsUsed" both work, and
    ''' the key for dtDate is "DATE". An unknown name reads as an empty string.
    ''' </summary>
    Default Public Property Value(ByVal field As String) As Object
        Get
            Dim i As String = field.ToUpper
            Select Case i
                Case "BOATNAME"
                    Return Me.BoatName
                Case "DATE"
                    Return Me.dtDate
                Case "DAYGOALS"
                    Return Me.DayGoals
                Case "DAYCOMMENTS"
                    Return Me.DayComments
                Case "WEATHERFORECAST"
                    Return Me.WeatherForecast
                Case "WEATHERCOMMENTS"
                    Return Me.WeatherComments
                Case "CALIBRATIONCOMMENTS"
                    Return Me.CalibrationComments
                Case "CALIBRATIONQUALITY"
                    Return Me.CalibrationQuality
                Case "PERFORMANCECOMMENTS"
                    Return Me.PerformanceComments
                Case "SAILSCOMMENTS"
                    Return Me.SailsComments
                Case "SAILSUSED"
                    Return Me.SailsUsed
                Case "ELECTRONICSCOMMENTS"
                    Return Me.ElectronicsComments
                Case "TECHNICALPROBLEMS"
                    Return Me.TechnicalProblems
                Case Else
                    Return ""
            End Select
        End Get
        Set(ByVal value As Object)
            ' Each assignment relies on implicit conversion of the Object value. A value that
            ' cannot be converted, such as text for CalibrationQuality, throws an exception that
            ' is swallowed here and leaves the field unchanged. Unknown names are ignored.
            Try
                Dim i As String = field.ToUpper
                Select Case i
                    Case "BOATNAME"
                        Me.BoatName = value
                    Case "DATE"
                        Me.dtDate = value
                    Case "DAYGOALS"
                        Me.DayGoals = value
                    Case "DAYCOMMENTS"
                        Me.DayComments = value
                    Case "WEATHERFORECAST"
                        Me.WeatherForecast = value
                    Case "WEATHERCOMMENTS"
                        Me.WeatherComments = value
                    Case "CALIBRATIONCOMMENTS"
                        Me.CalibrationComments = value
                    Case "CALIBRATIONQUALITY"
                        Me.CalibrationQuality = value
                    Case "PERFORMANCECOMMENTS"
                        Me.PerformanceComments = value
                    Case "SAILSCOMMENTS"
                        Me.SailsComments = value
                    Case "SAILSUSED"
                        Me.SailsUsed = value
                    Case "ELECTRONICSCOMMENTS"
                        Me.ElectronicsComments = value
                    Case "TECHNICALPROBLEMS"
                        Me.TechnicalProblems = value
                End Select
            Catch ex As Exception

            End Try
        End Set
    End Property

    ''' <summary>
    ''' Each field becomes one child element carrying its value in a single attribute. Text goes
    ''' through CharCodesToHTML, and the date is written as an eight-digit year-month-day string
    ''' that the reader parses back. Sailing tests, when present, go into one container element that
    ''' holds each test's own XElement.
    ''' </summary>
    Public Function GetXMLElement() As System.Xml.Linq.XElement
        Dim pElem As New System.Xml.Linq.XElement(g_DailyCommentsSchema.DailyCommentsElementName)
        Try
            Dim elem As New System.Xml.Linq.XElement(g_DailyCommentsSchema.BoatNameElementName)
            pElem.Add(elem)
            Dim att As New System.Xml.Linq.XAttribute(g_DailyCommentsSchema.BoatNameElementAttributeName, BoatName)
            elem.Add(att)
            elem = New System.Xml.Linq.XElement(g_DailyCommentsSchema.DateElementName)
            pElem.Add(elem)
            att = New System.Xml.Linq.XAttribute(g_DailyCommentsSchema.DateElementAttributeName, dtDate.ToString("yyyyMMdd"))
            elem.Add(att)

            elem = New System.Xml.Linq.XElement(g_DailyCommentsSchema.DayGoalsElementName)
            pElem.Add(elem)
            att = New System.Xml.Linq.XAttribute(g_DailyCommentsSchema.DayGoalsAttributeName, CharCodesToHTML(DayGoals))
            elem.Add(att)

            elem = New System.Xml.Linq.XElement(g_DailyCommentsSchema.DayCommentsElementName)
            pElem.Add(elem)
            att = New System.Xml.Linq.XAttribute(g_DailyCommentsSchema.DayCommentsAttributeName, CharCodesToHTML(DayComments))
            elem.Add(att)

            If Not IsNothing(SailingTests) Then
                elem = New System.Xml.Linq.XElement(g_DailyCommentsSchema.SailingTestsElementName)
                pElem.Add(elem)
                For i As Int16 = 0 To UBound(SailingTests)
                    Dim elem1 As System.Xml.Linq.XElement = SailingTests(i).GetXElement
                    elem.Add(elem1)
                Next i
            End If

            elem = New System.Xml.Linq.XElement(g_DailyCommentsSchema.WeatherForecastElementName)
            pElem.Add(elem)
            att = New System.Xml.Linq.XAttribute(g_DailyCommentsSchema.WeatherForecastAttributeName, CharCodesToHTML(WeatherForecast))
            elem.Add(att)

            elem = New System.Xml.Linq.XElement(g_DailyCommentsSchema.WeatherCommentsElementName)
            pElem.Add(elem)
            att = New System.Xml.Linq.XAttribute(g_DailyCommentsSchema.WeatherCommentsAttributeName, CharCodesToHTML(WeatherComments))
            elem.Add(att)

            elem = New System.Xml.Linq.XElement(g_DailyCommentsSchema.CalibrationCommentsElementName)
            pElem.Add(elem)
            att = New System.Xml.Linq.XAttribute(g_DailyCommentsSchema.CalibrationCommentsAttributeName, CharCodesToHTML(CalibrationComments))
            elem.Add(att)

            elem = New System.Xml.Linq.XElement(g_DailyCommentsSchema.CalibrationQualityElementName)
            pElem.Add(elem)
            att = New System.Xml.Linq.XAttribute(g_DailyCommentsSchema.CalibrationQualityAttributeName, CharCodesToHTML(CalibrationQuality))
            elem.Add(att)

            elem = New System.Xml.Linq.XElement(g_DailyCommentsSchema.PerformanceCommentsElementName)
            pElem.Add(elem)
            att = New System.Xml.Linq.XAttribute(g_DailyCommentsSchema.PerformanceCommentsAttributeName, CharCodesToHTML(PerformanceComments))
            elem.Add(att)

            elem = New System.Xml.Linq.XElement(g_DailyCommentsSchema.SailsCommentsElementName)
            pElem.Add(elem)
            att = New System.Xml.Linq.XAttribute(g_DailyCommentsSchema.SailsCommentsAttributeName, CharCodesToHTML(SailsComments))
            elem.Add(att)

            elem = New System.Xml.Linq.XElement(g_DailyCommentsSchema.SailsUsedElementName)
            pElem.Add(elem)
            att = New System.Xml.Linq.XAttribute(g_DailyCommentsSchema.SailsUsedAttributeName, CharCodesToHTML(SailsUsed))
            elem.Add(att)

            elem = New System.Xml.Linq.XElement(g_DailyCommentsSchema.ElectronicsCommentsElementName)
            pElem.Add(elem)
            att = New System.Xml.Linq.XAttribute(g_DailyCommentsSchema.ElectronicsCommentsAttributeName, CharCodesToHTML(ElectronicsComments))
            elem.Add(att)

            elem = New System.Xml.Linq.XElement(g_DailyCommentsSchema.TechnicalProblemsElementName)
            pElem.Add(elem)
            att = New System.Xml.Linq.XAttribute(g_DailyCommentsSchema.TechnicalProblemsAttributeName, CharCodesToHTML(TechnicalProblems))
            elem.Add(att)

            Return pElem
        Catch ex As Exception
            ' On failure the event reports the error, and the element built so far is still
            ' returned. A caller can therefore save a partial record without receiving an error
            ' itself.
            RaiseEvent Message(g_DailyCommentsSchema.DailyCommentsElementName & " XML Save Error: " & ex.Message, clErrorHandling.MessageTypeEnum.Error)
            Return pElem
        End Try
    End Function

    ''' <summary>
    ''' Writes this record and returns True, or returns False with the exception message in err.
    ''' With bIsDailyCommentsFile set, or when the file does not exist, the file is replaced by a
    ''' document holding only this record. Otherwise an existing file keeps its other content, and
    ''' only its daily comments child is swapped.
    ''' </summary>
    Public Function SaveToXMLFile(ByVal XMLFilePath As String, ByVal bIsDailyCommentsFile As Boolean, ByRef err As String) As Boolean
        err = ""
        Try
            Dim xDoc As System.Xml.Linq.XDocument
            If Not bIsDailyCommentsFile Then
                If IO.File.Exists(XMLFilePath) Then
                    xDoc = System.Xml.Linq.XDocument.Load(XMLFilePath)
                    Dim rRoot As System.Xml.Linq.XElement = xDoc.Root
                    ' The lowercased root name is compared with the schema name, so this test only
                    ' matches if that name is lowercase. A root that already is the daily comments
                    ' element is overwritten by a fresh document.
                    If rRoot.Name.ToString.ToLower <> g_DailyCommentsSchema.DailyCommentsElementName Then
                        If rRoot.Elements.Any Then
                            For Each elem As System.Xml.Linq.XElement In rRoot.Elements
                                If elem.Name.ToString.ToLower = g_DailyCommentsSchema.DailyCommentsElementName Then
                                    ' Only the first matching child is removed, and the loop is
                                    ' left at once so that enumeration does not carry on past the
                                    ' removed element.
                                    elem.Remove()
                                    Exit For
                                End If
                            Next
                        End If
                        ' The new block is appended at the end of the root, so its position among
                        ' the root's children can change on each save.
                        rRoot.Add(GetXMLElement())
                    Else
                        xDoc = New System.Xml.Linq.XDocument
                        xDoc.AddFirst(GetXMLElement())
                    End If
                Else
                    xDoc = New System.Xml.Linq.XDocument
                    xDoc.AddFirst(GetXMLElement())
                End If
            Else
                xDoc = New System.Xml.Linq.XDocument
                xDoc.AddFirst(GetXMLElement())
            End If


            xDoc.Save(XMLFilePath)
            Return True
        Catch ex As Exception
            err = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' True when any free-text comment field is non-empty. BoatName, the date, CalibrationQuality,
    ''' SailsUsed and the sailing tests are not checked, so a record with only a sail list counts as
    ''' having no comments.
    ''' </summary>
    Public Function HasComments() As Boolean
        If DayGoals <> "" Then Return True
        If DayComments <> "" Then Return True
        If WeatherForecast <> "" Then Return True
        If WeatherComments <> "" Then Return True
        If CalibrationComments <> "" Then Return True
        If PerformanceComments <> "" Then Return True
        If SailsComments <> "" Then Return True
        If ElectronicsComments <> "" Then Return True
        If TechnicalProblems <> "" Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Fills this object from a file and reports problems through ErrMsg, which stays empty on full
    ''' success. Fields with no matching element keep their current values, so reading into a used
    ''' object mixes old and new data; only dtDate is reset first.
    ''' </summary>
    Public Sub ReadDailyCommentsFromXMLFile(ByVal XMLFilePath As String, ByRef ErrMsg As String)
        ErrMsg = ""

        If Not System.IO.File.Exists(XMLFilePath) Then
            ErrMsg = "XML file not found: " & XMLFilePath
            Exit Sub
        End If
        Dim xDoc As System.Xml.Linq.XDocument
        Dim rRoot As System.Xml.Linq.XElement
        Try
            xDoc = System.Xml.Linq.XDocument.Load(XMLFilePath)
            rRoot = xDoc.Root
            If IsNothing(rRoot) Then Throw New Exception("xDoc has no valid root element")
        Catch ex As Exception
            ErrMsg = "Error reading Daily Comments XML file: " & ex.Message
            Exit Sub
        End Try
        Try
            ' A root with another name is accepted if it has a daily comments child, which is the
            ' layout SaveToXMLFile produces when it splices into another file.
            If rRoot.Name.ToString.ToLower <> g_DailyCommentsSchema.DailyCommentsElementName Then
                Try
                    rRoot = xDoc.Root.Element(g_DailyCommentsSchema.DailyCommentsElementName)
                Catch ex As Exception
                    rRoot = Nothing
                End Try
            End If
            ' Neither the root nor a child matched, so nothing is read and bLoaded keeps its
            ' earlier value.
            If IsNothing(rRoot) Then
                ErrMsg = "XML file is not correct type"
                Exit Sub
            End If
        Catch ex As Exception
            ErrMsg = "Error validating Daily Comments XML file: " & ex.Message
        End Try
        Dim elem As System.Xml.Linq.XElement
        ' Cleared to the default DateTime so that a file without a date element does not keep the
        ' previous date.
        dtDate = Nothing
        Dim elemName As String

        Try
            For Each elem In rRoot.Elements
                ' Names are lowercased before matching, so a case matches only if its schema
                ' constant is lowercase. Unrecognised elements are skipped.
                elemName = LCase(elem.Name.ToString)
                Select Case elemName
                    Case g_DailyCommentsSchema.DateElementName
                        Try
                            Dim sDate As String = elem.Attribute(g_DailyCommentsSchema.DateElementAttributeName).Value
                            ' The exact eight-digit form written by GetXMLElement is tried first,
                            ' and other text falls back to CDate under the current culture. If
                            ' that throws, or the attribute is missing, the date becomes the
                            ' current time instead of failing the read.
                            If Not DateTime.TryParseExact(sDate, "yyyyMMdd", Globalization.CultureInfo.CurrentCulture, Globalization.DateTimeStyles.None, dtDate) Then dtDate = CDate(sDate)
                        Catch ex As Exception
                            dtDate = Now
                        End Try
                    Case g_DailyCommentsSchema.BoatNameElementName
                        ' In this and the following text cases, a missing attribute makes .Value
                        ' fail and sends control to the outer handler, which stops the whole read.
                        BoatName = CommonFilesUtil.HTMLToCharCodes(elem.Attribute(g_DailyCommentsSchema.BoatNameElementAttributeName).Value)
                    Case g_DailyCommentsSchema.DayGoalsElementName
                        DayGoals = CommonFilesUtil.HTMLToCharCodes(elem.Attribute(g_DailyCommentsSchema.DayGoalsAttributeName).Value)
                    Case g_DailyCommentsSchema.DayCommentsElementName
                        DayComments = CommonFilesUtil.HTMLToCharCodes(elem.Attribute(g_DailyCommentsSchema.DayCommentsAttributeName).Value)
                    Case g_DailyCommentsSchema.SailingTestsElementName
                        ' Each test is appended by growing the array one slot and loading it with
                        ' FromXElement. On failure its error is added to ErrMsg and the slot is
                        ' dropped again: with two tests already loaded, a failing third leaves
                        ' two, and a failing first test returns the array to Nothing. A failed
                        ' test does not stop the read or clear bLoaded.
                        If elem.Elements(g_DailyCommentsSchema.SailingTestElementName).Any Then
                            Dim err As String
                            For Each elem1 As System.Xml.Linq.XElement In elem.Elements(g_DailyCommentsSchema.SailingTestElementName)
                                If IsNothing(SailingTests) Then
                                    ReDim SailingTests(0)
                                Else
                                    ReDim Preserve SailingTests(UBound(SailingTests) + 1)
                                End If
                                SailingTests(UBound(SailingTests)) = New clSailingTest
                                If Not SailingTests(UBound(SailingTests)).FromXElement(elem1, err) Then
                                    ErrMsg &= IIf(ErrMsg = "", "", vbNewLine) & err
                                    If SailingTests.Length = 1 Then
                                        SailingTests = Nothing
                                    Else
                                        ReDim Preserve SailingTests(UBound(SailingTests) - 1)
                                    End If
                                End If
                            Next
                        End If
                    Case g_DailyCommentsSchema.WeatherForecastElementName
                        WeatherForecast = CommonFilesUtil.HTMLToCharCodes(elem.Attribute(g_DailyCommentsSchema.WeatherForecastAttributeName).Value)
                    Case g_DailyCommentsSchema.WeatherCommentsElementName
                        WeatherComments = CommonFilesUtil.HTMLToCharCodes(elem.Attribute(g_DailyCommentsSchema.WeatherCommentsAttributeName).Value)
                    Case g_DailyCommentsSchema.CalibrationCommentsElementName
                        CalibrationComments = CommonFilesUtil.HTMLToCharCodes(elem.Attribute(g_DailyCommentsSchema.CalibrationCommentsAttributeName).Value)
                    Case g_DailyCommentsSchema.CalibrationQualityElementName
                        ' The decoded string is converted implicitly to Integer. Text that is not
                        ' a number throws and ends the read through the outer handler.
                        CalibrationQuality = CommonFilesUtil.HTMLToCharCodes(elem.Attribute(g_DailyCommentsSchema.CalibrationQualityAttributeName).Value)
                    Case g_DailyCommentsSchema.PerformanceCommentsElementName
                        PerformanceComments = CommonFilesUtil.HTMLToCharCodes(elem.Attribute(g_DailyCommentsSchema.PerformanceCommentsAttributeName).Value)
                    Case g_DailyCommentsSchema.SailsCommentsElementName
                        SailsComments = CommonFilesUtil.HTMLToCharCodes(elem.Attribute(g_DailyCommentsSchema.SailsCommentsAttributeName).Value)
                    Case g_DailyCommentsSchema.SailsUsedElementName
                        SailsUsed = CommonFilesUtil.HTMLToCharCodes(elem.Attribute(g_DailyCommentsSchema.SailsUsedAttributeName).Value)
                    Case g_DailyCommentsSchema.ElectronicsCommentsElementName
                        ElectronicsComments = CommonFilesUtil.HTMLToCharCodes(elem.Attribute(g_DailyCommentsSchema.ElectronicsCommentsAttributeName).Value)
                    Case g_DailyCommentsSchema.TechnicalProblemsElementName
                        TechnicalProblems = CommonFilesUtil.HTMLToCharCodes(elem.Attribute(g_DailyCommentsSchema.TechnicalProblemsAttributeName).Value)
                End Select
            Next
        Catch ex As Exception
            ' Reading elem.Name is guarded because elem is Nothing if the failure came before the
            ' first element. This message replaces any sailing test errors already in ErrMsg.
            Try
                ErrMsg = "Error reading XML element ""Daily Comments"": " & elem.Name.ToString & ": " & ex.Message
            Catch ex1 As Exception

            End Try
            ' Fields read before the failure keep their new values even though the load is marked
            ' as failed.
            bLoaded = False
            Exit Sub
        End Try

        ' Reached after every element was processed, even when some sailing tests were dropped and
        ' their messages left in ErrMsg.
        bLoaded = True

    End Sub
End Class

End Namespace
