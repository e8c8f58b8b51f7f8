' Reads the separate sections of a saved boat-day record from XML files into arrays, dictionaries
' and members of this class. Most readers follow the same path: check that the file exists, load
' it with XDocument, find one collection element under the root, then convert each child. A bad
' child does not stop the loop; its message is appended to the ByRef error string, joined to
' earlier messages by a line break. ReadDailyCommentsFromXMLFile copies the boat name and date
' from the BoatDay member, so BoatDay should be loaded before it for those fields to be filled.
' SaveEventsFileXML hands the class's current collections to another overload for writing.
Imports CommonFilesUtil

Namespace PerformanceObjects
Partial Public Class clData

    ''' <summary>
    ''' Returns Nothing, not an empty array, when the file is missing, cannot be loaded, or has no
    ''' DeletedMRitem children, so callers must test for Nothing. ErrMsg stays empty unless
    ''' something actually failed.
    ''' </summary>
    Public Function ReadDeletedMarkRoundingsFromXMLFile(XMLFilePath As String, ByRef ErrMsg As String) As Date()

        ' Setting the result to Nothing first makes every early Exit Function return Nothing.
        ReadDeletedMarkRoundingsFromXMLFile = Nothing
        ErrMsg = ""
        If Not IO.File.Exists(XMLFilePath) Then
            ErrMsg = "File not found: " & XMLFilePath
            Exit Function
        End If

        'load xml file
        Dim xdoc As XDocument
        Try
            xdoc = XDocument.Load(XMLFilePath)
        Catch ex As Exception
            ErrMsg = "Error reading file: " & ex.Message
            Exit Function
        End Try


        Dim xelDeletedMRs As XElement
        Try
            xelDeletedMRs = xdoc.Root.Element("DeletedMRsCollection")
            ' A missing collection, or one with no items, is not treated as an error: ErrMsg stays
            ' empty and the result stays Nothing.
            If (IsNothing(xelDeletedMRs)) OrElse xelDeletedMRs.Elements("DeletedMRitem").Count = 0 Then
                Exit Function
            End If
        Catch ex As Exception
            ErrMsg = "Error parsing xml to find DeletedMRsCollection: " & ex.Message
            Exit Function '---------------------------------exit
        End Try


        ' An item whose dt attribute is missing or not convertible by CDate is skipped with a
        ' message, so the array holds only the good dates, in file order.
        For Each xel As XElement In xelDeletedMRs.Elements("DeletedMRitem")
            Try
                Dim D As Date = CDate(xel.Attribute("dt").Value)
                ' The array grows by one slot per good item. For three valid items it is created
                ' with ReDim(0), then resized to upper bounds 1 and 2, and each date goes into the
                ' new last slot.
                If IsNothing(ReadDeletedMarkRoundingsFromXMLFile) Then
                    ReDim ReadDeletedMarkRoundingsFromXMLFile(0)
                Else
                    ReDim Preserve ReadDeletedMarkRoundingsFromXMLFile(UBound(ReadDeletedMarkRoundingsFromXMLFile) + 1)
                End If
                ReadDeletedMarkRoundingsFromXMLFile.SetValue(D, UBound(ReadDeletedMarkRoundingsFromXMLFile))
            Catch ex As Exception
                ErrMsg = ErrMsg & IIf(ErrMsg <> "", vbCrLf, "") & _
                    "Error copying chartfocus info from xml sail observation to class: " & ex.Message
            End Try
        Next

    End Function
    ''' <summary>
    ''' Always returns a dictionary keyed by clAudioVideo.FileName, empty rather than Nothing on any
    ''' failure.
    ''' </summary>
    Public Function ReadAudioVideoFromXMLFile(XMLFilePath As String, ByRef err As String) As Dictionary(Of String, clAudioVideo)

        err = ""
        Dim dcReturn As New Dictionary(Of String, clAudioVideo)

        If Not System.IO.File.Exists(XMLFilePath) Then
            err = "File not found: " & XMLFilePath
            Return dcReturn
        End If

        'load xml file
        Dim xdoc As XDocument
        Try
            xdoc = XDocument.Load(XMLFilePath)
        Catch ex As Exception
            err = "Error reading file: " & ex.Message
            Return dcReturn
        End Try


        If Not xdoc.Root.Elements("AudiovideoCollection").Any() Then 'test if the file actually only contains SI level files
            Return dcReturn '---------------------------exit, may be an AC file
        End If


        Dim xelACs As XElement
        Try
            xelACs = xdoc.Root.Element("AudiovideoCollection")
            ' Only children named "chartfocus" are read from this collection; children with other
            ' names are ignored.
            If (IsNothing(xelACs)) OrElse xelACs.Elements("chartfocus").Count = 0 Then
                Return dcReturn '---------------------------exit
            End If
        Catch ex As Exception
            err = "Error parsing xml to find AudiovideoCollection: " & ex.Message
            Return dcReturn '---------------------------exit
        End Try


        For Each xel As XElement In xelACs.Elements("chartfocus")

            Dim AC As New clAudioVideo
            Dim itemErr As String = ""
            ' FromXml reports its own problem through itemErr, and the message uses whatever
            ' FileName it had filled in before failing.
            If Not AC.FromXml(xel, itemErr) Then
                'there was an error moving from XML
                err = err & IIf(err <> "", vbCrLf, "") & _
                       "Error getting audiovideo info from file: " & AC.FileName & ": " & itemErr
            Else
                'add the sail to the list
                If dcReturn.ContainsKey(AC.FileName) Then
                    ' With duplicate file names the first entry is kept and later ones are only
                    ' reported. This message ends with its own line break, so the next appended
                    ' message follows a blank line.
                    err = err & IIf(err <> "", vbCrLf, "") & _
                        "Audio Video file already in dictionary: " & AC.FileName & vbCrLf
                Else
                    dcReturn.Add(AC.FileName, AC)
                End If
            End If

        Next

        ReadAudioVideoFromXMLFile = dcReturn

    End Function
    ''' <summary>
    ''' Fatal problems return Nothing. Problems with events only add text to ErrMsg, and a clBoatDay
    ''' is still returned, so a non-empty ErrMsg alone does not mean the read failed.
    ''' </summary>
    Public Function ReadBoatDayParametersFromXMLFile(XMLFilePath As String, ByRef ErrMsg As String) As clBoatDay

        ReadBoatDayParametersFromXMLFile = Nothing
        ErrMsg = ""
        If Not IO.File.Exists(XMLFilePath) Then
            ErrMsg = "File not found: " & XMLFilePath
            Exit Function
        End If

        'load xml file
        Dim xeRoot As XElement
        Try
            ' Load errors and a missing root share one Try, so both are reported as "Error reading
            ' file".
            xeRoot = XDocument.Load(XMLFilePath).Root
            If IsNothing(xeRoot) Then
                Throw New Exception("Can not load document root")
            End If
        Catch ex As Exception
            ErrMsg = "Error reading file: " & ex.Message
            Exit Function
        End Try

        ' A root with no children ends the read with a message and a Nothing result.
        If xeRoot.Elements.Count = 0 Then ErrMsg = "File root has no elements: " & xeRoot.Name.ToString & vbCrLf : Exit Function

        'move from XML to class
        ReadBoatDayParametersFromXMLFile = New clBoatDay
        ReadBoatDayParametersFromXMLFile.dtDate = Nothing 'clear out the date in boatday.  actual date is filled in below. it can not be just set now or it will shift days to the end of the file is written and then read in (if the date is after 7PM local time)
        Dim xel As XElement
        ' A missing Data attribute or a bad number anywhere in this loop discards the whole BoatDay,
        ' not just that field.
        Try
            For Each xel In xeRoot.Elements
                ' Names are compared in lower case, so capitalisation in the file does not matter.
                ' Unknown elements are ignored, and if an element repeats, the last one wins. Both
                ' comment and description elements fill BoatDayDescription, so whichever comes
                ' later in the file is kept.
                Select Case xel.Name.ToString.ToLower
                    Case "boatname"
                        ReadBoatDayParametersFromXMLFile.BoatName = xel.Attribute("Data").Value
                    Case "date"
                        ReadBoatDayParametersFromXMLFile.dtDate = CDate(xel.Attribute("Data").Value)
                    Case "confignum"
                        ReadBoatDayParametersFromXMLFile.ConfigNum = CInt(xel.Attribute("Data").Value)
                    Case "boatdaytype"
                        ReadBoatDayParametersFromXMLFile.DayType = CInt(xel.Attribute("Data").Value)
                    Case "location"
                        ReadBoatDayParametersFromXMLFile.Location = xel.Attribute("Data").Value
                    Case "crewweight"
                        ReadBoatDayParametersFromXMLFile.CrewWeight = CDbl(xel.Attribute("Data").Value)
                    Case "extraweight"
                        ReadBoatDayParametersFromXMLFile.ExtraWeight = CDbl(xel.Attribute("Data").Value)
                    Case "boatdaycomments"
                        ReadBoatDayParametersFromXMLFile.BoatDayDescription = HTMLToCharCodes(xel.Attribute("Data").Value)
                    Case "boatdaydescription"
                        ReadBoatDayParametersFromXMLFile.BoatDayDescription = HTMLToCharCodes(xel.Attribute("Data").Value)
                End Select
            Next
        Catch ex As Exception
            ErrMsg = "Error parsing data in element: " & xel.Name.ToString & ": " & ex.Message & _
                "  All performance data class data will be cleared."
            ReadBoatDayParametersFromXMLFile = Nothing
            Exit Function '--------------------------------exit
        End Try

        ' Both boat name and date are required, and either missing discards the whole result.
        If ReadBoatDayParametersFromXMLFile.BoatName = "" Then
            ErrMsg = "Boat name not found.  All performance data class data will be cleared, Boatday file will not be used."
            ReadBoatDayParametersFromXMLFile = Nothing
            Exit Function
        End If
        ' Comparing a Date with Nothing compares it with Date's default value, which is what the
        ' date was cleared to before the loop.
        If ReadBoatDayParametersFromXMLFile.dtDate = Nothing Then
            ErrMsg = "Date not found.  All performance data class data will be cleared, Boatday file will not be used."
            ReadBoatDayParametersFromXMLFile = Nothing
            Exit Function
        End If

        'read the events (full day start and stop) from the boatday file
        Dim evs As clEvents = Nothing

        'only read events file if there is at least one event
        If xeRoot.Elements("Events").Any() Then
            ' evs is created only when at least one Ev element exists; otherwise it stays Nothing
            ' and the default times below are used.
            If xeRoot.Elements("Events").Elements("Ev").Any Then
                evs = New clEvents
                evs.Reset()
                For Each xel In xeRoot.Elements("Events").Elements("Ev")
                    Try
                        Dim Ev As New clEvent
                        Try
                            ' The type text may come from either a "Type" or an "et" attribute and
                            ' is matched to the enum names ignoring case; the first enum value
                            ' that matches ends the search. If nothing matches, or matching
                            ' throws, EventType keeps the value the new clEvent already had.
                            For Each et As EventTypeEnum In System.Enum.GetValues(GetType(EventTypeEnum))
                                If xel.Attributes("Type").Any Then
                                    If et.ToString.ToLower = xel.Attribute("Type").Value.ToLower Then
                                        Ev.EventType = et
                                        Exit For
                                    End If
                                End If
                                If xel.Attributes("et").Any Then
                                    If et.ToString.ToLower = xel.Attribute("et").Value.ToLower Then
                                        Ev.EventType = et
                                        Exit For
                                    End If
                                End If
                            Next
                        Catch ex As Exception
                        End Try
                        ' Only DayStart and DayStop events are kept; events of any other type are
                        ' dropped without a message.
                        If Ev.EventType = EventTypeEnum.DayStart Or Ev.EventType = EventTypeEnum.DayStop Then
                            ' The time is taken, in this order of preference, from a full dt
                            ' value, from separate Date and Time attributes, or from a lone t
                            ' combined with the boat-day date. The t case needs dtDate, which is
                            ' why the parameter elements are read before the events.
                            If xel.Attributes("dt").Any Then
                                Ev.DateTime = CDate(xel.Attribute("dt").Value)
                            ElseIf xel.Attributes("Date").Any Then
                                'this file has a date and a time in separate attributes. combine to create dateTime
                                Ev.DateTime = ToDateTime(CDate(xel.Attribute("Date").Value), CDate(xel.Attribute("Time").Value))
                            ElseIf xel.Attributes("t").Any Then
                                'older version only has t attribute
                                Ev.DateTime = ToDateTime(ReadBoatDayParametersFromXMLFile.dtDate, CDate(xel.Attribute("t").Value))
                            Else
                                ' Throwing sends control to the outer Catch, so only this event is
                                ' skipped and the reason is logged.
                                Throw New Exception("No time field found for event: " & Ev.EventType.ToString)
                            End If
                            evs.Add(Ev)
                        End If

                    Catch ex As Exception
                        ErrMsg = ErrMsg & IIf(ErrMsg <> "", vbCrLf, "") & _
                             "Error reading event: " & ex.Message
                    End Try
                Next

                ' Sorting happens once, after all events have been added and before the day start
                ' and stop are looked up.
                evs.Sort()

            End If
        End If

        ' With no usable events, both defaults are applied, 10:00 and 18:00 on the boat-day date,
        ' and two messages are added.
        If IsNothing(evs) OrElse IsNothing(evs.Ev) OrElse evs.Ev.Length = 0 Then
            ReadBoatDayParametersFromXMLFile.DayStart = ToDateTime(ReadBoatDayParametersFromXMLFile.dtDate, "10:00")
            ErrMsg = ErrMsg & IIf(ErrMsg <> "", vbCrLf, "") & _
                 "File has no daystart event.  Start time will be set to default. "
            ReadBoatDayParametersFromXMLFile.DayStop = ToDateTime(ReadBoatDayParametersFromXMLFile.dtDate, "18:00")
            ErrMsg = ErrMsg & IIf(ErrMsg <> "", vbCrLf, "") & _
                 "File has no daystop event.  Stop time will be set to default. "

        Else
            ' Start and stop fall back independently. A file with only a DayStart keeps its start
            ' time, gets 18:00 as its stop, and adds one message.
            Try
                ReadBoatDayParametersFromXMLFile.DayStart = evs.GetDayStartTime
                ' A result equal to the default Date is treated the same as an absent DayStart
                ' event.
                If ReadBoatDayParametersFromXMLFile.DayStart = Nothing Then Throw New Exception("No day start")
            Catch ex As Exception
                ReadBoatDayParametersFromXMLFile.DayStart = ToDateTime(ReadBoatDayParametersFromXMLFile.dtDate, "10:00")
                ErrMsg = ErrMsg & IIf(ErrMsg <> "", vbCrLf, "") & _
                     "File has no daystart event.  Start time will be set to default. "
            End Try
            Try
                ReadBoatDayParametersFromXMLFile.DayStop = evs.GetDayStopTime
                If ReadBoatDayParametersFromXMLFile.DayStop = Nothing Then Throw New Exception("No day stop")
            Catch ex As Exception
                ReadBoatDayParametersFromXMLFile.DayStop = ToDateTime(ReadBoatDayParametersFromXMLFile.dtDate, "18:00")
                ErrMsg = ErrMsg & IIf(ErrMsg <> "", vbCrLf, "") & _
                     "File has no daystop event.  Stop time will be set to default. "
            End Try
        End If

    End Function
    ''' <summary>
    ''' Any text left in ErrMsg by the clDailyComments read makes this return Nothing, and the
    ''' comments that were read are discarded.
    ''' </summary>
    Public Function ReadDailyCommentsFromXMLFile(XMLFilePath As String, ByRef ErrMsg As String) As clDailyComments

        Dim DC As New clDailyComments
        DC.ReadDailyCommentsFromXMLFile(XMLFilePath, ErrMsg)
        ' The name and date are copied only when BoatDay is loaded and has a boat name. Otherwise
        ' DC keeps whatever its own read left in those fields.
        If Not IsNothing(BoatDay) Then
            If BoatDay.BoatName <> "" Then
                DC.BoatName = BoatDay.BoatName
                DC.dtDate = BoatDay.dtDate
            End If
        End If

        If ErrMsg <> "" Then
            Return Nothing
        Else
            Return DC
        End If

    End Function
    ''' <summary>
    ''' rawDataFreq controls whether the two focus times are rounded; it has no other use here.
    ''' </summary>
    Public Function ReadChartFocusFromXMLFile(XMLFilePath As String, rawDataFreq As Integer, ByRef err As String) As Dictionary(Of String, clChartFocus)

        Dim dcReturn As New Dictionary(Of String, clChartFocus)
        err = ""
        If Not System.IO.File.Exists(XMLFilePath) Then
            err = "File not found: " & XMLFilePath
            Return dcReturn
        End If

        'load xml file
        Dim xdoc As XDocument
        Try
            xdoc = XDocument.Load(XMLFilePath)
        Catch ex As Exception
            err = "Error reading file: " & ex.Message
            Return dcReturn
        End Try


        Dim xelSailCol As XElement
        Try
            xelSailCol = xdoc.Root.Element("chartfocusCollection")
            If (IsNothing(xelSailCol)) OrElse xelSailCol.Elements("chartfocus").Count = 0 Then
                Return dcReturn
            End If
        Catch ex As Exception
            err = "Error parsing xml to find chartfocusCollection: " & ex.Message
            Return dcReturn '---------------------------------exit
        End Try


        For Each xel As XElement In xelSailCol.Elements("chartfocus")
            Try
                Dim CF As New clChartFocus
                ' Entries that fail FromXML or have an empty Name are skipped without any message.
                If CF.FromXML(xel) And CF.Name <> "" Then
                    ' Rounding is applied only when rawDataFreq is greater than 1; at 1 or below,
                    ' the times are kept exactly as read.
                    If rawDataFreq > 1 Then
                        CF.Time1 = RoundSeconds(CF.Time1, rawDataFreq) 'round in case read from previous file format, make time exact.
                        CF.Time2 = RoundSeconds(CF.Time2, rawDataFreq) 'round in case read from previous file format, make time exact.
                    End If
                    ' Dictionary.Add throws on a repeated Name, which the Catch reports; the first
                    ' entry with that name stays.
                    dcReturn.Add(CF.Name, CF)
                End If

            Catch ex As Exception
                err = err & IIf(err <> "", vbCrLf, "") & _
                    "Error copying chartfocus info from xml sail observation to class: " & ex.Message
            End Try

        Next

        ReadChartFocusFromXMLFile = dcReturn

    End Function
    ''' <summary>
    ''' The result is returned through the side effect on OtherBoatTrackDefaultSettings; the Boolean
    ''' only says whether that happened. A file without the settings element returns False with err
    ''' left empty.
    ''' </summary>
    Public Function ReadOtherBoatTrackFromXMLFile(XMLFilePath As String, ByRef err As String) As Boolean

        err = ""
        If Not System.IO.File.Exists(XMLFilePath) Then
            err = "File not found: " & XMLFilePath
            Return False
        End If

        'load xml file
        Dim xdoc As XDocument
        Try
            xdoc = XDocument.Load(XMLFilePath)
        Catch ex As Exception
            err = "Error reading file: " & ex.Message
            Return False
        End Try


        If Not xdoc.Root.Elements("OtherTrackDefaultSettings").Any() Then 'test if the file actually only contains SI level files
            Return False    'may be an AC file
        End If


        Dim xelDeletedMRs As XElement
        xelDeletedMRs = xdoc.Root.Element("OtherTrackDefaultSettings")

        ' The existing settings are replaced before parsing, so after a failed FromXML the member
        ' holds the new, partly filled object rather than the old one.
        Me.OtherBoatTrackDefaultSettings = New clOtherBoatTrackSettings
        Me.OtherBoatTrackDefaultSettings.FromXML(xelDeletedMRs, err)
        If err <> "" Then
            Return False
        Else
            Return True
        End If

    End Function
    ''' <summary>
    ''' Writes the class's current events, phases, manoeuvres, sails, daily comments and chart focus
    ''' through the full overload. BoatDay must already be set, because its DailyComments is read
    ''' here.
    ''' </summary>
    Public Function SaveEventsFileXML(XMLFilePath As String) As Boolean

        SaveEventsFileXML = SaveEventsFileXML(XMLFilePath, Events, Phases.Ph, TackJibes, MarkRoundings, SailChanges, SailList, BoatDay.DailyComments, dcChartFocus)

    End Function

End Class
End Namespace
