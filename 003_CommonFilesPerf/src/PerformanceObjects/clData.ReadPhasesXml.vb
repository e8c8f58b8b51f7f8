' Reads phase records from the Phases/Phase elements of an XML data file, either into clPhase
' objects or into parallel start, stop and sailing-mode arrays, and also offers a shorter
' ReadEventsFromXMLFile overload. ReadPhasesFromXMLFile makes two passes over each phase's
' children. The first pass settles the start and stop times; the second fills the remaining
' properties of a newly built clPhase. Optional time-window filtering and boat-day inheritance
' then decide whether the phase is kept and how it is changed. Both readers keep going after a bad
' phase and collect its error text in a ByRef message; they stop early only when the file or its
' Phases element can't be read.
Imports System.Runtime.InteropServices
Imports CommonFilesUtil.modUtilities
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Windows.Forms
Imports TenTec.Windows.iGridLib

Namespace PerformanceObjects
Partial Public Class clData

    'reference to the boatday corresponding to the data file

    Public Function ReadPhasesFromXMLFile(ByVal XMLFilePath As String,
                                          ByVal dcPerfVars_ As Dictionary(Of String, clPerfVariable),
                                          ByVal dtDefaultDate As Date,
                                          ByVal bFilterStartStopTime As Boolean,
                                          ByVal dtStartDateTime_ As DateTime,
                                          ByVal dtStopDateTime_ As DateTime,
                                          ByVal bInheritBoatDayProperties As Boolean,
                                          ByVal BoatDay_ As clBoatDay,
                                          ByRef ErrMsg As String) As clPhase()

        Dim lstPhases As New List(Of clPhase)
        Dim Phase As clPhase
        Dim doc As XDocument
        Dim RaceElement, PhaseElement, SubElement As XElement
        Dim dtStart, dtStop As System.DateTime
        Dim iDur As Integer

        Dim htPerfVars_ As New Hashtable
        ErrMsg = ""

        If Not IsNothing(dcPerfVars_) Then
            For Each PV As clPerfVariable In dcPerfVars_.Values
                If PV.IsNumeric Then
                    htPerfVars_.Add(PV.Name, PV)
                End If
            Next
        End If

        ' Turning inheritance off when no boat day is given is what keeps the later inheritance
        ' block from using a missing BoatDay_, while the message stays in ErrMsg.
        If bInheritBoatDayProperties Then
            If IsNothing(BoatDay_) Then
                ErrMsg = "The argument clBoatday is required if the method must inherit the boatdays' properties (the method" &
                         " clData.ReadPhasesFromXmlFile(..) is called with a specific value of the parameter {bInheritBoatDayProperties = True})"

                'The method will return all the it could parse without interption of the processing of the function
                bInheritBoatDayProperties = False
            End If
        End If

        ' A missing file, unreadable XML or missing Phases element all jump to Bye, which returns
        ' Nothing because no phases were collected; these assignments also overwrite any boat-day
        ' message already in ErrMsg.
        If Not File.Exists(XMLFilePath) Then
            ErrMsg = "Could not find file " & XMLFilePath
            GoTo Bye
        End If

        Try
            doc = XDocument.Load(XMLFilePath)
        Catch ex As Exception
            ErrMsg = "Error reading file -" & ex.Message
            GoTo Bye
        End Try

        Try
            ' The Phases and Phase names are matched case-sensitively here, unlike the phase
            ' children below, which are compared in lower case. A file without Phase entries
            ' returns Nothing and adds no error text.
            RaceElement = doc.Root.Element("Phases")
            If IsNothing(RaceElement) OrElse RaceElement.Elements("Phase").Count = 0 Then GoTo Bye
        Catch ex As Exception
            ErrMsg = "Error while retrieving (Phases) node -" & ex.Message
            GoTo Bye
        End Try

        For Each PhaseElement In RaceElement.Elements("Phase")
            Try
                ' Reset for each phase: MinValue marks a time as absent and -1 marks a missing
                ' seconds count, so values never carry over from the previous phase.
                dtStart = Nothing
                dtStop = Nothing
                iDur = -1

                ' The first pass only settles timing, and when an element appears more than once
                ' the later one wins. startTime and stopTime get their date from dtDefaultDate
                ' through ToDateTime, while time and duration are taken as full date-times as
                ' written.
                For Each SubElement In PhaseElement.Elements
                    Select Case SubElement.Name.ToString.ToLower
                        Case "starttime"
                            dtStart = ToDateTime(dtDefaultDate, CDate(SubElement.Attribute("value").Value))
                        Case "time"
                            dtStart = CDate(SubElement.Attribute("value").Value)
                        Case "stoptime"
                            dtStop = ToDateTime(dtDefaultDate, CDate(SubElement.Attribute("value").Value))
                        Case "duration"
                            dtStop = CDate((SubElement.Attribute("value").Value))
                        Case "seconds"
                            iDur = CInt(SubElement.Attribute("value").Value)
                    End Select
                Next

                ' A start is required. A seconds count of zero or more overrides any stop element,
                ' e.g. start 10:00:00 with seconds 90 gives stop 10:01:30. Otherwise the stop must
                ' exist and must not precede the start. A phase that fails these checks is skipped
                ' with no message.
                If dtStart <> DateTime.MinValue Then
                    If iDur > -1 Then
                        dtStop = dtStart.AddSeconds(iDur)
                    ElseIf dtStop = DateTime.MinValue OrElse dtStop < dtStart Then
                        GoTo BadPhase
                    End If
                Else
                    GoTo BadPhase
                End If

                ' The second pass fills the other properties now that the phase exists. A
                ' conversion that fails here throws to the Catch, so the whole phase is dropped
                ' with a message, except for racenum and phaseleg, which fall back to -1.
                Phase = New clPhase(dtStart, dtStop, dcPerfVars)

                For Each SubElement In PhaseElement.Elements
                    Select Case SubElement.Name.ToString.ToLower
                        Case "boat" : Phase.BoatName = CStr(SubElement.Attribute("value").Value)

                        Case "phasetype"
                            Phase.ResetPhaseType()
                            Phase.SetPhaseType(CType(CInt(SubElement.Attribute("value").Value), PhaseTypeEnum))

                        Case "sailingmode"
                            Phase.SailingMode = CType(CInt(SubElement.Attribute("value").Value), SailingModeEnum)

                        Case "opponent"
                            Phase.OpponentName = SubElement.Attribute("value").Value

                        Case "balance"
                            Phase.BalanceType = CType(CInt(SubElement.Attribute("value").Value), BalanceTypeEnum)

                        Case "onboard"
                            Phase.PhaseMadeOnboard = CBool(SubElement.Attribute("value").Value)
                            ' MarkedOnboard changes only when onboard is true: with an asvmg
                            ' attribute it becomes True and the VMG flag is read, and without one
                            ' it becomes False. A false onboard leaves both untouched.
                            If Phase.PhaseMadeOnboard Then

                                If SubElement.Attributes("asvmg").Any Then
                                    Phase.MarkedOnboardAsVMG = CBool(SubElement.Attribute("asvmg").Value)
                                    Phase.MarkedOnboard = True

                                Else
                                    Phase.MarkedOnboard = False
                                End If
                            End If

                        Case "racenum"
                            Try
                                Phase.RaceNum = CInt(SubElement.Attribute("value").Value)
                            Catch ex As Exception
                                Phase.RaceNum = -1
                            End Try

                        Case "phaseleg"
                            Dim valPhase As String = SubElement.Attribute("value").Value
                            ' Dog-leg detection is case-insensitive. The leg number comes from the
                            ' value after RemoveIllegalCharacters with the digit set, and it falls
                            ' back to -1 when that result doesn't convert to an integer.
                            Phase.IsDogLeg = valPhase.ToUpper.Contains("DOG LEG")
                            Try
                                Phase.LegNum = CInt(RemoveIllegalCharacters(valPhase, "0123456789"))
                            Catch ex As Exception
                                Phase.LegNum = -1
                            End Try

                        Case "comment" : Phase.Comments = HTMLToCharCodes(SubElement.Attribute("value").Value)
                            ' After HTMLToCharCodes, any literal &amp;#10; sequences still left in
                            ' the comment are stripped out.
                            Phase.Comments = Phase.Comments.Replace("&amp;#10;", "")

                        Case "subject" : Phase.TestSubject = SubElement.Attribute("value").Value
                            ' Subjects longer than 45 characters keep only their first 45.
                            If Phase.TestSubject.Length > 45 Then Phase.TestSubject = Mid(Phase.TestSubject, 1, 45)

                        Case "rating" : Phase.TestRating = CInt(SubElement.Attribute("value").Value)
                    End Select
                Next

                ' Phases whose Duration isn't positive, such as a seconds count of 0, are dropped
                ' without a message.
                If Phase.Duration > 0 Then
                    ' The window check compares the phase start against dtStartDateTime_ and the
                    ' phase stop against dtStopDateTime_, and it reports only the first side that
                    ' fails.
                    If bFilterStartStopTime Then
                        If Phase.StartTime < dtStartDateTime_ Then
                            ErrMsg &= IIf(ErrMsg <> "", vbCr, "") & "Phase " & Phase.PhaseName & " started before the start date & time. Phase excluded"
                            GoTo BadPhase
                        ElseIf Phase.StopTime > dtStopDateTime_ Then
                            ErrMsg &= IIf(ErrMsg <> "", vbCr, "") & "Phase " & Phase.PhaseName & " stopped after the stop date & time. Phase excluded"
                            GoTo BadPhase
                        End If
                    End If
                    ' Inheriting overrides any boat element read above. It can add the Racing or
                    ' Other phase type but never removes a type.
                    If bInheritBoatDayProperties Then
                        Phase.BoatName = BoatDay_.BoatName
                        If BoatDay_.HasDayType(DayTypeEnum.Racing) And Not Phase.HasPhaseType(PhaseTypeEnum.Racing) Then
                            Phase.HasPhaseType(PhaseTypeEnum.Racing) = True
                        End If
                        If BoatDay_.HasDayType(DayTypeEnum.Other) And Not Phase.HasPhaseType(PhaseTypeEnum.Other) Then
                            Phase.HasPhaseType(PhaseTypeEnum.Other) = True
                        End If
                    End If
                    lstPhases.Add(Phase)
                End If

