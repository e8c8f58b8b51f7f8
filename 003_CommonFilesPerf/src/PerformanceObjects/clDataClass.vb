' Reads event records and a MagVar value from an XML file, and writes that value back.
' ReadEventsFromXMLFile loads the document and walks each event element. It maps the element's
' type attribute onto EventTypeEnum, falls back to a misc event when nothing matches, can drop
' events outside a start/stop window, and returns the rest sorted through clEvents. Failures are
' reported through the ByRef message string instead of being thrown. The MagVar read and save both
' round to one decimal and pass the value through Angle180.
Imports System.IO
Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesUtil
Imports CommonFilesUtil.modUtilities

Namespace PerformanceObjects
Partial Public Class clData

#Region "Variables"

#End Region

#Region "Read/Save XML"
    ''' <summary>
    ''' Returns Nothing when the file is missing, fails to load, has no Events element or has no
    ''' Event children; only the last two leave ErrMsg empty. A failure on one event appends Msg12
    ''' to ErrMsg and the loop moves on to the next element.
    ''' </summary>
    Public Function ReadEventsFromXMLFile(ByVal XMLFilePath As String, ByVal bFilterStartStopTime As Boolean, ByVal dtStartDateTime_ As Date, ByVal dtStopDateTime_ As Date, ByVal arrPerfVarFromList As List(Of String), ByRef ErrMsg As String) As clEvent()

        ' Nothing means no events yet; the array is grown one slot per accepted event further
        ' down.
        ReadEventsFromXMLFile = Nothing
        ErrMsg = ""

        If File.Exists(XMLFilePath) = False Then
            ErrMsg = Msg5 & XMLFilePath
            Exit Function
        End If

        Dim xmlDoc As Xml.Linq.XDocument
        Try
            xmlDoc = Xml.Linq.XDocument.Load(XMLFilePath)
        Catch ex As Exception
            ErrMsg = Msg6 & ex.Message
            Exit Function
        End Try


        'all events are within "Events" element.  No "Events" element, just quit
        Dim IEvents As Xml.Linq.XElement
        Try
            IEvents = xmlDoc.Root.Element(XMLEventsKey)
            If IsNothing(IEvents) Then
                Exit Function
            End If
            ' An Events element with no Event children counts as no events, not as an error.
            If IEvents.Elements(XMLEventKey).Count = 0 Then
                Exit Function
            End If
        Catch ex As Exception
            ErrMsg = Msg7 & ex.Message
            Exit Function
        End Try

        Dim iEvent As clEvent
        For Each xmlEvent As Xml.Linq.XElement In IEvents.Elements(XMLEventKey)

            Try
                iEvent = New clEvent(arrPerfVarFromList)

                ' Date and time are joined with a space and handed to the DateTime property; a
                ' missing attribute throws, and the catch below drops the event.
                iEvent.DateTime = xmlEvent.Attribute(XMLDateKey).Value & " " & xmlEvent.Attribute(XMLTimeKey).Value

                Dim eventTypeFound As Boolean = False
                If IsNothing(xmlEvent.Attribute(XMLTypeKey)) = False Then
                    Dim eventType As String = xmlEvent.Attribute(XMLTypeKey).Value
                    ' A spaced type name cannot equal an enum name, so it is rewritten with
                    ' underscores before matching. The Content attribute is added or refilled with
                    ' "MK Test Start" when absent or empty; otherwise it gets a prefix, so "run 3"
                    ' becomes "start:run 3". The edit changes only the in-memory tree, which is
                    ' never saved.
                    If eventType = "MK Test Start" Then
                        eventType = "MK_Test_Start"
                        If xmlEvent.Attributes(XMLContentKey).Any Then
                            If IsNothing(xmlEvent.Attribute(XMLContentKey)) OrElse xmlEvent.Attribute(XMLContentKey).Value = "" Then
                                xmlEvent.Attribute(XMLContentKey).Remove()
                                xmlEvent.Add(New Xml.Linq.XAttribute(XMLContentKey, "MK Test Start"))
                            Else
                                Dim newValue As String = xmlEvent.Attribute(XMLContentKey).Value
                                newValue = "start:" & newValue
                                xmlEvent.Attribute(XMLContentKey).Remove()
                                xmlEvent.Add(New Xml.Linq.XAttribute(XMLContentKey, newValue))
                            End If
                        Else
                            xmlEvent.Add(New Xml.Linq.XAttribute(XMLContentKey, "MK Test Start"))
                        End If
                    End If

                    ' Mirrors the start case: an empty or absent Content becomes "MK Test Stop",
                    ' and "run 3" becomes "stop:run 3".
                    If eventType = "MK Test Stop" Then
                        eventType = "MK_Test_Stop"
                        If xmlEvent.Attributes(XMLContentKey).Any Then
                            If IsNothing(xmlEvent.Attribute(XMLContentKey)) OrElse xmlEvent.Attribute(XMLContentKey).Value = "" Then
                                xmlEvent.Attribute(XMLContentKey).Remove()
                                xmlEvent.Add(New Xml.Linq.XAttribute(XMLContentKey, "MK Test Stop"))
                            Else
                                Dim newValue As String = xmlEvent.Attribute(XMLContentKey).Value
                                newValue = "stop:" & newValue
                                xmlEvent.Attribute(XMLContentKey).Remove()
                                xmlEvent.Add(New Xml.Linq.XAttribute(XMLContentKey, newValue))
                            End If
                        Else
                            xmlEvent.Add(New Xml.Linq.XAttribute(XMLContentKey, "MK Test Stop"))
                        End If
                    End If

                    ' Matching ignores case, so "photoevent" selects PhotoEvent. When no member
                    ' matches, eventTypeFound stays False and the event is handled as misc.
                    For Each ev As EventTypeEnum In [Enum].GetValues(GetType(EventTypeEnum))
                        If ev.ToString.ToLower = eventType.ToLower Then
                            iEvent.EventType = ev
                            eventTypeFound = True
                            Exit For
                        End If
                    Next
                End If

                If eventTypeFound Then
                    ' Content is required here: if it is missing, reading .Value throws and the
                    ' whole event is dropped.
                    iEvent.Attribute = xmlEvent.Attribute(XMLContentKey).Value
                    Try
                        ' Comments are optional; a missing attribute throws and is caught, which
                        ' leaves the comments empty.
                        iEvent.Comments = HTMLToCharCodes(xmlEvent.Attribute(XMLCommentsKey).Value)
                    Catch ex As Exception
                        iEvent.Comments = ""
                    End Try

                    If iEvent.EventType = EventTypeEnum.PhotoEvent Then
                        If xmlEvent.Attributes(XMLPhotoPathKey).Any Then
                            iEvent.PhotoPath = HTMLToCharCodes(xmlEvent.Attribute(XMLPhotoPathKey).Value)
                        End If
                    ElseIf iEvent.EventType = EventTypeEnum.ManualEntry Then
                        ' Manual entries are cleaned against the class-level dcPerfVars.
                        iEvent.CleanUpManualEntryValues(dcPerfVars)
                    End If

                Else 'so it's a misc event
                    ' For misc events, Name is optional and Content is required. Comments are
                    ' appended after a colon, so Content "wind shift" with Comments "gust" gives
                    ' "wind shift: gust".
                    iEvent.EventType = EventTypeEnum.MiscEvent
                    Try
                        iEvent.Attribute = xmlEvent.Attribute(XMLNameKey).Value
                    Catch ex As Exception
                    End Try
                    iEvent.Comments = xmlEvent.Attribute(XMLContentKey).Value
                    Try
                        iEvent.Comments += ": " & HTMLToCharCodes(xmlEvent.Attribute(XMLCommentsKey).Value)
                    Catch ex As Exception

                    End Try
                End If

                ' Misc events named "MK Test Start" or "MK Test Stop" are promoted to StartTesting
                ' or StopTesting, and their attribute is cleared.
                If iEvent.EventType = EventTypeEnum.MiscEvent Then
                    If iEvent.Attribute = "MK Test Start" Then
                        iEvent.EventType = EventTypeEnum.StartTesting
                        iEvent.Attribute = ""
                    ElseIf iEvent.Attribute = "MK Test Stop" Then
                        iEvent.EventType = EventTypeEnum.StopTesting
                        iEvent.Attribute = ""
                    End If
                End If


                'Alignment
                Try
                    ' Unlike the type, alignment is compared case-sensitively; an unmatched value
                    ' leaves LabelAlign at whatever the constructor set.
                    If xmlEvent.Attributes(XMLAlignmentKey).Any Then
                        Dim strAlignement As String = xmlEvent.Attribute(XMLAlignmentKey).Value
                        For Each al As LabelAlignmentEnum In [Enum].GetValues(GetType(LabelAlignmentEnum))
                            If strAlignement = al.ToString Then
                                iEvent.LabelAlign = al
                                Exit For
                            End If
                        Next
                    End If
                Catch ex As Exception

                End Try

                ' DayStart events are exempt from the lower bound and DayStop events from the
                ' upper bound. Every other event outside the window is skipped, with a notice
                ' appended to ErrMsg rather than raised as an error.
                If bFilterStartStopTime Then
                    If iEvent.EventType <> EventTypeEnum.DayStart And iEvent.DateTime < dtStartDateTime_ Then
                        ErrMsg = ErrMsg & IIf(ErrMsg <> "", ControlChars.NewLine, "") & Msg8 & iEvent.Label & Msg9 & dtStartDateTime_.ToString(DatePickerFormat) & Msg10
                        Continue For
                    End If
                    If iEvent.EventType <> EventTypeEnum.DayStop And iEvent.DateTime > dtStopDateTime_ Then
                        ErrMsg = ErrMsg & IIf(ErrMsg <> "", ControlChars.NewLine, "") & Msg8 & iEvent.Label & Msg11 & dtStopDateTime_.ToString(DatePickerFormat) & Msg10
                        Continue For
                    End If
                End If

                ' ReDim Preserve to the old Length adds exactly one slot. For example, length 3
                ' becomes indices 0 to 3, and the SetValue below fills index 3.
                If IsNothing(ReadEventsFromXMLFile) Then
                    ReDim ReadEventsFromXMLFile(0)
                Else
                    ReDim Preserve ReadEventsFromXMLFile(ReadEventsFromXMLFile.Length)
                End If

                ' temporary code to convert headsails to staysails
                If iEvent.IsSailsUpEvent Then
                    If iEvent.SailsUp.Spinnaker <> "" Then
                        If iEvent.SailsUp.Headsail <> "" Then
                            If iEvent.SailsUp.Staysail = "" Then
                                Dim SailsUp As clSailsUp = iEvent.SailsUp.Copy
                                SailsUp.Staysail = SailsUp.Headsail
                                SailsUp.Headsail = ""
                                iEvent.SailsUp = SailsUp
                            End If
                        End If
                    End If
                End If
                ReadEventsFromXMLFile.SetValue(iEvent, UBound(ReadEventsFromXMLFile))
            Catch ex As Exception
                ErrMsg = ErrMsg & IIf(ErrMsg <> "", ControlChars.NewLine, "") & Msg12 & ex.Message
            End Try
        Next

        'Sort the events
        If IsNothing(ReadEventsFromXMLFile) = False Then
            ' A single event needs no sorting. Otherwise the events go through clEvents.Sort, and
            ' the result is taken from its Ev array.
            If ReadEventsFromXMLFile.Length > 1 Then
                Dim clevents As New clEvents
                For ii As Integer = 0 To UBound(ReadEventsFromXMLFile)
                    clevents.Add(ReadEventsFromXMLFile.ElementAt(ii))
                Next
                clevents.Sort()
                ReadEventsFromXMLFile = clevents.Ev
            End If
        End If

    End Function

    ''' <summary>
    ''' Returns NaN with err set on every failure: Msg33 for a missing file, Msg34 for a missing
    ''' element, or the exception text for a missing attribute or a non-numeric value.
    ''' </summary>
    Public Function ReadMagVarFromXMLFile(ByVal XMLFilePath As String, ByRef err As String) As Double
        err = ""
        Try
            If File.Exists(XMLFilePath) = False Then
                Throw New Exception(Msg33)
            End If

            Dim xmlDoc As Xml.Linq.XDocument = Xml.Linq.XDocument.Load(XMLFilePath)

            If xmlDoc.Root.Elements(CompMagVarXML).Any = False Then
                Throw New Exception(Msg34)
            End If

            ' Only the first matching element is used. The value is rounded to one decimal before
            ' Angle180, so "12.34" is read as 12.3.
            ReadMagVarFromXMLFile = JalneRel.Angles.Angle180(Math.Round(CDbl(xmlDoc.Root.Elements(CompMagVarXML).First.Attribute(XMLMagVarKey).Value), 1))
            Exit Function
        Catch ex As Exception
            err = ex.Message
        End Try
        ReadMagVarFromXMLFile = Double.NaN
    End Function

    ''' <summary>
    ''' Returns True after saving, or False with err set. The file must already exist, and NaN is
    ''' refused before the file is opened.
    ''' </summary>
    Public Function SaveMagVarToXMLFile(ByVal XMLFilePath As String, ByVal magvar As Double, ByRef err As String) As Boolean
        err = ""
        Try
            If File.Exists(XMLFilePath) = False Then
                Throw New Exception(Msg33)
            End If

            If Double.IsNaN(magvar) Then
                Throw New Exception(Msg35)
            End If

            Dim xmlDoc As Xml.Linq.XDocument = Xml.Linq.XDocument.Load(XMLFilePath)

            If xmlDoc.Root.Elements(CompMagVarXML).Any = True Then
                ' Every existing element with this name is removed, so the saved file holds
                ' exactly one.
                Xml.Linq.Extensions.Remove(xmlDoc.Root.Elements(CompMagVarXML))
            End If

            Dim IMagVarRoot As New Xml.Linq.XElement(CompMagVarXML)
            ' Uses the same rounding and Angle180 as the read, so saving and reading back gives
            ' the same value.
            Dim IMagVar As New Xml.Linq.XAttribute(XMLMagVarKey, JalneRel.Angles.Angle180(Math.Round(magvar, 1)))
            IMagVarRoot.Add(IMagVar)
            xmlDoc.Root.Add(IMagVarRoot)
            ' Saves the whole loaded document back over the original path.
            xmlDoc.Save(XMLFilePath)
            Return True
        Catch ex As Exception
            err = ex.Message
        End Try
        Return False
    End Function

#End Region

End Class
End Namespace
