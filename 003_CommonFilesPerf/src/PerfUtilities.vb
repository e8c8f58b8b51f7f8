' Shared helpers for sail and performance data. They convert sail groups to and from one-letter
' codes, build fixed sail-type lists with display colours, sort performance-variable names, map
' performance percentages to colours, trim filter configurations, and read and write Grafana
' dashboard lists in an XML file. The sail lists are rebuilt on every call, so callers always
' receive new objects. Reading dashboards first runs a migration that can rewrite the file on disk
' through the save routine. Integer.MaxValue is the shared "no time offset" value for both reading
' and saving.
Imports System.Collections.Generic
Imports System.IO
Imports CommonFilesUtil
Imports CommonFilesPerf.PerformanceObjects
Public Module PerfUtilities

    Public Function SailGroupToChar(sailgroup As SailGroupEnum) As String
        ' Inverse of CharToSailGroup for the three named groups. Unknown, or any other value,
        ' gives an empty string, so a round trip of an unrecognised letter ends as "".
        Select Case sailgroup
            Case SailGroupEnum.Mainsail
                Return "M"
            Case SailGroupEnum.Headsail
                Return "H"
            Case SailGroupEnum.Spinnaker
                Return "S"
            Case Else
                Return ""
        End Select
    End Function

    Public Function CharToSailGroup(chr As String) As SailGroupEnum
        ' Every string other than the three letters, including an empty string, maps to Unknown
        ' rather than throwing.
        Select Case chr
            Case "M"
                Return SailGroupEnum.Mainsail
            Case "H"
                Return SailGroupEnum.Headsail
            Case "S"
                Return SailGroupEnum.Spinnaker
            Case Else
                Return SailGroupEnum.Unknown
        End Select
    End Function

    Public Function GetSailTypes() As clSailType()
        ' Keyed by name, so adding a second entry with the same name would throw ArgumentException
        ' and abort the whole list.
        Dim retTypes As New Dictionary(Of String, clSailType)
        ' Some entries take their colour from this table and others set it directly. A name looked
        ' up here that the table lacks would throw KeyNotFoundException.
        Dim sailtypeToCol As Dictionary(Of String, Color) = SailTypeToColour()
        Dim tmpst As clSailType
        tmpst = New clSailType
        tmpst.Name = "Main"
        ' GroupChar uses the same letters that CharToSailGroup turns back into a SailGroupEnum.
        tmpst.GroupChar = "M"
        tmpst.IsStaysail = False
        tmpst.ColourCode = Color.Red
        retTypes.Add(tmpst.Name, tmpst)
        tmpst = New clSailType
        tmpst.Name = "Jib"
        tmpst.GroupChar = "H"
        tmpst.IsStaysail = False
        tmpst.ColourCode = Color.Yellow
        retTypes.Add(tmpst.Name, tmpst)
        tmpst = New clSailType
        tmpst.Name = "Jennaker"
        tmpst.GroupChar = "H"
        tmpst.IsStaysail = False
        tmpst.ColourCode = Color.Orange
        retTypes.Add(tmpst.Name, tmpst)
        tmpst = New clSailType
        tmpst.Name = "Gennaker/Drifter"
        tmpst.GroupChar = "S"
        tmpst.IsStaysail = False
        tmpst.ColourCode = sailtypeToCol(tmpst.Name)
        retTypes.Add(tmpst.Name, tmpst)
        tmpst = New clSailType
        tmpst.Name = "Spinaker"
        tmpst.GroupChar = "H"
        tmpst.IsStaysail = False
        tmpst.ColourCode = sailtypeToCol(tmpst.Name)
        retTypes.Add(tmpst.Name, tmpst)
        tmpst = New clSailType
        tmpst.Name = "Screecher"
        tmpst.GroupChar = "H"
        tmpst.IsStaysail = False
        tmpst.ColourCode = sailtypeToCol(tmpst.Name)
        retTypes.Add(tmpst.Name, tmpst)
        tmpst = New clSailType
        tmpst.Name = "Code 0"
        tmpst.GroupChar = "S"
        tmpst.IsStaysail = False
        tmpst.ColourCode = sailtypeToCol(tmpst.Name)
        retTypes.Add(tmpst.Name, tmpst)
        tmpst = New clSailType
        tmpst.Name = "Gybe Kite"
        tmpst.GroupChar = "H"
        tmpst.IsStaysail = False
        tmpst.ColourCode = sailtypeToCol(tmpst.Name)
        retTypes.Add(tmpst.Name, tmpst)
        tmpst = New clSailType
        tmpst.Name = "Asymetric"
        tmpst.GroupChar = "H"
        tmpst.IsStaysail = False
        tmpst.ColourCode = sailtypeToCol(tmpst.Name)
        retTypes.Add(tmpst.Name, tmpst)
        tmpst = New clSailType
        tmpst.Name = "Stay"
        tmpst.GroupChar = "H"
        tmpst.IsStaysail = True
        tmpst.ColourCode = Color.Red
        retTypes.Add(tmpst.Name, tmpst)
        tmpst = New clSailType
        tmpst.Name = "Yankee"
        tmpst.GroupChar = "H"
        tmpst.IsStaysail = True
        tmpst.ColourCode = Color.Red
        retTypes.Add(tmpst.Name, tmpst)
        tmpst = New clSailType
        tmpst.Name = "Stun"
        tmpst.GroupChar = "H"
        tmpst.IsStaysail = True
        tmpst.ColourCode = Color.Red
        retTypes.Add(tmpst.Name, tmpst)
        tmpst = New clSailType
        tmpst.Name = "Stay Jib"
        tmpst.GroupChar = "H"
        tmpst.IsStaysail = True
        tmpst.ColourCode = sailtypeToCol(tmpst.Name)
        retTypes.Add(tmpst.Name, tmpst)
        tmpst = New clSailType
        tmpst.Name = "Fischer"
        tmpst.GroupChar = "H"
        tmpst.IsStaysail = False
        tmpst.ColourCode = Color.DarkBlue
        retTypes.Add(tmpst.Name, tmpst)
        tmpst = New clSailType
        tmpst.Name = "Fat Head"
        tmpst.GroupChar = "M"
        tmpst.IsStaysail = False
        tmpst.ColourCode = Color.Red
        retTypes.Add(tmpst.Name, tmpst)
        ' Builds a new set of clSailType objects each time, so changes made by a caller do not
        ' affect later calls.
        Return retTypes.Values.ToArray
    End Function

    Public Function SailTypeToColour() As Dictionary(Of String, Color)
        Return New Dictionary(Of String, Color) From {
            {"Fischer", Color.DarkBlue},
            {"Main", Color.Red},
            {"Fat Head", Color.Red},
            {"Jib", Color.Yellow},
            {"Jennaker", Color.Orange},
            {"Yankee", Color.Red},
            {"Stay", Color.Red},
            {"Stun", Color.Red},
            {"Spinaker", Color.Blue},
            {"Screecher", Color.Green},
            {"Gybe Kite", Color.Pink},
            {"Gennaker/Drifter", Color.LightBlue},
            {"Code 0", Color.Cyan},
            {"Stay Jib", Color.Red},
            {"Asymetric", Color.Purple}
          }
    End Function

    ''' <summary>
    ''' Returns one name per entry of GetSailTypes, in the same order as that array, so an index
    ''' into one array matches the other.
    ''' </summary>
    Public Function GetSailTypeNames() As String()
        Dim tps() As clSailType
        tps = GetSailTypes()
        ' The array is sized from the upper bound, so it holds exactly UBound + 1 slots, one per
        ' sail type.
        Dim retnames(UBound(tps)) As String
        For i As Integer = 0 To UBound(tps)
            retnames(i) = tps(i).Name
        Next
        Return retnames
    End Function


    Public Function GetSailTypesSimple() As clSailType()
        ' Starts empty so that the first ReDim Preserve below, using Length 0 as the new upper
        ' bound, yields one slot.
        Dim sailtypenames() As String = {}
        Dim retDict As New Hashtable
        Dim retsimplesailtypes() As clSailType = Nothing
        Dim tmpst As clSailType
        tmpst = New clSailType
        tmpst.Name = "Main"
        tmpst.GroupChar = "M"
        tmpst.IsStaysail = False
        tmpst.ColourCode = Color.Red
        ' Growing to the current Length adds exactly one slot, for example Length 1 becomes upper
        ' bound 1, length 2. The new last slot then takes the name.
        ReDim Preserve sailtypenames(sailtypenames.Length)
        sailtypenames(UBound(sailtypenames)) = tmpst.Name
        retDict.Add(tmpst.Name, tmpst)
        tmpst = New clSailType
        tmpst.Name = "Genoa"
        tmpst.GroupChar = "H"
        tmpst.IsStaysail = False
        tmpst.ColourCode = Color.Yellow
        ReDim Preserve sailtypenames(sailtypenames.Length)
        sailtypenames(UBound(sailtypenames)) = tmpst.Name
        retDict.Add(tmpst.Name, tmpst)
        tmpst = New clSailType
        tmpst.Name = "Spinnaker"
        tmpst.GroupChar = "S"
        tmpst.IsStaysail = False
        tmpst.ColourCode = Color.Blue
        ReDim Preserve sailtypenames(sailtypenames.Length)
        sailtypenames(UBound(sailtypenames)) = tmpst.Name
        retDict.Add(tmpst.Name, tmpst)

        Dim typenamesordered() As String
        ' The result follows the order that StringArray_ReorderAlphabetically returns. Each name
        ' is looked up in the Hashtable to recover its object, so names and keys must match
        ' exactly.
        typenamesordered = modUtilities.StringArray_ReorderAlphabetically(sailtypenames)
        ReDim retsimplesailtypes(UBound(typenamesordered))
        For iSail As Integer = 0 To UBound(typenamesordered)
            retsimplesailtypes(iSail) = CType(retDict.Item(typenamesordered(iSail)), clSailType)
        Next
        Return retsimplesailtypes
    End Function

    Public Function GetPerfVarKeysAlphabetical(hsh As Hashtable) As String()
        ' Nothing or an empty table gives Nothing, not an empty array, so callers must check for
        ' Nothing before iterating.
        If IsNothing(hsh) OrElse hsh.Count = 0 Then Return Nothing
        Dim a() As String
        ' Collects the Name property of each stored clPerfVariable rather than the Hashtable keys.
        ' A value of any other type would throw InvalidCastException here.
        For Each clperVar As clPerfVariable In hsh.Values
            If IsNothing(a) Then
                ReDim a(0)
            Else
                ' Grows the array by one per variable, copying the earlier names each time.
                ReDim Preserve a(UBound(a) + 1)
            End If
            a(UBound(a)) = clperVar.Name
        Next
        Return modUtilities.StringArray_ReorderAlphabetically(a)
    End Function

    Public Function GetPerfVarKeysAlphabetical(dc As Dictionary(Of String, clPerfVariable)) As String()
        If IsNothing(dc) OrElse dc.Count = 0 Then Return Nothing
        ' Unlike the Hashtable overload, this one uses the dictionary keys and presizes the array,
        ' so no resizing is needed.
        Dim a(dc.Count - 1) As String
        Dim i As Integer = -1
        For Each sKey As String In dc.Keys
            i += 1
            a(i) = sKey
        Next

        Return modUtilities.StringArray_ReorderAlphabetically(a)
    End Function

    Public Function PerfVarPctgToColour(pctg As Double) As Color
        ' Bands by percentage: below 90 red, 90 to under 95 orange, 95 to under 97.5 yellow, 97.5
        ' to under 102.5 lime, and 102.5 or more aqua. For example, 96 fails the first two tests
        ' and passes "< 97.5", giving yellow.
        If pctg < 90 Then
            Return Color.Red
        ElseIf pctg < 95 Then
            Return Color.Orange
        ElseIf pctg < 97.5 Then
            Return Color.Yellow
        ElseIf pctg < 102.5 Then
            Return Color.Lime
        Else
            ' Also reached for NaN, because every comparison with NaN is false.
            Return Color.Aqua
        End If

    End Function

    ''' <summary>
    ''' Lowercases the input before each comparison and takes the first matching branch, so earlier
    ''' branches win. Unmatched input gives Unknown. A Nothing argument throws
    ''' NullReferenceException at the first ToLower call.
    ''' </summary>
    Public Function PolarTypeFromString(plType As String) As JalneRel.PolarFileFormatEnum
        If plType.ToLower() = "" Then
            Return JalneRel.PolarFileFormatEnum.Expedition
        ElseIf plType.ToLower() = "" Then
            Return JalneRel.PolarFileFormatEnum.Orc
        ElseIf plType.ToLower() = "" Then
            Return JalneRel.PolarFileFormatEnum.Csv
        ElseIf plType.ToLower() = "" Then
            Return JalneRel.PolarFileFormatEnum.Csv
        ElseIf plType.ToLower() = "" Then
            Return JalneRel.PolarFileFormatEnum.BandG
        ElseIf plType.ToLower() = "" Or plType.ToLower() = "" Then
            Return JalneRel.PolarFileFormatEnum.Adrena
        Else
            Return JalneRel.PolarFileFormatEnum.Unknown
        End If
    End Function

    Public Function FilterBoatDayConfigInventory_RRPStandalone(dc As Dictionary(Of String, String())) As Dictionary(Of String, String())
        ' A Nothing input is treated as empty, so the result then carries the default column list.
        If IsNothing(dc) Then dc = New Dictionary(Of String, String())
        Dim keys() As String
        ' The default of five column names is used only when the key is absent. An existing
        ' entry's array is reused as is, not copied, so it stays shared with the input dictionary.
        If dc.ContainsKey("MULTI-COLUMN-FILTER") Then keys = dc("MULTI-COLUMN-FILTER") Else keys = {"TWA", "TWS", "DEPTH_AVG", "RACE", "COG_WP_LEG"}
        ' A new dictionary is returned holding only the filter entry. Every other key is dropped,
        ' and the caller's dictionary is left unchanged.
        dc = New Dictionary(Of String, String())
        Call dc.Add("MULTI-COLUMN-FILTER", keys)
        Return dc

    End Function
    Public Function FilterBoatDayConfig_RRPStandalone(dc As Dictionary(Of String, String)) As Dictionary(Of String, String)
        ' Nothing gives an empty dictionary. Otherwise only the "MULTI-COLUMN-FILTER" entry is
        ' copied, so the result has either zero or one entry.
        If IsNothing(dc) Then Return New Dictionary(Of String, String)
        Dim dcret As New Dictionary(Of String, String)
        For Each sKey As String In dc.Keys
            If sKey = "MULTI-COLUMN-FILTER" Then dcret.Add(sKey, dc(sKey))
        Next
        Return dcret
    End Function

    Private Sub MigrateGrafanaDashboardsXml(xmlFile As String)
        ' Any failure, such as a non-numeric offset or two dashboards with the same name, is
        ' swallowed. Because the file is saved only after the loop, such a failure leaves the file
        ' unchanged.
        Try
            Dim xDoc As XDocument = XDocument.Load(xmlFile)
            Dim xRoot As XElement = xDoc.Root
            ' Nothing to migrate when the older element is absent, which is the usual case after a
            ' first successful migration.
            If Not xRoot.Elements("").Any Then Return
            xRoot = xRoot.Elements("").First
            Dim timeoffset As Integer = CInt(xRoot.Attribute("").Value)
            Dim dcDash As New Dictionary(Of String, clGrafanaDashboard)
            Dim xDash As XElement
            Dim dash As clGrafanaDashboard
            For Each xDash In xRoot.Elements("")
                dash = New clGrafanaDashboard
                dash.Name = xDash.Attribute("").Value
                ' Each stored URL is passed through HTMLToCharCodes before it is kept on the
                ' dashboard object.
                dash.Url = modUtilities.HTMLToCharCodes(xDash.Attribute("").Value)
                dcDash.Add(dash.Name, dash)
            Next
            ' The old elements are removed and saved before SaveGrafanaDashboardsToXmlFile reloads
            ' the file. Otherwise the reloaded document would still contain them.
            xDoc.Root.Elements("").Remove()
            xDoc.Save(xmlFile)
            Call SaveGrafanaDashboardsToXmlFile(xmlFile, dcDash, timeoffset)
        Catch ex As Exception
        End Try
    End Sub

    Public Function ReadGrafanaDashboardsFromXmlFile(xmlFile As String, ByRef timeoffsetseconds As Integer, ByRef err As String) As Dictionary(Of String, clGrafanaDashboard)
        Try
            err = ""
            ' A missing or empty path is thrown to the outer handler, which puts the message in
            ' err and returns an empty dictionary.
            If xmlFile = "" OrElse Not File.Exists(xmlFile) Then Throw New Exception("")
            Call MigrateGrafanaDashboardsXml(xmlFile)
            ' Starts at the "no offset" value, so it stays Integer.MaxValue when the attribute is
            ' missing or not numeric.
            timeoffsetseconds = Integer.MaxValue
            Dim xDoc As XDocument = XDocument.Load(xmlFile)
            Dim xDashboards As XElement = Nothing
            For Each xEl As XElement In xDoc.Root.Elements
                ' Only the first matching child is used; later ones are ignored.
                If xEl.Name = "" Then
                    xDashboards = xEl
                    Exit For
                End If
            Next
            ' No dashboards element means an empty result with err left empty, which tells this
            ' case apart from a failed read.
            If IsNothing(xDashboards) Then Return New Dictionary(Of String, clGrafanaDashboard)
            If xDashboards.Attributes("").Any Then
                Try
                    timeoffsetseconds = CInt(xDashboards.Attribute("").Value)
                Catch exOffset As Exception
                End Try
            End If
            Dim dcDash As New Dictionary(Of String, clGrafanaDashboard)
            For Each xDash As XElement In xDashboards.Elements("")
                ' Each dashboard is parsed on its own, so one that is malformed or repeats a name
                ' is skipped while the rest still load.
                Try
                    Dim dash As New clGrafanaDashboard
                    dash.FromXml(xDash)
                    dcDash.Add(dash.Name, dash)
                Catch exDash As Exception
                End Try
            Next
            Return dcDash
        Catch ex As Exception
            err = ex.Message
            Return New Dictionary(Of String, clGrafanaDashboard)
        End Try
    End Function

    Public Function SaveGrafanaDashboardsToXmlFile(xmlFile As String, dcDash As Dictionary(Of String, clGrafanaDashboard), Optional timeoffsetseconds As Integer = Integer.MaxValue, Optional ByRef err As String = "") As Boolean
        Try
            err = ""
            ' An empty or Nothing set returns False without touching the file, so it cannot be
            ' used to clear saved dashboards.
            If IsNothing(dcDash) OrElse dcDash.Count = 0 Then
                err = ""
                Return False
            End If
            Dim xDoc As XDocument
            ' A missing file is created first with a bare root element, so that the single load
            ' path below serves both new and existing files.
            If Not File.Exists(xmlFile) Then
                xDoc = New XDocument
                xDoc.AddFirst(New XElement(""))
                xDoc.Save(xmlFile)
            End If
            xDoc = XDocument.Load(xmlFile)
            Dim xEl As XElement = xDoc.Root
            ' Any existing dashboards element is removed and a fresh one added, so the saved list
            ' replaces the old one entirely rather than merging with it.
            If xEl.Elements("").Any Then xEl.Elements("").Remove()
            xEl.Add(New XElement(""))
            xEl = xEl.Element("")
            ' The offset attribute is written only for a real offset, which is how
            ' ReadGrafanaDashboardsFromXmlFile later reports Integer.MaxValue for "none".
            If timeoffsetseconds <> Integer.MaxValue Then xEl.Add(New XAttribute("", timeoffsetseconds))
            For Each dash As clGrafanaDashboard In dcDash.Values
                xEl.Add(dash.ToXml)
            Next
            xDoc.Save(xmlFile)
            Return True
        Catch ex As Exception
            err = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Appends item to arr, which Nothing makes a one-item array; a Nothing item is not added.
    ''' </summary>
    Friend Sub AppendToArray(Of T)(ByRef arr() As T, ByVal item As T)
        ' IsNothing checks a boxed value, so for value types such as Integer this never exits, and
        ' a zero is still appended.
        If IsNothing(item) Then Exit Sub
        If IsNothing(arr) Then
            ReDim arr(0)
        Else
            ' Each append copies the whole array into one that is one slot larger, so building a
            ' long array this way costs time growing with the square of its length.
            ReDim Preserve arr(UBound(arr) + 1)
        End If
        arr(UBound(arr)) = item
    End Sub

End Module
