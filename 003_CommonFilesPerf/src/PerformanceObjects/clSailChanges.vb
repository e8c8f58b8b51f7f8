' Keeps a set of sail-change records and the timing options stamped onto them, and maps
' upwash-table sail groups to sail-setup labels. Options come from XML with per-field defaults and
' floors, and are rounded up to the raw data frequency when AutoDetectSailChanges scans events.
' That scan creates a record wherever the sails-up state changes.
' UpdateSailChangeUpwashTableGroupsAndValidity then labels each record from the group map, which
' ReadUpwashTableMappingsFromConfigFile loads. The record list and the map persist separately, as
' the SailChanges and UpwashTableMapping elements of XML files.
Imports System.IO
Imports CommonFilesUtil

Namespace PerformanceObjects
    ''' <summary>
    ''' Three timing values copied into every change that AutoDetectSailChanges creates, as AvgTime,
    ''' TimeBeforeSeconds and TimeAfterSeconds.
    ''' </summary>
    Public Class clSailChangeOptions
        Public AvgTime As Integer
        Public TimeBefore As Integer
        Public TimeAfter As Integer

        Public Sub New()
            '<I>Constructor.</I></para>
        End Sub

        ''' <summary>
        ''' Value copy, since all three fields are Integers.
        ''' </summary>
        Public Function Copy() As clSailChangeOptions
            Dim newOpt As New clSailChangeOptions
            With newOpt
                .AvgTime = AvgTime
                .TimeBefore = TimeBefore
                .TimeAfter = TimeAfter
            End With
            Return newOpt
        End Function

        ''' <summary>
        ''' A Nothing argument counts as different, so callers can treat a missing previous set as
        ''' changed.
        ''' </summary>
        Public Function IsDifferent(ByVal cSC As clSailChangeOptions) As Boolean
            If IsNothing(cSC) Then Return True
            If cSC.AvgTime <> AvgTime Then Return True
            If cSC.TimeBefore <> TimeBefore Then Return True
            If cSC.TimeAfter <> TimeAfter Then Return True
            Return False
        End Function

        ''' <summary>
        ''' Never throws. Any failure falls back to AvgTime 15, TimeBefore 30 and TimeAfter 45,
        ''' either per field or all together in the outer Catch.
        ''' </summary>
        Public Sub ReadFromXMLFile(XMLFilePath As String)
            Try
                Dim xdoc As XDocument = XDocument.Load(XMLFilePath)
                Dim xroot As XElement = xdoc.Root
                Dim xSCRoot As XElement
                'first try to see if the SCRoot is in an eAHT node 
                Try
                    ' With no ExportAnalysisHTML element, First throws and the root-level
                    ' SailChanges is tried instead. If ExportAnalysisHTML exists but has no
                    ' SailChanges child, Element returns Nothing with no exception, so the
                    ' root-level node is not tried.
                    xSCRoot = xroot.Elements("ExportAnalysisHTML").First.Element("SailChanges")
                Catch ex As Exception
                    Try
                        xSCRoot = xroot.Elements("SailChanges").First
                    Catch ex11 As Exception
                    End Try
                End Try
                ' Caught by the outer Catch, which resets all three values to their defaults.
                If IsNothing(xSCRoot) Then Throw New Exception("XMLFile does not have sail changes information and options.")
                Dim x As XElement
                Try
                    x = xSCRoot.Element("AvgTime")
                    Me.AvgTime = CInt(x.Attribute("Value").Value)
                Catch ex As Exception
                    ' A missing element or attribute gives a Nothing reference, and CInt rejects
                    ' non-numeric text, so either lands here. An explicit value below 1 is raised
                    ' to 30 on the next line, not 15; for example "0" becomes 30.
                    Me.AvgTime = 15
                End Try
                If Me.AvgTime < 1 Then Me.AvgTime = 30
                Try
                    x = xSCRoot.Element("TimeBefore")
                    Me.TimeBefore = CInt(x.Attribute("Value").Value)
                Catch ex As Exception
                    Me.TimeBefore = 30
                End Try
                ' Floors are separate from the defaults. "3" becomes 10, while a missing
                ' TimeBefore becomes 30.
                If Me.TimeBefore < 5 Then Me.TimeBefore = 10
                Try
                    x = xSCRoot.Element("TimeAfter")
                    Me.TimeAfter = CInt(x.Attribute("Value").Value)
                Catch ex As Exception
                    Me.TimeAfter = 45
                End Try
                If Me.TimeAfter < 5 Then Me.TimeAfter = 10
            Catch ex As Exception
                Me.AvgTime = 15
                Me.TimeBefore = 30
                Me.TimeAfter = 45
            End Try
        End Sub

        ''' <summary>
        ''' Rounds each value up to the next multiple of rawDataFreq, so windows cover whole
        ''' samples. With a frequency of 4, values 15/30/45 become 16/32/48. A frequency of 1 or
        ''' less leaves them unchanged, and the check also avoids Mod by zero.
        ''' </summary>
        Public Sub FixForRawDataFreq(ByVal rawDataFreq As Integer)
            If rawDataFreq > 1 Then
                If Me.AvgTime Mod rawDataFreq <> 0 Then
                    Do Until Me.AvgTime Mod rawDataFreq = 0
                        Me.AvgTime += 1
                    Loop
                End If
                If Me.TimeBefore Mod rawDataFreq <> 0 Then
                    Do Until Me.TimeBefore Mod rawDataFreq = 0
                        Me.TimeBefore += 1
                    Loop
                End If
                If Me.TimeAfter Mod rawDataFreq <> 0 Then
                    Do Until Me.TimeAfter Mod rawDataFreq = 0
                        Me.TimeAfter += 1
                    Loop
                End If
            End If
        End Sub

    End Class

    ''' <summary>
    ''' Holds the sail changes for one data set, along with the group map used to label them.
    ''' </summary>
    Public Class clSailChanges
        ''' <summary>
        ''' Maps a sail-group ID to its sail-setup labels. A successful
        ''' ReadUpwashTableMappingsFromConfigFile always seeds "All" and "Ignored".
        ''' </summary>
        Public dcUpwashTableMapping As New Dictionary(Of String, List(Of String))

        ''' <summary>
        ''' Nothing until filled; Add grows it one slot at a time with ReDim Preserve.
        ''' </summary>
        Public SC() As clSailChange

        Public Options As New clSailChangeOptions
        Public SailChangesNeedRecomputing As Boolean = False 'used in V4.1 to determine wheter we need to do a recomputation or not

        ''' <summary>
        ''' Treats Nothing and an empty array alike. AutoDetectSailChanges can leave an empty array.
        ''' </summary>
        ReadOnly Property HasSailChanges() As Boolean
            Get
                If IsNothing(SC) Then Return False
                If SC.Length = 0 Then Return False
                Return True
            End Get
        End Property

        ''' <summary>
        ''' Clears only the change list; Options and dcUpwashTableMapping are kept.
        ''' </summary>
        Public Sub Reset()
            SC = Nothing
        End Sub

        ''' <summary>
        ''' Deep copy: each mapping list gets a new List, and each change is duplicated through its
        ''' own Copy, so edits to the result do not reach this instance.
        ''' </summary>
        Public Function Copy() As clSailChanges
            Dim out As New clSailChanges
            out.dcUpwashTableMapping = New Dictionary(Of String, List(Of String))
            If Me.dcUpwashTableMapping.Count > 0 Then
                For Each fabr As String In dcUpwashTableMapping.Keys
                    Dim l1 As List(Of String) = dcUpwashTableMapping(fabr)
                    Dim l2 As New List(Of String)
                    If l1.Count > 0 Then l2.AddRange(l1.ToArray)
                    out.dcUpwashTableMapping.Add(fabr, l2)
                Next
            End If
            If Not IsNothing(Me.SC) Then
                ReDim out.SC(UBound(Me.SC))
                For i As Integer = 0 To UBound(Me.SC)
                    out.SC(i) = Me.SC(i).Copy
                Next
            End If
            out.Options = Me.Options.Copy
            out.SailChangesNeedRecomputing = SailChangesNeedRecomputing
            Return out
        End Function

        ''' <summary>
        ''' Stores the given reference itself, not a copy, and returns it. Nothing input returns
        ''' Nothing and leaves SC unchanged.
        ''' </summary>
        Public Function Add(ByVal sc_ As clSailChange) As clSailChange
            Try
                If IsNothing(sc_) Then Return Nothing
                If IsNothing(SC) Then
                    ReDim SC(0)
                Else
                    ' Upper bound becomes the old length, so length 3 becomes 4 and the new slot
                    ' is UBound.
                    ReDim Preserve SC(SC.Length)
                End If
                SC(UBound(SC)) = New clSailChange
                SC(UBound(SC)) = sc_
                Return SC(UBound(SC))
            Catch ex As Exception
                Return Nothing
            End Try
        End Function
        ''' <summary>
        ''' Appends the items in order, one at a time; Nothing items are dropped by the single-item
        ''' Add.
        ''' </summary>
        Public Sub Add(ByVal mrs() As clSailChange)
            If IsNothing(mrs) Then Exit Sub
            If mrs.Length = 0 Then Exit Sub
            For i As Integer = 0 To UBound(mrs)
                Dim c As clSailChange = Add(mrs(i))
            Next
        End Sub

        ''' <summary>
        ''' Sorts in place by DateTime ascending. Array.Sort is not stable, so changes with equal
        ''' times may swap.
        ''' </summary>
        Public Sub Reorder()
            If IsNothing(SC) Then Exit Sub
            Array.Sort(SC, Function(x, y) x.DateTime.CompareTo(y.DateTime))
        End Sub

        ''' <summary>
        ''' Reset runs first, so the old list is dropped even when ev is Nothing. FixForRawDataFreq
        ''' changes Options permanently. Events are taken in array order, not sorted here.
        ''' </summary>
        Public Sub AutoDetectSailChanges(ByVal ev() As clEvent, ByVal intRawDataFreq As Integer, ByVal bIgnoreOneSailUp As Boolean)
            Reset()
            Options.FixForRawDataFreq(intRawDataFreq)
            If IsNothing(ev) Then Exit Sub

            Dim lsc As New List(Of clSailChange)
            ' The baseline starts as a fresh clSailsUp, so the first sails-up event is compared
            ' against that initial state.
            Dim sailsUp As New clSailsUp
            Dim newSailsUp As New clSailsUp
            For i As Integer = 0 To UBound(ev)
                If ev(i).IsSailsUpEvent Then
                    newSailsUp = ev(i).SailsUp.Copy
                    If Not sailsUp.IsEqualTo(newSailsUp) Then
                        Dim c As New clSailChange
                        c.DateTime = ev(i).DateTime
                        c.TimeBeforeSeconds = Options.TimeBefore
                        c.TimeAfterSeconds = Options.TimeAfter
                        c.AvgTime = Options.AvgTime
                        c.IsValid = True
                        c.SailsUpBefore = sailsUp.Copy
                        c.SailsUpAfter = newSailsUp.Copy
                        ' The baseline moves to the new state before the ignore test, so a skipped
                        ' change still becomes the "before" state of the next change.
                        sailsUp = newSailsUp.Copy
                        ' When set, drops changes whose before or after state has no headsail,
                        ' staysail or spinnaker, such as the first hoist from the empty baseline.
                        If bIgnoreOneSailUp Then
                            If c.SailsUpBefore.Headsail = "" And c.SailsUpBefore.Staysail = "" And c.SailsUpBefore.Spinnaker = "" Then
                                Continue For
                            ElseIf c.SailsUpAfter.Headsail = "" And c.SailsUpAfter.Staysail = "" And c.SailsUpAfter.Spinnaker = "" Then
                                Continue For
                            End If
                        End If
                        lsc.Add(c)
                    End If
                End If
            Next
            ' Leaves an empty array, not Nothing, when no change was found.
            SC = lsc.ToArray
        End Sub

        ''' <summary>
        ''' Exact DateTime match only; a time inside a change's window does not match, and the
        ''' result is then Nothing.
        ''' </summary>
        Default Public ReadOnly Property SailChange(ByVal datetime As DateTime) As clSailChange
            Get
                Dim index As Integer = GetSailChangeIndexAtDateTime(datetime)
                If index = -1 Then Return Nothing
                Return SC(index)
            End Get
        End Property
        ''' <summary>
        ''' Linear scan that returns the first matching index, or -1 when there is none or the list
        ''' is empty.
        ''' </summary>
        Public Function GetSailChangeIndexAtDateTime(ByVal dt As DateTime) As Integer
            If HasSailChanges = False Then Return -1
            For i As Integer = 0 To UBound(SC)
                If SC(i).DateTime = dt Then Return i
            Next
            Return -1
        End Function

        ''' <summary>
        ''' Distinct TWS_Bin values, ascending. Returns Nothing when SC is Nothing, and an empty
        ''' array when SC is empty.
        ''' </summary>
        Public Function GetTWSBins() As Double()
            Dim l As New List(Of Double)
            If IsNothing(SC) Then Return Nothing
            For i As Integer = 0 To UBound(SC)
                If l.Contains(SC(i).TWS_Bin) = False Then l.Add(SC(i).TWS_Bin)
            Next
            l.Sort()
            Return l.ToArray
        End Function

        ''' <summary>
        ''' Exact Double equality on the bin. Returns the stored references, or Nothing when no
        ''' change matches, because mySC is never allocated.
        ''' </summary>
        Public Function GetSailChangesByTWSBin(ByVal TWS_Bin As Double) As clSailChange()
            Dim mySC() As clSailChange
            Try
                If IsNothing(SC) Then Return Nothing
                For i As Integer = 0 To UBound(SC)
                    If SC(i).TWS_Bin = TWS_Bin Then
                        If IsNothing(mySC) Then
                            ReDim mySC(0)
                        Else
                            ReDim Preserve mySC(mySC.Length)
                        End If
                        mySC(UBound(mySC)) = SC(i)
                    End If
                Next
                Return mySC
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Returns False with err set on any failure; a missing file fails before the existing map
        ''' is replaced.
        ''' </summary>
        Public Function ReadUpwashTableMappingsFromConfigFile(ByVal XMLFilePath As String, ByRef err As String) As Boolean
            Try
                err = ""
                If Not File.Exists(XMLFilePath) Then Throw New Exception("File path does not exist ")
                err = ""

                Dim xdoc As XDocument = XDocument.Load(XMLFilePath)

                ' Splits the file path on backslashes and walks down the XML. For each segment
                ' that differs from the current element's name, it moves into the first child with
                ' that name. Segments that match no child leave the current element as it is.
                Dim a() As String = Split(XMLFilePath, "\")
                Dim xroot As XElement = xdoc.Root
                If Not IsNothing(a) Then
                    If a.Length > 0 Then
                        If a(0) <> "" Then
                            For i As Integer = 0 To UBound(a)
                                If xroot.Name.ToString <> a(i) Then
                                    For Each el As XElement In xroot.Elements
                                        If el.Name.ToString = a(i) Then
                                            xroot = el
                                            Exit For
                                        End If
                                    Next
                                End If
                            Next
                        End If
                    End If
                End If
                ' The map is replaced here, not merged, and "All" and "Ignored" always start
                ' empty, so a file with no UpwashTableMapping leaves just those two keys.
                dcUpwashTableMapping = New Dictionary(Of String, List(Of String))
                Dim lst As New List(Of String)
                dcUpwashTableMapping.Add("All", lst)
                lst = New List(Of String)
                dcUpwashTableMapping.Add("Ignored", lst)

                ' Only the first UpwashTableMapping element is read.
                If xroot.Elements("UpwashTableMapping").Any Then
                    If xroot.Element("UpwashTableMapping").Elements("SailGroup").Any Then
                        For Each XUpwashTableMappingSailGroup As XElement In xroot.Element("UpwashTableMapping").Elements("SailGroup")
                            Try
                                ' A missing ID or Sails attribute throws into the inner Catch,
                                ' which skips only that group. Empty values are skipped
                                ' explicitly.
                                Dim SailGrp As String = modUtilities.HTMLToCharCodes(XUpwashTableMappingSailGroup.Attribute("ID").Value)
                                If SailGrp = "" Then Continue For
                                Dim sailsstr As String = XUpwashTableMappingSailGroup.Attribute("Sails").Value
                                If sailsstr = "" Then Continue For
                                ' Sails are "|"-separated. Duplicates are dropped, and repeated
                                ' group IDs merge into one list, so an ID of "Ignored" adds to the
                                ' seeded list.
                                Dim sails() As String = Split(sailsstr, "|")
                                If IsNothing(sails) Then Continue For
                                If sails.Length = 0 Then Continue For
                                If dcUpwashTableMapping.ContainsKey(SailGrp) = False Then
                                    lst = New List(Of String)
                                    dcUpwashTableMapping.Add(SailGrp, lst)
                                End If
                                For j As Integer = 0 To UBound(sails)
                                    If dcUpwashTableMapping(SailGrp).Contains(sails(j)) = False Then
                                        dcUpwashTableMapping(SailGrp).Add(sails(j))
                                    End If
                                Next
                            Catch ex As Exception
                            End Try
                        Next
                    End If
                End If
                Return True
            Catch ex As Exception
                err = ex.Message
                Return False
            End Try
        End Function
        ''' <summary>
        ''' Requires an existing file. Every UpwashTableMapping element is removed and one rebuilt
        ''' at the end of the root. "All" and empty groups are not written, so "Ignored" appears
        ''' only when it has sails. IDs are written as stored, without the HTMLToCharCodes
        ''' conversion applied on read.
        ''' </summary>
        Public Function SaveUpwashTableMappingsToConfigFile(ByVal XMLFilePath As String, ByRef err As String) As Boolean
            Try
                err = ""
                If Not File.Exists(XMLFilePath) Then Throw New Exception("File path does not exist ")
                Dim xdoc As XDocument = XDocument.Load(XMLFilePath)

                Dim xroot As XElement = xdoc.Root
                If xroot.Elements("UpwashTableMapping").Any Then
                    xroot.Elements("UpwashTableMapping").Remove()
                End If
                If dcUpwashTableMapping.Count > 0 Then
                    Dim xel1 As New XElement("UpwashTableMapping")
                    xroot.Add(xel1)
                    For Each SailGrp As String In dcUpwashTableMapping.Keys
                        If SailGrp <> "All" Then
                            If dcUpwashTableMapping(SailGrp).Count <> 0 Then
                                Dim x2 As New XElement("SailGroup")
                                xel1.Add(x2)
                                x2.Add(New XAttribute("ID", SailGrp))
                                x2.Add(New XAttribute("Sails", String.Join("|", dcUpwashTableMapping(SailGrp).ToArray)))
                            End If
                        End If
                    Next
                End If
                xdoc.Save(XMLFilePath)
                Return True
            Catch ex As Exception
                err = ex.Message
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Shared: returns a new array and never touches an instance. Every failure returns an
        ''' empty array, never Nothing; missing file, load and root errors also set err.
        ''' </summary>
        Public Shared Function ReadSailsChanges_FromXMLFile(ByVal XMLFilePath As String, ByRef err As String) As clSailChange()
            Dim lSC As New List(Of clSailChange)

            err = ""
            If Not File.Exists(XMLFilePath) Then err = "File does not exists. " & XMLFilePath : Return lSC.ToArray
            Dim xdoc As XDocument
            Try
                xdoc = XDocument.Load(XMLFilePath)
            Catch ex As Exception
                err = "Error on XDocument.Load. " & ex.Message
                Return lSC.ToArray
            End Try

            Dim xroot As XElement
            Try
                xroot = xdoc.Root.Element("SailChanges")
                ' A file without a SailChanges element, or with no SC children, returns empty with
                ' err left blank.
                If IsNothing(xroot) OrElse xroot.Elements("SC").Count = 0 Then Return lSC.ToArray
            Catch ex As Exception
                err = "Error reading sails changes. " & ex.Message
                Return lSC.ToArray
            End Try
            Dim newSC As clSailChange
            ' Reads the same five attributes SaveSailChangesToXMLFile writes. An SC element with a
            ' missing or unconvertible attribute is skipped silently. CDate and CBool parse the
            ' text with the current culture.
            For Each xEl As XElement In xroot.Elements("SC")
                Try
                    newSC = New clSailChange
                    newSC.DateTime = CDate(xEl.Attribute("DateTime").Value)
                    newSC.TimeBeforeSeconds = CInt(xEl.Attribute("TimeBefore").Value)
                    newSC.TimeAfterSeconds = CInt(xEl.Attribute("TimeAfter").Value)
                    newSC.AvgTime = CInt(xEl.Attribute("AvgTime").Value)
                    newSC.IsValid = CBool(xEl.Attribute("IsValid").Value)
                    lSC.Add(newSC)
                Catch ex As Exception
                End Try
            Next
            Return lSC.ToArray
        End Function
        ''' <summary>
        ''' Writes the SailChanges_ argument, not this instance's SC. An existing file that cannot
        ''' be loaded sets err and returns False.
        ''' </summary>
        Public Function SaveSailChangesToXMLFile(ByVal XMLFilePath As String, ByVal SailChanges_ As clSailChanges, ByRef err As String) As Boolean
            err = ""
            Dim xdoc As XDocument
            Dim xroot As XElement
            Try
            ' All existing SailChanges elements are removed, so repeated saves do not pile up. A
            ' new file gets a PerformanceRecords root.
            If File.Exists(XMLFilePath) Then
                xdoc = XDocument.Load(XMLFilePath)
                xroot = xdoc.Root
                If xroot.Elements("SailChanges").Any Then
                    xroot.Elements("SailChanges").Remove()
                End If
            Else
                xdoc = New XDocument
                xdoc.AddFirst(New XElement("PerformanceRecords"))
                xroot = xdoc.Root
            End If

                ' If SailChanges_ is Nothing or empty, the file is still saved with the old
                ' element removed, which has the same effect as deleting it.
                If Not IsNothing(SailChanges_) Then
                    If Not IsNothing(SailChanges_.SC) AndAlso SailChanges_.SC.Length > 0 Then
                        Dim xSC As New XElement("SailChanges")
                        xroot.Add(xSC)
                        Dim i As Integer
                        Dim xmlEl As XElement
                        Dim xatr As XAttribute
                        Dim curSC As clSailChange
                        For i = 0 To UBound(SailChanges_.SC)
                            curSC = SailChanges_.SC(i)
                            xmlEl = New XElement("SC")
                            xSC.Add(xmlEl)
                            ' The date uses clMetGlobals.c_DateTimeMetOceanFormat; the other
                            ' values use their default ToString forms.
                            xatr = New XAttribute("DateTime", curSC.DateTime.ToString(clMetGlobals.c_DateTimeMetOceanFormat))
                            xmlEl.Add(xatr)
                            xatr = New XAttribute("TimeBefore", curSC.TimeBeforeSeconds)
                            xmlEl.Add(xatr)
                            xatr = New XAttribute("TimeAfter", curSC.TimeAfterSeconds)
                            xmlEl.Add(xatr)
                            xatr = New XAttribute("AvgTime", curSC.AvgTime.ToString)
                            xmlEl.Add(xatr)
                            xatr = New XAttribute("IsValid", curSC.IsValid.ToString)
                            xmlEl.Add(xatr)
                        Next
                    End If
                End If
                xdoc.Save(XMLFilePath)
                Return True
            Catch ex As Exception
                err = ex.Message
                Return False
            End Try
        End Function
        ''' <summary>
        ''' An empty path or a missing file counts as success. Only the first SailChanges element is
        ''' removed, unlike the save, which removes them all.
        ''' </summary>
        Public Function DeleteSailChangesFromXMLFile(ByVal XMLFilePath As String, ByRef err As String) As Boolean
            err = ""
            If XMLFilePath = "" OrElse Not File.Exists(XMLFilePath) Then Return True
            Try
                Dim xdoc As XDocument = XDocument.Load(XMLFilePath)
                Dim xroot As XElement = xdoc.Root
                If Not xroot.Elements("SailChanges").Any Then Return True
                xroot.Elements("SailChanges").First.Remove()
                xdoc.Save(XMLFilePath)
                Return True
            Catch ex As Exception
                err = ex.Message
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Needs the group map loaded; with an empty map nothing is touched. Labels come from
        ''' Label(False, True, True) and must equal the stored sail strings exactly.
        ''' </summary>
        Public Sub UpdateSailChangeUpwashTableGroupsAndValidity()
            If Not IsNothing(SC) Then
                If dcUpwashTableMapping.Count = 0 Then Exit Sub
                For i As Integer = 0 To UBound(SC)
                    Dim sBefore As String = SC(i).SailsUpBefore.Label(False, True, True)
                    Dim sAfter As String = SC(i).SailsUpAfter.Label(False, True, True)

                    If dcUpwashTableMapping.ContainsKey("Ignored") Then
                        ' Only ever sets IsValid to False, so a change that is already invalid
                        ' stays invalid after the map changes.
                        If dcUpwashTableMapping("Ignored").Contains(sBefore) Or dcUpwashTableMapping("Ignored").Contains(sAfter) Then
                            SC(i).IsValid = False
                            SC(i).ErrMsg = "Sail Change ignored. Sail setup in Ignored Sail Setups"
                        End If
                    End If

                    ' Defaults both names to "All". The loop below then lets the last key in
                    ' enumeration order that lists the label win, and that key can be "Ignored"
                    ' itself.
                    SC(i).UpwashTableNameBefore = "All"
                    SC(i).UpwashTableNameAfter = "All"

                    For Each SailGrp As String In dcUpwashTableMapping.Keys
                        If dcUpwashTableMapping(SailGrp).Contains(sBefore) Then
                            SC(i).UpwashTableNameBefore = SailGrp
                        End If
                        If dcUpwashTableMapping(SailGrp).Contains(sAfter) Then
                            SC(i).UpwashTableNameAfter = SailGrp
                        End If
                    Next
                Next
            End If
        End Sub

    End Class

End Namespace
