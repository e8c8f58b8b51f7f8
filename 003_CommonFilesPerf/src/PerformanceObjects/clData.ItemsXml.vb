' Saves and loads a race's XML side files: phases, tack/gybe lists, video synchs, marks and
' manoeuvre timings, and passes sail lists and inventories on to clSailList and
' clCommonPerfFunctions. Each writer loads the file if it exists, or else starts a new document
' with a root element. It then drops only its own list element, rebuilds that list from the input
' and saves the whole document, so other sections in a shared file survive. Writers report failure
' through err and a False result. Readers return Nothing when there is no data, and grow their
' result arrays one slot at a time, appending each item's error to err on its own line.
Option Strict Off
Option Explicit On

Imports CommonFilesUtil
Imports System.Data.OleDb
Imports System.io
Namespace PerformanceObjects
Partial Public Class clData

    ''' <summary>
    ''' Replaces the phase list in the file with one element per phase. Each element has a name
    ''' attribute and one child per field, with the value held in a value attribute; after any
    ''' exception err holds the message and the result is False.
    ''' </summary>
    Function SavePhasesToXMLFile(ByVal XMLFilePath As String, inputPhases() As clPhase, ByRef err As String) As Boolean
        Dim ph As clPhase
        Dim i As Integer
        Dim xmlDoc As XDocument
        Dim xmlRoot As XElement

        err = ""

        ' -- If the file already exist exists, remove all Phases first
        '    Otherwise create the XMLFile
        Try
        ' Loading the existing document rather than overwriting it keeps every other list already
        ' stored in the same file.
        If File.Exists(XMLFilePath) Then
            xmlDoc = XDocument.Load(XMLFilePath)
            xmlRoot = xmlDoc.Root
            ' Removing the old list first keeps repeated saves from stacking up several phase
            ' lists under the root.
            If xmlRoot.Elements(STR_PhasesListRootName).Any() Then
                xmlRoot.Elements(STR_PhasesListRootName).Remove()
            End If
        Else
            ' A file that does not exist yet gets the race root element, which the other race
            ' writers in this class use as well.
            xmlDoc = New XDocument
            xmlDoc.AddFirst(New XElement(STR_XMLRaceRoot))
            xmlRoot = xmlDoc.Root
        End If



            Dim xmlPhases As XElement
            Dim xmlPhase As XElement

            Dim xmlAttr As XAttribute
            Dim xmlEl As XElement


            ' -- Write  all phases
            If Not IsNothing(inputPhases) Then
                ' With Nothing as input the old list is only removed, so saving Nothing clears the
                ' phases. An empty array still writes an empty list element, because UBound
                ' returns -1 and the loop body never runs.
                xmlPhases = New XElement(STR_PhasesListRootName)
                xmlRoot.Add(xmlPhases)
                For i = 0 To UBound(inputPhases)
                    ph = inputPhases(i)
                    xmlPhase = New XElement(STR_PhaseRootName)
                    '  Name
                    xmlAttr = New XAttribute(STR_NameAttr, ph.PhaseName)
                    xmlPhase.Add(xmlAttr)
                    xmlPhases.Add(xmlPhase)

                    ' Child 1 Start Time
                    xmlEl = New XElement(STR_PhaseStartTimeTagName)
                    ' The start time is written as text in STDTIMEFORMAT, so a reader has to parse
                    ' it back with the same format.
                    xmlAttr = New XAttribute(STR_ValueAttr, Format(ph.StartTime, STDTIMEFORMAT))
                    xmlEl.Add(xmlAttr)
                    xmlPhase.Add(xmlEl)


                    ' Child 2 Sails Up
                    xmlEl = New XElement(STR_PhaseSailsUp)
                    xmlAttr = New XAttribute(STR_ValueAttr, ph.SailsUp.Label(True, True, True))
                    xmlEl.Add(xmlAttr)
                    xmlPhase.Add(xmlEl)


                    ' Child 3 Duration
                    xmlEl = New XElement(STR_PhaseDuration)
                    xmlAttr = New XAttribute(STR_ValueAttr, ph.Duration)
                    xmlEl.Add(xmlAttr)
                    xmlPhase.Add(xmlEl)

                    ' Child 4 PhaseTag
                    xmlEl = New XElement(STR_PhaseTagName)
                    ' The phase type is stored twice: as the integer value of GetPhaseType here,
                    ' and as readable text from PhaseTypeToString in the next child.
                    xmlAttr = New XAttribute(STR_ValueAttr, CInt(ph.GetPhaseType()))
                    xmlEl.Add(xmlAttr)
                    xmlPhase.Add(xmlEl)

                    ' Phase Type
                    xmlEl = New XElement(STR_PhaseTypeName)
                    xmlAttr = New XAttribute(STR_ValueAttr, ph.PhaseTypeToString())
                    xmlEl.Add(xmlAttr)
                    xmlPhase.Add(xmlEl)


                    '  Race Number
                    xmlEl = New XElement(STR_PhaseRaceNumberName)
                    xmlAttr = New XAttribute(STR_ValueAttr, ph.RaceNum)
                    xmlEl.Add(xmlAttr)
                    xmlPhase.Add(xmlEl)

                    '  Leg Number
                    xmlEl = New XElement(STR_PhaseLegNumberName)
                    ' A dog-leg appends the IDS_PhaseList entry for CModes.IS_dogleg to the
                    ' number. Leg 3 stores "3" followed by that text, and an ordinary leg 3 stores
                    ' just "3".
                    xmlAttr = New XAttribute(STR_ValueAttr, ph.LegNum & IIf(ph.IsDogLeg, IDS_PhaseList(CModes.IS_dogleg), ""))
                    xmlEl.Add(xmlAttr)
                    xmlPhase.Add(xmlEl)

                    ' Sailing Mode
                    xmlEl = New XElement(STR_SailingMode)
                    ' The sailing mode and the balance type are written as integers, so reading
                    ' them back depends on the enum values staying the same.
                    xmlAttr = New XAttribute(STR_ValueAttr, CInt(ph.SailingMode))
                    xmlEl.Add(xmlAttr)
                    xmlPhase.Add(xmlEl)

                    ' Opponent Name
                    xmlEl = New XElement(STR_OpponentName)
                    xmlAttr = New XAttribute(STR_ValueAttr, ph.OpponentName)
                    xmlEl.Add(xmlAttr)
                    xmlPhase.Add(xmlEl)

                    ' Balance Type
                    xmlEl = New XElement(STR_T_BalanceType)
                    xmlAttr = New XAttribute(STR_ValueAttr, CInt(ph.BalanceType))
                    xmlEl.Add(xmlAttr)
                    xmlPhase.Add(xmlEl)

                    ' Is Made Onboard
                    xmlEl = New XElement(STR_IsMadeOnboard)
                    ' Boolean.ToString gives "True"/"False" with a capital letter here, unlike the
                    ' lowercase values the tack/gybe writer produces.
                    xmlAttr = New XAttribute(STR_ValueAttr, ph.PhaseMadeOnboard.ToString)
                    xmlEl.Add(xmlAttr)
                    ' The VMG-marking attribute exists only on phases made onboard; a reader must
                    ' treat its absence as not marked.
                    If ph.PhaseMadeOnboard Then
                        Dim xmlattr0 As XAttribute

                        xmlattr0 = New XAttribute(STR_IsPhaseExplicitlyMarkedOnboardAsVMG, ph.MarkedOnboardAsVMG.ToString)
                        xmlEl.Add(xmlattr0)
                    End If
                    xmlPhase.Add(xmlEl)


                    ' Child Comments
                    xmlEl = New XElement(STR_CommentsTagName)
                    xmlAttr = New XAttribute(STR_ValueAttr, CharCodesToHTML(ph.Comments))
                    xmlEl.Add(xmlAttr)
                    xmlPhase.Add(xmlEl)

                    '  Test Subject
                    xmlEl = New XElement(STR_PhaseTestSubjectName)
                    Dim tstr As String
                    tstr = ph.TestSubject
                    ' Only the first 45 characters of the test subject are stored; a 60-character
                    ' subject keeps characters 1 to 45 and loses the rest.
                    If tstr.Length > 45 Then
                        tstr = Mid(tstr, 1, 45)
                    End If
                    xmlAttr = New XAttribute(STR_ValueAttr, CharCodesToHTML(tstr))
                    xmlEl.Add(xmlAttr)
                    xmlPhase.Add(xmlEl)

                    '  Test Subject Rating
                    xmlEl = New XElement(STR_TestRating)
                    xmlAttr = New XAttribute(STR_ValueAttr, ph.TestRating)
                    xmlEl.Add(xmlAttr)
                    xmlPhase.Add(xmlEl)

                Next
            End If
            ' Saving rewrites the whole file, including the sections this method left untouched.
            xmlDoc.Save(XMLFilePath)
            Return True
        Catch Ex As Exception
            err = Ex.Message
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Replaces both the tack/gybe list and the deleted tack/gybe list in the file. Live entries
    ''' are written with all their flags and timings as attributes, and deleted entries as a time
    ''' string only.
    ''' </summary>
    Function SaveTackJibesToXMLFile(ByVal XMLFilePath As String, tj() As clTackJibe, deleted_tj() As Date, ByRef err As String) As Boolean
        err = ""
        Try


            ' -- If the file already exist exists, remove all TJs first
            '    Otherwise create the XMLFile
            Dim xmlDoc As XDocument
            Dim xmlRoot As XElement


            If File.Exists(XMLFilePath) Then
                xmlDoc = XDocument.Load(XMLFilePath)
                xmlRoot = xmlDoc.Root
                ' Both the live tack/gybe list and the deleted-entries list are removed here.
                If xmlRoot.Elements(STR_TackJibeListRoot).Any() Then
                    ' Both lists are cleared before either is rebuilt, so a save without deleted
                    ' entries also erases the deleted list already in the file.
                    xmlRoot.Elements(STR_TackJibeListRoot).Remove()
                End If
                ' Calling Remove on an empty sequence does nothing, so this line needs no Any
                ' check.
                xmlRoot.Elements(STR_DeletedTackJibeListRoot).Remove()
            Else
                xmlDoc = New XDocument
                xmlDoc.AddFirst(New XElement(STR_XMLRaceRoot))
                xmlRoot = xmlDoc.Root
            End If

            Dim i As Integer
            If Not IsNothing(tj) Then
                ' Unlike the phase writer, an empty array writes no list element at all.
                If tj.Length > 0 Then
                    Dim xmltms As XElement

                    xmltms = New XElement(STR_TackJibeListRoot)
                    xmlRoot.Add(xmltms)

                    Dim t As clTackJibe
                    Dim xmlEl As XElement
                    Dim xmlAttr As XAttribute
                    For i = 0 To UBound(tj)
                        t = tj(i)
                        xmlEl = New XElement(STR_TackJibeElRoot)
                        xmltms.Add(xmlEl)

                        '  Name
                        xmlAttr = New XAttribute(STR_DateStrAttr, t.DateTimeStr)
                        ' The entry's own DateTimeStr is used as its identifying attribute; no
                        ' date formatting happens here.
                        xmlEl.Add(xmlAttr)

                        ' Is Tack Attr
                        xmlAttr = New XAttribute(STR_IsTackAttr, t.IsTack.ToString.ToLower)
                        ' Flags are stored in lowercase "true"/"false", which XML boolean parsing
                        ' accepts.
                        xmlEl.Add(xmlAttr)

                        ' Is Valid Calib Attr
                        xmlAttr = New XAttribute(STR_IsValidCalib, t.IsValidCalib.ToString.ToLower)
                        xmlEl.Add(xmlAttr)

                        ' Is Valid Perf Attr
                        xmlAttr = New XAttribute(STR_IsValidPerf, t.IsValidPerf.ToString.ToLower)
                        xmlEl.Add(xmlAttr)

                        ' TimeBeforeSeconds
                        xmlAttr = New XAttribute(STR_TimeBeforeSeconds, t.TimeBeforeSeconds)
                        xmlEl.Add(xmlAttr)

                        ' TimeAfterSeconds
                        xmlAttr = New XAttribute(STR_TimeAfterSeconds, t.TimeAfterSeconds)
                        xmlEl.Add(xmlAttr)


                        ' AvgTime
                        xmlAttr = New XAttribute(STR_AvgTime, t.AvgTime.ToString)
                        xmlEl.Add(xmlAttr)

                        'FixWind
                        xmlAttr = New XAttribute(STR_FixWind, t.FixWind.ToString)
                        xmlEl.Add(xmlAttr)
                        ' Is Deleted Attr
                        xmlAttr = New XAttribute(STR_TJIsDeleted, t.IsDeleted.ToString.ToLower)
                        xmlEl.Add(xmlAttr)

                        ' Error Code
                        xmlAttr = New XAttribute(STR_ErrCode, CInt(t.ErrCode))
                        ' The error code is stored as its integer value, and the message is passed
                        ' through CharCodesToHTML like other free text in this class.
                        xmlEl.Add(xmlAttr)

                        ' ErrMsg
                        xmlAttr = New XAttribute(STR_ErrMsg, CharCodesToHTML(t.ErrMsg))
                        xmlEl.Add(xmlAttr)
                    Next
                End If
            End If

            ' Deleted entries are plain dates, formatted with STDTIMEFORMAT into the same date
            ' attribute and element name that live entries use, but placed under their own list
            ' root.
            If Not IsNothing(deleted_tj) Then
                If deleted_tj.Length > 0 Then
                    Dim xmltms As XElement

                    xmltms = New XElement(STR_DeletedTackJibeListRoot)
                    xmlRoot.Add(xmltms)

                    Dim xmlEl As XElement
                    Dim xmlAttr As XAttribute
                    For i = 0 To UBound(deleted_tj)
                        xmlEl = New XElement(STR_TackJibeElRoot)
                        xmltms.Add(xmlEl)

                        '  Name
                        xmlAttr = New XAttribute(STR_DateStrAttr, deleted_tj(i).ToString(STDTIMEFORMAT))
                        xmlEl.Add(xmlAttr)
                    Next
                End If
            End If
            xmlDoc.Save(XMLFilePath)
            Return True
        Catch Ex As Exception
            err = Ex.Message
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Replaces the video synch list with one element per dictionary entry, each serialized by the
    ''' entry's own ToXml. A Nothing or empty dictionary still saves the file, so the old list is
    ''' removed.
    ''' </summary>
    Function SaveVideoSynchToXMLFile(ByVal XMLFilePath As String, dcAudioVideo_ As Dictionary(Of String, clAudioVideo), ByRef err As String) As Boolean
        err = ""

        ' -- If the file already exist exists, remove all video synchs first
        '    Otherwise create the XMLFile
        Dim xmlDoc As XDocument
        Dim xmlRoot As XElement


        ' Load and save errors set err and return False.
        Try
        If File.Exists(XMLFilePath) Then
            xmlDoc = XDocument.Load(XMLFilePath)
            xmlRoot = xmlDoc.Root
            If xmlRoot.Elements(STR_VideoSynchListRoot).Any() Then
                xmlRoot.Elements(STR_VideoSynchListRoot).Remove()
            End If
        Else
            xmlDoc = New XDocument
            xmlDoc.AddFirst(New XElement(STR_XMLRaceRoot))
            xmlRoot = xmlDoc.Root
        End If

        ' Saving here, before the early return, makes the removal of the old list persist even
        ' when there is nothing to write.
        If IsNothing(dcAudioVideo_) OrElse dcAudioVideo_.Count = 0 Then
            xmlDoc.Save(XMLFilePath)
            Return True
        End If

        ' Create a base XElement as parent (the name for the List of Devices)
        Dim xml_avEl As XElement
        xml_avEl = New XElement(STR_VideoSynchListRoot)
        xmlRoot.Add(xml_avEl)

        ' Elements follow the dictionary's enumeration order. The key itself is not written here,
        ' so any identifying data must come from the entry's ToXml.
        For Each key As String In dcAudioVideo_.Keys
            xml_avEl.Add(dcAudioVideo_(key).ToXml())
        Next

        xmlDoc.Save(XMLFilePath)
        Return True
        Catch ex As Exception
            err = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Looks up one audio/video entry by file name after reading the whole synch file. It returns
    ''' Nothing if the file is missing, the read yields no dictionary, or the name is not a key; any
    ''' read error message is dropped.
    ''' </summary>
    Public Function GetAudioVideoEntryFromXMLFile(ByVal strFileName As String, ByVal xmlFilePath As String) As clAudioVideo
        Dim err As String = ""

        ' -- check if the Audio Video XML File exists
        If Not IO.File.Exists(xmlFilePath) Then
            Return Nothing
        End If

        Dim dcAudioVideo As Dictionary(Of String, clAudioVideo) = Nothing
        dcAudioVideo = ReadAudioVideoFromXMLFile(xmlFilePath, err)
        If IsNothing(dcAudioVideo) Then
            Return Nothing
        End If
        If dcAudioVideo.Count = 0 OrElse Not dcAudioVideo.ContainsKey(strFileName) Then
            Return Nothing
        End If


        Dim clAV As clAudioVideo = dcAudioVideo(strFileName)
        ' A found entry is flagged as synchronized before it is returned to the caller.
        clAV.HasSynch = True
        Return clAV
    End Function


    ''' <summary>
    ''' Replaces the mark list with the ToXML output of each mark. A file that does not exist yet is
    ''' created with the tactics root instead of the race root, so marks are expected in their own
    ''' file.
    ''' </summary>
    Function SaveMarksToXMLFile(ByVal XMLFilePath As String, inputMarks() As clMark, ByRef err As String) As Boolean
        Dim m As clMark
        Dim i As Integer
        Dim xmlDoc As XDocument
        Dim xmlRoot As XElement

        err = ""

        ' -- If the file already exist exists, remove all Marks first
        '    Otherwise create the XMLFile
        Try
        If File.Exists(XMLFilePath) Then
            xmlDoc = XDocument.Load(XMLFilePath)
            xmlRoot = xmlDoc.Root
            If xmlRoot.Elements(STR_MarksListRootName).Any() Then
                xmlRoot.Elements(STR_MarksListRootName).Remove()
            End If
        Else
            xmlDoc = New XDocument
            xmlDoc.AddFirst(New XElement(STR_TacticsDocName))
            xmlRoot = xmlDoc.Root
        End If

            Dim xmlMarksRoot As XElement

            ' -- Write  all Marks
            If Not IsNothing(inputMarks) Then
                ' As with phases, Nothing only clears the list, while an empty array leaves an
                ' empty list element.
                xmlMarksRoot = New XElement(STR_MarksListRootName)
                xmlRoot.Add(xmlMarksRoot)
                For i = 0 To UBound(inputMarks)
                    m = inputMarks(i)
                    xmlMarksRoot.Add(m.ToXML)
                Next
            End If

            xmlDoc.Save(XMLFilePath)
            Return True
        Catch ex As Exception
            err = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads marks back into an array and keeps only the first mark for each name. When the file is
    ''' missing or cannot be loaded it returns Nothing with err set; when there is no mark list or
    ''' the list is empty it returns Nothing with err empty.
    ''' </summary>
    Function ReadMarksFromXMLFile(ByVal XMLFilePath As String, ByRef err As String) As clMark()
        Dim mks() As clMark = Nothing
        err = ""
        If Not File.Exists(XMLFilePath) Then
            err = STR_MarkFileNotFound & XMLFilePath
            Return Nothing
        End If
        Dim xmlDoc As XDocument

        Try
            xmlDoc = XDocument.Load(XMLFilePath)
        Catch Ex As Exception
            err = STR_ErrorOpenBoatPrefFile & Ex.Message
            Return Nothing
        End Try
        Dim marksEl As XElement
        Try
            ' A file with no mark list is not treated as an error.
            If Not xmlDoc.Root.Elements(STR_MarksListRootName).Any _
            Then Return Nothing
            marksEl = xmlDoc.Root.Element(STR_MarksListRootName)
            ' Element returns the first mark list only, so marks in any later list element are not
            ' read.
            If IsNothing(marksEl) OrElse marksEl.Elements(STR_MarkElRoot).Count = 0 Then
                Return Nothing
            End If
        Catch ex As Exception
            err = STR_ErrorReadingBuoyPrefFile & ex.Message
            Return Nothing
        End Try

        Dim m As clMark
        Dim xmlMark As XElement
        ' A mark that fails in FromXML is skipped and its message appended to err, so the result
        ' can be partial, or Nothing, while err is not empty.
        For Each xmlMark In marksEl.Elements(STR_MarkElRoot)
            Try
                m = New clMark
                m.FromXML(xmlMark)

                ' See if the Mark was elready loaded
                If Not IsNothing(mks) Then
                    For i As Integer = 0 To UBound(mks)
                        ' Duplicate check: a later mark whose name matches one already loaded is
                        ' dropped. Each new mark is compared with every kept one, so the cost
                        ' grows quadratically with the number of marks.
                        If mks(i).Name = m.Name Then GoTo NextMark
                    Next
                End If
                ' The array starts as Nothing and grows by one slot per accepted mark, so its
                ' upper bound is always the last mark added.
                If IsNothing(mks) Then
                    ReDim mks(0)
                Else
                    ReDim Preserve mks(UBound(mks) + 1)
                End If
                mks(UBound(mks)) = m