' Jump target for rejected phases. It sits inside the Try, so the loop simply moves on to the next
' Phase element.
BadPhase:
            Catch ex As Exception
                ErrMsg &= IIf(ErrMsg <> "", vbCr, "") & "Error while parsing a <Phase> xml node -" & ex.Message
            End Try
        Next

Bye:
        ' Callers get Nothing rather than an empty array when no phase was accepted, so ErrMsg is
        ' the only way to tell a failure from a file with no usable phases.
        If lstPhases.Count = 0 Then
            Return Nothing
        Else
            Return lstPhases.ToArray
        End If

    End Function

    Public Function GetPhasesStartStopSailingModeFromXmlFile(ByVal XMLFilePath As String,
                                                             ByRef dtStart() As DateTime,
                                                             ByRef dtStop() As DateTime,
                                                             ByRef sailingMode() As SailingModeEnum,
                                                             ByRef err As String) As Boolean

        Dim doc As XDocument
        Dim RaceElement, PhaseElement As XElement
        ' dtStart starts as Nothing, and its staying Nothing is what Bye uses to report that no
        ' phase was read.
        dtStart = Nothing
        dtStop = Nothing
        err = ""

        If Not File.Exists(XMLFilePath) Then
            err = "Could not find path " & XMLFilePath
            GoTo Bye
        End If

        Try
            doc = XDocument.Load(XMLFilePath)
        Catch ex As Exception
            err = "Error loading XMLData file -" & ex.Message
            GoTo Bye
        End Try

        Try
            RaceElement = doc.Root.Element("Phases")
            If IsNothing(RaceElement) OrElse RaceElement.Elements("Phase").Count = 0 Then GoTo Bye
        Catch ex As Exception
            err = "Error while retrieving (Phases) element -" & ex.Message
            GoTo Bye
        End Try

        For Each PhaseElement In RaceElement.Elements("Phase")
            Try
                ' Element names are case-sensitive here, and duration is read as whole seconds
                ' rather than as a date. All three values are converted before any array grows, so
                ' a missing element or bad value skips the phase without leaving the arrays with
                ' unequal lengths.
                Dim _dtStart As DateTime = CDate(PhaseElement.Elements("startTime").First.Attribute("value").Value)
                Dim i As Integer = CInt(PhaseElement.Elements("duration").First.Attribute("value").Value)
                Dim sm As Integer = CInt(PhaseElement.Elements("sailingMode").First.Attribute("value").Value)

                ' The arrays grow by one for each accepted phase. The first phase gives index 0;
                ' after that, ReDim Preserve to the old Length adds one slot, e.g. length 2
                ' becomes 3 and the new value goes at index 2.
                If IsNothing(dtStart) Then
                    ReDim dtStart(0)
                Else
                    ReDim Preserve dtStart(dtStart.Length)
                End If

                dtStart(UBound(dtStart)) = _dtStart

                'one more element for the stop time
                ReDim Preserve dtStop(UBound(dtStart))
                dtStop(UBound(dtStop)) = _dtStart.AddSeconds(i)

                ' dtStop and sailingMode are resized to dtStart's upper bound, so all three arrays
                ' stay parallel, index for index.
                ReDim Preserve sailingMode(UBound(dtStart))
                sailingMode(UBound(dtStop)) = CType(sm, SailingModeEnum)

            Catch ex As Exception
                err &= IIf(err <> "", vbCr, "") & "Error while parsing a <Phase> xml node -" & ex.Message
            End Try
        Next

Bye:
        ' Returns True when at least one phase was read, even if err holds messages for other
        ' phases. The generic empty-file message is used only when nothing more specific was
        ' recorded.
        If IsNothing(dtStart) Then
            If err = "" Then err = "Error 1032. Empty file or no phases found in file"
            Return False
        Else
            Return True
        End If

    End Function

    Public Function ReadEventsFromXMLFile(ByVal XMLFilePath As String,
                                          ByVal arrPerfVarFromList As List(Of String),
                                          ByRef ErrMsg As String) As clEvent()

        ' Delegates to the fuller overload with start/stop filtering turned off and both window
        ' bounds set to DateTime.MinValue.
        Return ReadEventsFromXMLFile(XMLFilePath,
                                     False,
                                     DateTime.MinValue,
                                     DateTime.MinValue,
                                     arrPerfVarFromList,
                                     ErrMsg)
    End Function

End Class
End Namespace
