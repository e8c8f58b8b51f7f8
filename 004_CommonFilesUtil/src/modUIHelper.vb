' Holds a named, switchable list of field-to-colour mappings and moves it to and from XML files
' and the web report JSON shape. Mappings is the shared state. AddField replaces any existing
' entry, so each added field appears once, and GetColour can append a missing field with a colour
' picked by the current count. ToFile wraps ToXml's element in a root element, and FromFile reads
' it back by passing the first child of the document's first node to FromXml, which drops repeated
' fields. Each mapping keeps its colour as an HTML string, and that string is what gets
' serialised.
Imports CommonFilesUtil.modUtilities
Public Class ColourSchemeFromList
    Property Name As String = ""
    Property Enabled As Boolean = True
    ''' <summary>
    ''' AddField, FromXml and InheritColours check for a field before adding it, but the list is
    ''' public and can be replaced or edited directly.
    ''' </summary>
    Property Mappings As New List(Of ColourSchemeFromListMapping)
    Property FilePath As String = ""
    Sub New()

    End Sub
    Sub New(varNme As String)
        Name = varNme
    End Sub
    ''' <summary>
    ''' Builds new mapping objects, so SetColour on the copy leaves the source's entries unchanged.
    ''' A null source leaves the defaults.
    ''' </summary>
    Sub New(cs_ As ColourSchemeFromList)
        If IsNothing(cs_) Then Exit Sub

        Name = cs_.Name
        FilePath = cs_.FilePath
        Enabled = cs_.Enabled
        If cs_.Mappings.Count = 0 Then Exit Sub
        For Each cm In cs_.Mappings
            Mappings.Add(New ColourSchemeFromListMapping() With {.field = cm.field, .colour = cm.colour})
        Next

    End Sub
    ''' <summary>
    ''' Keeps only mappings whose field is in the filter, matched by case. A null or empty filter
    ''' gives a scheme with no mappings. FilePath is not carried over.
    ''' </summary>
    Sub New(cs_ As ColourSchemeFromList, withOnlyThoseFields As List(Of String))
        If IsNothing(cs_) Then Exit Sub

        Name = cs_.Name
        Enabled = cs_.Enabled
        If cs_.Mappings.Count = 0 Then Exit Sub
        If IsNothing(withOnlyThoseFields) Then Exit Sub
        If withOnlyThoseFields.Count = 0 Then Exit Sub
        For Each cm In cs_.Mappings
            If Not withOnlyThoseFields.Contains(cm.field) Then Continue For
            Mappings.Add(New ColourSchemeFromListMapping() With {.field = cm.field, .colour = cm.colour})
        Next

    End Sub
    ''' <summary>
    ''' A null filter keeps every key; otherwise keys not in the filter are skipped. Colours go
    ''' through AddField, so empty keys are dropped.
    ''' </summary>
    Sub New(name As String, dc As Dictionary(Of String, Color), Optional withOnlyThoseFields As List(Of String) = Nothing)
        Me.Name = name
        If IsNothing(dc) Then Exit Sub
        If dc.Count = 0 Then Exit Sub
        Enabled = True
        For Each fld In dc.Keys
            If Not IsNothing(withOnlyThoseFields) Then
                If Not withOnlyThoseFields.Contains(fld) Then Continue For
            End If
            AddField(fld, dc(fld))
        Next
    End Sub

    ''' <summary>
    ''' Replaces any existing mappings with a single red entry.
    ''' </summary>
    Sub InitializeDefaultMappings()
        Mappings = New List(Of ColourSchemeFromListMapping)
        Mappings.Add(New ColourSchemeFromListMapping() With {.field = A.t.ex(34232), .colour = Color.Red})
    End Sub
    ''' <summary>
    ''' Adds straight to Mappings without the HasField check and keeps whatever mappings were
    ''' already there.
    ''' </summary>
    Sub InitializeDefault_RaceLeg()
        Name = A.t.ex(34245)
        Enabled = True
        ' The first field gets a fixed grey, and the next four take NumberToColour indexes 0 to 3.
        Mappings.Add(New ColourSchemeFromListMapping() With {.field = A.t.ex(34260), .colour = Color.LightGray})
        Mappings.Add(New ColourSchemeFromListMapping() With {.field = A.t.ex(34269), .colour = modUtilities.NumberToColour(0)})
        Mappings.Add(New ColourSchemeFromListMapping() With {.field = A.t.ex(34278), .colour = modUtilities.NumberToColour(1)})
        Mappings.Add(New ColourSchemeFromListMapping() With {.field = A.t.ex(34287), .colour = modUtilities.NumberToColour(2)})
        Mappings.Add(New ColourSchemeFromListMapping() With {.field = A.t.ex(34296), .colour = modUtilities.NumberToColour(3)})
    End Sub
    Sub InitializeDefault_PhaseNum()
        Name = A.t.ex(34305)
        Enabled = True
        Mappings.Add(New ColourSchemeFromListMapping() With {.field = A.t.ex(3615), .colour = modUtilities.NumberToColour(0)})
    End Sub

    ''' <summary>
    ''' Order does not matter. The counts must match, then every field of the other scheme must
    ''' exist here with the same colour, so {a:Red, b:Green} equals {b:Green, a:Red}. FilePath is
    ''' not compared.
    ''' </summary>
    Function IsEqualTo(cs_ As ColourSchemeFromList) As Boolean
        If IsNothing(cs_) Then Return False
        If Not cs_.Name = Name Then Return False
        If cs_.Enabled <> Enabled Then Return False
        If cs_.Mappings.Count <> Mappings.Count Then Return False
        For Each cm In cs_.Mappings
            If Not HasField(cm.field) Then Return False
            If Not GetColour(cm.field) = cs_.GetColour(cm.field) Then Return False
        Next
        Return True
    End Function

    Function HasFields() As Boolean
        Return 0 < Mappings.Count
    End Function
    Function FieldCount() As Integer
        Return Mappings.Count
    End Function

    ''' <summary>
    ''' Exact, case-sensitive match. A null or empty name never matches.
    ''' </summary>
    Function HasField(fld As String) As Boolean
        If String.IsNullOrEmpty(fld) Then Return False
        Return 0 < Mappings.Where(Function(a) a.field = fld).Count
    End Function

    ''' <summary>
    ''' A new field's colour is indexed by the current count, so with three mappings it gets
    ''' NumberToColour(3). A field that is already present keeps its colour.
    ''' </summary>
    Sub AddField(fld As String)
        If String.IsNullOrEmpty(fld) Then Exit Sub
        If HasField(fld) Then Exit Sub

        Dim col As Color = modUtilities.NumberToColour(Mappings.Count)
        AddField(fld, col)
    End Sub
    ''' <summary>
    ''' An existing entry is removed and the new one is appended, so re-adding a field moves it to
    ''' the last position.
    ''' </summary>
    Sub AddField(fld As String, col As Color)
        If String.IsNullOrEmpty(fld) Then Exit Sub
        If HasField(fld) Then RemoveField(fld)
        Mappings.Add(New ColourSchemeFromListMapping With {.field = fld, .colour = col})
    End Sub
    Sub RemoveField(fld As String)
        If String.IsNullOrEmpty(fld) Then Exit Sub
        If Not HasField(fld) Then Exit Sub
        ' Builds a new list instead of removing in place, so other code holding the old list does
        ' not see the change.
        Mappings = Me.Mappings.Where(Function(a) Not a.field = fld).ToList
    End Sub

    Function Fields() As List(Of String)
        If Mappings.Count = 0 Then Return New List(Of String)
        Return Mappings.Select(Function(a) a.field).ToList
    End Function
    ''' <summary>
    ''' Sorts with numbers in mind, then pulls up to two specific fields to the front. The second
    ''' one is moved last, so when both are present it ends up ahead of the first.
    ''' </summary>
    Function SortedFields() As List(Of String)
        If Mappings.Count = 0 Then Return New List(Of String)
        Dim fls = Mappings.Select(Function(a) a.field).ToList

        fls = modUtilities.SortStringListNumerically(fls)
        Dim ix = -1
        For i = 0 To fls.Count - 1
            ' The match is lowercase and ignores the four substrings stripped by the Replace
            ' calls, so variants of the name still count.
            Dim fl = fls(i).ToLower
            fl = fl.Replace(A.t.ex(2714), "")
            fl = fl.Replace(A.t.ex(13337), "")
            fl = fl.Replace(A.t.ex(2732), "")
            fl = fl.Replace(A.t.ex(2735), "")
            If fl = A.t.ex(34260) Then
                ix = i
                Exit For
            End If
        Next
        ' An index of 0 means the field is already first, so only a later position moves it.
        ' Remove takes out the first equal string.
        If 0 < ix Then Dim sf = fls(ix) : fls.Remove(sf) : fls.Insert(0, sf)

        ix = -1
        For i = 0 To fls.Count - 1
            Dim fl = fls(i).ToLower
            fl = fl.Replace(A.t.ex(2714), "")
            fl = fl.Replace(A.t.ex(13337), "")
            ' This match strips only two of the substrings.
            If fl = A.t.ex(13340) Then ix = i : Exit For
        Next
        If 0 < ix Then Dim sf = fls(ix) : fls.Remove(sf) : fls.Insert(0, sf)

        Return fls
    End Function

    ''' <summary>
    ''' An empty or missing field returns Blue unless adding is asked for. When adding, the index is
    ''' the count before the add, so with 2 mappings the new field gets NumberToColour(2).
    ''' </summary>
    Function GetColour(fld As String, Optional addFieldIfMissing As Boolean = False) As Color
        If String.IsNullOrEmpty(fld) Then Return Color.Blue
        If 0 < Mappings.Count Then
            For Each fm In Mappings
                If fm.field = fld Then Return fm.colour
            Next
        End If
        If Not addFieldIfMissing Then Return Color.Blue
        Dim c = modUtilities.NumberToColour(Mappings.Count)
        AddField(fld, c)
        Return c
    End Function
    ''' <summary>
    ''' Only updates an existing field; an unknown field is ignored. The change is made on the
    ''' stored mapping object itself.
    ''' </summary>
    Sub SetColour(fld As String, col As Color)
        If Mappings.Count = 0 Then Exit Sub
        For Each fm In Mappings
            If fm.field = fld Then fm.colour = col : Exit Sub
        Next
    End Sub
    ''' <summary>
    ''' The other scheme's new fields are appended with its colours, shared fields take its colour,
    ''' and fields only found here stay. Nothing happens when either scheme is empty.
    ''' </summary>
    Sub InheritColours(cs_ As ColourSchemeFromList)
        If IsNothing(cs_) Then Exit Sub

        If cs_.Mappings.Count = 0 Or Mappings.Count = 0 Then Exit Sub
        Dim fl_s As New List(Of String)
        fl_s.AddRange(Me.Fields.ToArray)
        For Each cm In cs_.Mappings
            If Not HasField(cm.field) Then
                Mappings.Add(New ColourSchemeFromListMapping() With {.field = cm.field, .colour = cm.colour})
            Else
                SetColour(cm.field, cm.colour)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Field names pass through CharCodesToHTML and colours through ToHtmlColour. FromXml reverses
    ''' both with HTMLToCharCodes and FromHtmlColour.
    ''' </summary>
    Function ToXml(itemTag As String) As XElement
        Dim xTop As New XElement(itemTag)
        xTop.Add(New XAttribute(A.t.ex(16185), Name))
        ' The attribute is written whether or not the scheme is enabled.
        xTop.Add(New XAttribute(A.t.ex(34322), Enabled))
        If 0 < Mappings.Count Then
            For Each tm In Mappings
                Dim xMap As New XElement(A.t.ex(34337))
                xMap.Add(New XAttribute(A.t.ex(34344), modUtilities.CharCodesToHTML(tm.field)))
                xMap.Add(New XAttribute(A.t.ex(13463), modUtilities.ToHtmlColour(tm.colour)))
                xTop.Add(xMap)
            Next
        End If
        Return xTop
    End Function
    ''' <summary>
    ''' The name attribute is required: if it is missing, the call returns False with the message.
    ''' An unparsable enabled value keeps the current setting. Broken mapping elements are skipped
    ''' silently, and when a field repeats, the first one wins.
    ''' </summary>
    Function FromXml(xEl As XElement, ByRef err As String) As Boolean
        err = ""
        Try
            If IsNothing(xEl) Then Throw New Exception(A.t.ex(34355))

            Name = xEl.Attribute(A.t.ex(16185)).Value
            If xEl.Attributes(A.t.ex(34322)).Any Then
                Try
                    Enabled = Boolean.Parse(xEl.Attribute(A.t.ex(34322)).Value)
                Catch ex As Exception
                End Try
            End If
            ' Old mappings are dropped only after the name has been read.
            Mappings = New List(Of ColourSchemeFromListMapping)
            Dim flds As New List(Of String)
            If xEl.Elements(A.t.ex(34337)).Any Then
                For Each xm In xEl.Elements(A.t.ex(34337))
                    Try
                        Dim fld = modUtilities.HTMLToCharCodes(xm.Attribute(A.t.ex(34344)).Value)
                        If flds.Contains(fld) Then Continue For
                        Dim col = FromHtmlColour(xm.Attribute(A.t.ex(13463)).Value)
                        Mappings.Add(New ColourSchemeFromListMapping() With {.field = fld, .colour = col})
                        flds.Add(fld)
                    Catch ex As Exception
                    End Try
                Next
            End If
            Return True
        Catch ex As Exception
            err = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Expects the scheme as the first child of the document's first node, the layout ToFile
    ''' writes. FilePath changes only on success.
    ''' </summary>
    Function FromFile(fl As String, ByRef err As String) As Boolean
        err = ""
        Try
            If String.IsNullOrEmpty(fl) OrElse Not IO.File.Exists(fl) Then Throw New Exception(A.t.ex(34386))
            Dim xDoc = XDocument.Load(fl)
            Dim xTop As XElement = xDoc.FirstNode
            Dim xEl = xTop.Elements.FirstOrDefault
            Dim bOk = FromXml(xEl, err)
            If bOk Then FilePath = fl
            Return bOk
        Catch ex As Exception
            err = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Both name and variable carry Name. Entries follow SortedFields order, with colours as HTML
    ''' strings, and interpolate is always false.
    ''' </summary>
    Function ToJson() As WebReport.JsonColourScheme
        Dim js As New WebReport.JsonColourScheme
        js.name = Name
        js.variable = js.name
        js.enabled = Enabled
        js.interpolate = False

        js.mapping_text = New List(Of WebReport.ColourScaleMappingText)
        If Not HasFields() Then Return js

        Dim flds = SortedFields()
        For Each fl In flds
            js.mapping_text.Add(New WebReport.ColourScaleMappingText() With {.label = fl, .colour = modUtilities.ToHtmlColour(GetColour(fl))})
        Next

        Return js
    End Function
    ''' <summary>
    ''' Leaves the scheme untouched when mapping is null or has fewer than two entries; the fields
    ''' themselves come from mapping_text. variable is preferred over name, and enabled defaults to
    ''' True. Errors are swallowed, so a partly filled scheme can remain. Each entry goes through
    ''' AddField, so a repeated label keeps its last colour and empty labels are skipped.
    ''' </summary>
    Sub FromJson(j As WebReport.JsonColourScheme)
        Try
            If IsNothing(j) Then Exit Sub

            If IsNothing(j.mapping) OrElse j.mapping.Count < 2 Then Exit Sub
            Name = j.variable
            If String.IsNullOrEmpty(Name) Then Name = j.name

            Enabled = True
            If j.enabled.HasValue Then Enabled = j.enabled.Value

            Mappings = New List(Of ColourSchemeFromListMapping)
            If IsNothing(j.mapping_text) Then Exit Sub
            For Each m In j.mapping_text
                Try
                    AddField(m.label, modUtilities.FromHtmlColour(m.colour))
                Catch ex As Exception
                End Try
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Deletes any existing file first. err is only set on failure.
    ''' </summary>
    Function ToFile(fl As String, ByRef err As String) As Boolean
        Try
            If String.IsNullOrEmpty(fl) Then Throw New Exception(A.t.ex(34429))

            If IO.File.Exists(fl) Then IO.File.Delete(fl)

            Dim xDoc As New XDocument
            xDoc.AddFirst(New XElement(A.t.ex(34466)))
            Dim xTop = xDoc.Root

            xTop.Add(ToXml(A.t.ex(34509)))

            xDoc.Save(fl)
            FilePath = fl
            Return True
        Catch ex As Exception
            err = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Deep copy through the copy constructor. The return type is Object, so callers cast.
    ''' </summary>
    Function Copy()
        Return New ColourSchemeFromList(Me)
    End Function

    Function GetLegendControl(bShowLabel As Boolean, bLabelAtTop As Boolean, backColour As Color, bHorizontal As Boolean) As ucColourScheme_FromList_Legend
        Return New ucColourScheme_FromList_Legend(Me, bShowLabel, bLabelAtTop, backColour, bHorizontal)
    End Function

End Class
Public Class ColourSchemeFromListMapping
    Sub New()
    End Sub
    Public Property field As String = ""
    <Newtonsoft.Json.JsonIgnore>
    Property colour As Color
        Get
            Dim col As Color
            Try
                col = ColorTranslator.FromHtml(htmlcolour)
            Catch ex As Exception
                col = Color.Blue
            End Try
            Return col
        End Get
        Set(value As Color)
            ' FromArgb(ToArgb) removes the known-colour identity, so ToHtml writes a hex RGB form
            ' and alpha is not kept.
            htmlcolour = System.Drawing.ColorTranslator.ToHtml(Color.FromArgb(value.ToArgb))
        End Set
    End Property
    Public Property htmlcolour As String = A.t.ex(34534)
End Class