NextMark:
            Catch ex As Exception
                err = err & IIf(err <> "", vbCrLf, "") & STR_ReadingMarks & ex.Message
            End Try
        Next

        Return mks
    End Function

    ''' <summary>
    ''' Replaces the manoeuvre timing list with each timing's ToXML output. A file that cannot be
    ''' loaded fails at once with its message in err.
    ''' </summary>
    Function SaveManeuvreTimingsToXMLFile(ByVal XMLFilePath As String, tmg() As clManeuvreTiming, ByRef err As String) As Boolean
        Dim i As Integer
        Dim xmlDoc As XDocument
        Dim xmlRoot As XElement

        err = ""

        ' -- If the file already exist exists, remove all timings first
        '    Otherwise create the XMLFile
        If File.Exists(XMLFilePath) Then
            Try
                xmlDoc = XDocument.Load(XMLFilePath)
            Catch ex As Exception
                err = ex.Message
                Return False
            End Try
            xmlRoot = xmlDoc.Root
            Try
                ' First throws when the root has no timing list. The empty Catch lets the save go
                ' on with nothing removed, and only the first list found is removed.
                Dim xmlResults As XElement = xmlRoot.Elements(STR_ManeuvreTimingListRoot).First()
                If Not IsNothing(xmlResults) Then
                    xmlResults.Remove()
                End If
            Catch ex As Exception
            End Try

        Else
            xmlDoc = New XDocument
            ' A new file uses the timing-list name for the root as well, and the real list is
            ' added beneath it, which is where the reader looks for it.
            xmlDoc.AddFirst(New XElement(STR_ManeuvreTimingListRoot))
            xmlRoot = xmlDoc.Root
        End If

        Try
            Dim xmlResults As XElement

            ' -- Write  all timings
            If Not IsNothing(tmg) Then
                ' Nothing clears the list, while an empty array writes an empty list element.
                xmlResults = New XElement(STR_ManeuvreTimingListRoot)
                xmlRoot.Add(xmlResults)
                For i = 0 To UBound(tmg)
                    xmlResults.Add(tmg(i).ToXML)
                Next
            End If

            xmlDoc.Save(XMLFilePath)
            Return True
        Catch ex As Exception
            err = ex.Message
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Reads manoeuvre timings from the first timing list directly under the root. It returns
    ''' Nothing when the file is missing, unreadable or has no timings, and collects per-item
    ''' failures in err while keeping the timings that loaded.
    ''' </summary>
    Function ReadManeuvreTimingsFromXMLFile(ByVal XMLFilePath As String, ByRef err As String) As clManeuvreTiming()
        Dim tm As clManeuvreTiming
        Dim r() As clManeuvreTiming = Nothing
        err = ""
        If Not File.Exists(XMLFilePath) Then
            err = STR_MarkFileNotFound & XMLFilePath
            Return Nothing
        End If
        Dim xmlDoc As XDocument

        Try
            xmlDoc = XDocument.Load(XMLFilePath)
        Catch Ex As Exception
            err = STR_ErrorOpenBoatPrefFile & Ex.Message
            Return Nothing
        End Try
        Dim el As XElement
        Try
            el = xmlDoc.Root.Element(STR_ManeuvreTimingListRoot)
            If IsNothing(el) OrElse el.Elements(STR_ManeuvreTimingRoot).Count = 0 Then
                Return Nothing
            End If
        Catch ex As Exception
            err = STR_ErrorReadingManeuvreTimingsFile & ex.Message
            Return Nothing
        End Try

        Dim xmlTms As XElement
        For Each xmlTms In el.Elements(STR_ManeuvreTimingRoot)
            Try
                tm = New clManeuvreTiming
                tm.FromXML(xmlTms)
                ' Same growth scheme as the mark reader, but no duplicate check, so every timing
                ' that parses is kept.
                If IsNothing(r) Then
                    ReDim r(0)
                Else
                    ReDim Preserve r(UBound(r) + 1)
                End If
                r(UBound(r)) = tm
            Catch ex As Exception
                err = err & IIf(err <> "", vbCrLf, "") & STR_ReadingMarks & ex.Message
            End Try
        Next

        Return r
    End Function

    ''' <summary>
    ''' Reads a sail list through a temporary clSailList and copies its sails one by one into a new
    ''' list through AddSail. When no sails are found it appends STR_FileContainsNoSails to ErrMsg
    ''' and returns an empty list, never Nothing.
    ''' </summary>
    Public Function ReadSailListFromXMLFile(ByVal XMLFileName As String, ByVal bCheckSailType As Boolean,
            ByVal SailTypes() As clSailType, ByRef ErrMsg As String) As clSailList
        Dim SailList As New clSailList
        Dim clsl As New clSailList
        Call clsl.ReadSailListFromXMLFile(XMLFileName, bCheckSailType, SailTypes, ErrMsg)
        ' Messages the reader already set in ErrMsg are kept, and the no-sails message goes on a
        ' new line after them.
        If IsNothing(clsl.AllSails) OrElse clsl.AllSails.Length = 0 Then
            ErrMsg = IIf(ErrMsg <> "", ErrMsg & vbCrLf, "") & STR_FileContainsNoSails
            Return SailList
        End If
        For i As Integer = 0 To UBound(clsl.AllSails)
            SailList.AddSail(clsl.AllSails(i))
        Next
        Return SailList
    End Function


    ''' <summary>
    ''' Same flow as ReadSailListFromXMLFile, but it uses the clSailList inventory reader.
    ''' </summary>
    Public Function ReadSailInventoryFromXMLFile(ByVal XMLFileName As String, ByVal bCheckSailType As Boolean, ByVal SailTypes() As clSailType, ByRef ErrMsg As String) As clSailList
        Dim SailInventory As New clSailList
        Dim clsl As New clSailList
        Call clsl.ReadSailInventoryFromXMLFile(XMLFileName, bCheckSailType, SailTypes, ErrMsg)
        If IsNothing(clsl.AllSails) OrElse clsl.AllSails.Length = 0 Then
            ErrMsg = IIf(ErrMsg <> "", ErrMsg & vbCrLf, "") & STR_FileContainsNoSails
            Return SailInventory
        End If
        For i As Integer = 0 To UBound(clsl.AllSails)
            SailInventory.AddSail(clsl.AllSails(i))
        Next

        Return SailInventory
    End Function
    ''' <summary>
    ''' Saves a sail inventory through the shared SaveSailListXMLFile. It passes Nothing for the
    ''' list and the date and an empty boat name, so only the inventory slot carries data.
    ''' </summary>
    Public Function SaveSailInventoryXMLFile(ByVal XMLFilePath As String, SailInventory As clSailList, ByVal rootName As String, ByRef err As String) As Boolean
        Try
            Dim c As New clCommonPerfFunctions
            err = ""
            Call c.SaveSailListXMLFile(XMLFilePath, Nothing, "", Nothing, SailInventory, rootName, err)
            ' The callee reports failure only through err, so a non-empty err after the call is
            ' the failure signal.
            If err <> "" Then
                Return False
            End If
            Return True
        Catch ex As Exception
            err = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Saves a dated sail list for a boat through the same shared writer, with Nothing in the
    ''' inventory slot. Success again depends on err staying empty.
    ''' </summary>
    Public Function SaveSailListXMLFile(ByVal XMLFilePath As String, SailList As clSailList, ByVal BoatName As String, ByVal dtDate As Date, ByVal rootName As String, ByRef err As String) As Boolean
        Try
            Dim c As New clCommonPerfFunctions
            err = ""
            Call c.SaveSailListXMLFile(XMLFilePath, SailList, BoatName, dtDate, Nothing, rootName, err)
            If err <> "" Then
                Return False
            End If
            Return True
        Catch ex As Exception
            err = ex.Message
            Return False
        End Try
    End Function

End Class
End Namespace
