' Writes phase statistics to a CSV file and crew lists into an XML file, merges several boat days
' into one, and runs integrity checks on the loaded events. The CSV writer holds legacy VB file
' number 1 for the whole call. The XML writer loads any existing file, edits it and saves it back.
' Save and merge failures are reported through the Message event and signalled by a False or
' Nothing return. The check functions read the shared Events, DataPoints and BoatDay state, never
' stop on a problem, and return all problems found as one concatenated message string.
Imports System.Math
Imports CommonFilesPerf.PerformanceObjects.clData
Imports CommonFilesPerf.PerformanceObjects.clPhase
Imports CommonFilesUtil
Imports CommonFilesUtil.clErrorHandling
Imports CommonFilesUtil.JalneRel

Namespace PerformanceObjects
Partial Public Class clData



    ''' <summary>
    '''    '''Saves phases to a comma delimited file in the specified location.
    ''' </summary>
    ''' <param name="FileName"></param>
    ''' <param name="Ph"></param> The phases to save
    ''' <param name="strPerfVariables"></param> The variable to save in the file.  Variables are listed using their internal names
    ''' <param name="bUseLogFileVarNames"></param> If True then column headers are the variable names as listed in the DB or Log file.  
    ''' If false then labels are used.
    ''' <param name="bDisplayBoatName"></param> If true then a column will be added for each data point showing the boat name
    ''' <param name="strBoatName"></param> This parameter is only used when bDisplayBoatName = True to resolve boat name in 
    ''' integrated boat days.
    ''' <param name="bDisplayBoatConfig"></param> If True then display boat configuration columns
    ''' <param name="cBoatConfig"></param> This is required if bBoatConfig=True 
    ''' <param name="bAppend"></param> If true then all points will be appeneded to the end of the file.  If not then
    ''' the file will be overwritten
    ''' <param name="bDisplayLabels"></param> If true then variable lables will be used to create the columen headers, otherwise 
    ''' names will be used.
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SavePhaseStatisticsFile(FileName As String, Ph() As clPhase, strPerfVariables() As String,
                                            bUseLogFileVarNames As Boolean, bDisplayBoatName As Boolean, strBoatName As String, bDisplayBoatConfig As Boolean,
                                            cBoatConfig As clBoatConfigTeam, bAppend As Boolean, bDisplayLabels As Boolean) As Boolean

        Dim OutStr As String
        Dim i As Integer
        Dim cPerfVar As clPerfVariable
        ' Grows by one slot per requested variable. It stays Nothing when strPerfVariables is
        ' Nothing, and can end as an empty array when every lookup fails.
        Dim cPerfVarAr() As clPerfVariable = Nothing

        Try

            If IsNothing(Ph) Then Throw New Exception("Attempt to save a null phase to CSV file.")

            ' Closes file number 1 before opening it, so a handle left open by an earlier failed
            ' call cannot make FileOpen fail.
            FileClose(1)
            ' Append mode keeps existing rows and Output truncates the file. The header below is
            ' still written in append mode whenever bDisplayLabels is True.
            FileOpen(1, FileName, IIf(bAppend, OpenMode.Append, OpenMode.Output))


            'loop through the perf variables and get perf var objects from db
            ' only save variables that are qualified
            If Not IsNothing(strPerfVariables) Then
                For i = 0 To UBound(strPerfVariables)

                    If IsNothing(cPerfVarAr) Then
                        ReDim cPerfVarAr(0)
                    Else
                        ' Adds one slot at the end; the lookup below fills the last index.
                        ReDim Preserve cPerfVarAr(cPerfVarAr.Length)
                    End If

                    Try
                        cPerfVarAr(UBound(cPerfVarAr)) = dcPerfVars(strPerfVariables(i))
                    Catch ex As Exception
                        RaiseEvent Message("Variable " & strPerfVariables(i) & " will not be loaded for save to HPDB.", MessageTypeEnum.ErrorMessage)
                        ' Drops the slot added for the failed variable. For example, a length of 3
                        ' becomes ReDim Preserve(1), which is length 2. From length 1 this gives
                        ' ReDim(-1), an empty array, which the row loop checks for with Length >
                        ' 0.
                        ReDim Preserve cPerfVarAr(cPerfVarAr.Length - 2)
                    End Try
                Next
            End If


            ' This only reports; the save continues without the configuration columns.
            If bDisplayBoatConfig And IsNothing(cBoatConfig) Then
                RaiseEvent Message("Input boat config object is empty", MessageTypeEnum.ErrorMessage)
                bDisplayBoatConfig = False
            End If

            ' bDisplayLabels only decides whether a header row is written. bUseLogFileVarNames
            ' picks LabelInLog or Name for each variable column.
            If bDisplayLabels Then

                OutStr = ""
                If bDisplayBoatName Then
                    OutStr = "Boat name,"
                End If


                OutStr = OutStr & "Start,Duration,"


                ' If() turns a Nothing array into an empty one, so the header still gets its fixed
                ' columns when no variables were requested.
                For Each cPerfVar In If(cPerfVarAr, New clPerfVariable() {})
                    OutStr = OutStr & IIf(bUseLogFileVarNames, cPerfVar.LabelInLog, cPerfVar.Name) & ","
                Next
                If bDisplayBoatConfig Then
                    OutStr = OutStr & "Hull,"
                    OutStr = OutStr & "Port Rudder,"
                    OutStr = OutStr & "Stbd Rudder,"
                    OutStr = OutStr & "Keel,"
                    OutStr = OutStr & "Bulb,"
                    OutStr = OutStr & "Mast,"
                    OutStr = OutStr & "Mast Rake,"
                    ' These nine header columns match the nine configuration values appended to
                    ' each row, in the same order.
                    OutStr = OutStr & "Boom,Daggerboard,"
                End If

                ' Removes the trailing comma. The header always holds at least "Start,Duration,",
                ' so its length is never zero here.
                OutStr = Mid(OutStr, 1, OutStr.Length - 1)
                PrintLine(1, OutStr)

            End If

            ' An empty Ph array has UBound -1, so no data rows are written.
            For i = 0 To UBound(Ph)


                OutStr = ""
                If bDisplayBoatName Then OutStr = Ph(i).BoatName & ","

                OutStr = OutStr & Format(Ph(i).StartTime, "M/d/yyyy h:mm:ss tt") & ","
                OutStr = OutStr & Ph(i).Duration & ","

                ' Values are written in cPerfVarAr order, the same order as the header, so columns
                ' line up.
                If Not IsNothing(cPerfVarAr) Then
                    If cPerfVarAr.Length > 0 Then
                        For Each cPerfVar In cPerfVarAr

                            ' Manual entries are written as text. Numeric variables are rounded to
                            ' cPerfVar.Decimals places. Other variables are converted to Double
                            ' without rounding. Any failure writes an empty cell instead, so later
                            ' columns keep their position.
                            If cPerfVar.IsManualEntry Then
                                Try
                                    OutStr = OutStr & Ph(i).Average(cPerfVar.Name).ToString & ","
                                Catch ex As Exception
                                    OutStr = OutStr & ","
                                End Try
                            Else
                                If cPerfVar.IsNumeric Then
                                    Try
                                        OutStr = OutStr & MathRound(CDbl(Ph(i).Average(cPerfVar.Name)), cPerfVar.Decimals) & ","
                                    Catch ex As Exception
                                        OutStr = OutStr & ","
                                    End Try
                                Else
                                    Try
                                        OutStr = OutStr & CDbl(Ph(i).Average(cPerfVar.Name)) & ","
                                    Catch ex As Exception
                                        OutStr = OutStr & ","
                                    End Try

                                End If

                            End If

                        Next
                    End If
                End If


                If bDisplayBoatConfig Then
                    OutStr = OutStr & cBoatConfig.Hull & ","
                    OutStr = OutStr & cBoatConfig.PortRudder & ","
                    OutStr = OutStr & cBoatConfig.StbdRudder & ","
                    OutStr = OutStr & cBoatConfig.Keel & ","
                    OutStr = OutStr & cBoatConfig.Bulb & ","
                    OutStr = OutStr & cBoatConfig.Mast & ","
                    OutStr = OutStr & cBoatConfig.MastRake & ","
                    OutStr = OutStr & cBoatConfig.Boom & ","
                    OutStr = OutStr & cBoatConfig.DaggerBoard & ","
                End If

                ' Strips the trailing comma. Every row holds at least the start and duration
                ' fields.
                OutStr = Mid(OutStr, 1, OutStr.Length - 1)
                PrintLine(1, OutStr)

            Next

            ' Closing flushes the rows and frees file number 1 for the next call.
            FileClose(1)

            Return True

        Catch ex As Exception
            RaiseEvent Message("Error writing to phase file: " & ex.Message, MessageTypeEnum.ErrorMessage)
            ' Also closes the file on failure, so a partly written file is not left holding file
            ' number 1.
            FileClose(1)
            Return False
        End Try


    End Function


    ''' <summary>
    ''' Save a XML crew list file.  If the file already exists then it will be overwritten.
    ''' </summary>
    ''' <param name="XMLFilePath"></param>
    ''' <param name="CrewList_"></param>
    ''' <param name="AllCrew"></param>
    ''' <param name="dt"></param>
    ''' <param name="BoatName"></param>
    ''' <param name="err"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SaveCrewListXMLFile(XMLFilePath As String, CrewList_ As clCrewList, AllCrew() As clCrew, dt As Date, BoatName As String, ByRef err As String) As Boolean
        Dim xdoc As Xml.Linq.XDocument
        Dim root As Xml.Linq.XElement
        Dim CLElem As Xml.Linq.XElement
        Dim AttElem As Xml.Linq.XElement

        Dim clElement As Xml.Linq.XElement
        Dim att As Xml.Linq.XAttribute
        Dim CrewElem As Xml.Linq.XElement

        Dim i As Integer

        Try


            ' An existing file keeps its root and all its other children. Only the first child
            ' named CrewListList, if any, is removed before the new elements are appended, and any
            ' AllCrewMembers child is replaced when a full crew list is given.
            If System.IO.File.Exists(XMLFilePath) Then
                ' A malformed existing file makes Load throw. The Catch block then reports it and
                ' returns False without touching the file.
                xdoc = Xml.Linq.XDocument.Load(XMLFilePath)

                'Remove existing boat name crew list
                root = xdoc.Root
                If root.Elements("CrewListList").Any Then
                    CLElem = root.Elements("CrewListList").First
                    CLElem.Remove()
                End If
            Else    'Start a new file
                xdoc = New Xml.Linq.XDocument
                ' New files get a root element named "Root". Existing files keep whatever root
                ' they already had.
                xdoc.AddFirst(New Xml.Linq.XElement("Root"))
                root = xdoc.Root
            End If


            'Add the boat element
            CLElem = New Xml.Linq.XElement("CrewListList")

            att = New Xml.Linq.XAttribute("Name", BoatName)
            CLElem.Add(att)

            ' The "/" in the pattern is the current culture's date separator. The day is
            ' zero-padded here, unlike the CSV start-time pattern.
            att = New Xml.Linq.XAttribute("Date", dt.ToString("M/dd/yyyy"))
            CLElem.Add(att)

            ' CLElem is attached before its children are added. Later Adds on CLElem still appear
            ' in the saved document, because the element is referenced, not copied.
            root.Add(CLElem)

            'Add the crew list
            If Not IsNothing(CrewList_) Then

                clElement = New Xml.Linq.XElement("CrewList")
                CLElem.Add(clElement)

                ' Guards against a Nothing or empty crew array, so a list with no crew still
                ' writes its CrewList element and the extra fields.
                If Not IsNothing(CrewList_.Crew) AndAlso CrewList_.Crew.Length > 0 Then


                    For i = 0 To UBound(CrewList_.Crew)

                        ' A member is skipped only when both names are empty. VB string comparison
                        ' treats a Nothing name as equal to "".
                        If CrewList_.Crew(i).FirstName = "" And CrewList_.Crew(i).LastName = "" Then
                            'blank crew member - do nothing
                        Else

                            CrewElem = New Xml.Linq.XElement("Crew")
                            att = New Xml.Linq.XAttribute("FirstName", CrewList_.Crew(i).FirstName)
                            CrewElem.Add(att)
                            ' The attribute is spelled "Lastname", and code that reads the file
                            ' must use that spelling. A Nothing value passed to an XAttribute
                            ' constructor throws, which sends the whole save to the Catch block.
                            att = New Xml.Linq.XAttribute("Lastname", CrewList_.Crew(i).LastName)
                            CrewElem.Add(att)
                            att = New Xml.Linq.XAttribute("Nickname", CrewList_.Crew(i).Nickname)
                            CrewElem.Add(att)
                            att = New Xml.Linq.XAttribute("Weight", CrewList_.Crew(i).CrewWeight)
                            CrewElem.Add(att)
                            clElement.Add(CrewElem)

                        End If
                    Next
                End If
                'Extra crew
                AttElem = New Xml.Linq.XElement("ExtraCrew")
                ' Free-text fields pass through CharCodesToHTML before storage. Weights are stored
                ' as given.
                att = New Xml.Linq.XAttribute("Text", CharCodesToHTML(CrewList_.ExtraCrew))
                AttElem.Add(att)
                att = New Xml.Linq.XAttribute("Weight", CrewList_.ExtraCrewWeight)
                AttElem.Add(att)
                CLElem.Add(AttElem)


                AttElem = New Xml.Linq.XElement("ChaseBoat")
                att = New Xml.Linq.XAttribute("Text", CharCodesToHTML(CrewList_.ChaseBoat))
                AttElem.Add(att)
                CLElem.Add(AttElem)

                AttElem = New Xml.Linq.XElement("DockInTime")
                att = New Xml.Linq.XAttribute("Text", CharCodesToHTML(CrewList_.DockInTime))
                AttElem.Add(att)
                CLElem.Add(AttElem)

                AttElem = New Xml.Linq.XElement("DockOutTime")
                att = New Xml.Linq.XAttribute("Text", CharCodesToHTML(CrewList_.DockOutTime))
                AttElem.Add(att)
                CLElem.Add(AttElem)

                AttElem = New Xml.Linq.XElement("ShoreContact")
                att = New Xml.Linq.XAttribute("Text", CharCodesToHTML(CrewList_.ShoreContact))
                AttElem.Add(att)
                CLElem.Add(AttElem)

            End If

            'Add the full crew list
            If Not IsNothing(AllCrew) AndAlso AllCrew.Length Then
                ' Reached only when AllCrew has elements, because a nonzero Length converts to
                ' True. Unlike CrewListList, every existing AllCrewMembers child is removed before
                ' the new one is added.
                Xml.Linq.Extensions.Remove(root.Elements("AllCrewMembers"))
                CrewElem = New Xml.Linq.XElement("AllCrewMembers")
                root.Add(CrewElem)

                For i = 0 To UBound(AllCrew)

                    If AllCrew(i).FirstName = "" And AllCrew(i).LastName = "" Then
                        'blank crew member - do nothing
                    Else

                        clElement = New Xml.Linq.XElement("Crew")
                        att = New Xml.Linq.XAttribute("FirstName", AllCrew(i).FirstName)
                        clElement.Add(att)
                        att = New Xml.Linq.XAttribute("Lastname", AllCrew(i).LastName)
                        clElement.Add(att)
                        att = New Xml.Linq.XAttribute("Nickname", AllCrew(i).Nickname)
                        clElement.Add(att)
                        att = New Xml.Linq.XAttribute("Weight", AllCrew(i).CrewWeight)
                        clElement.Add(att)

                        CrewElem.Add(clElement)


                    End If
                Next
            End If

            ' Saving rewrites the whole file with the edited document, so children this method
            ' does not touch are kept.
            xdoc.Save(XMLFilePath)
            Return True

        Catch ex As Exception

            RaiseEvent Message("Error saving crew list file: " & ex.Message, MessageTypeEnum.ErrorMessage)

            Return False
        End Try

    End Function


#Region "Procedures"

    ''' <summary>
    ''' Merges every boat day into BtD(0) itself and returns that same object, so the first input is
    ''' changed in place. Averages are weighted by each day's length in seconds. For example, days
    ''' of 3600 s at 10 kn and 1800 s at 16 kn give (36000+28800)/5400 = 12 kn.
    ''' </summary>
    Public Function CombineBoatDays(BtD() As clBoatDay) As clBoatDay
        Dim TotSec As Integer
        Dim SecDiff As Integer
        Try

            If IsNothing(BtD) Then Return Nothing
            ' An empty array fails at BtD(0) below, so the Catch block returns Nothing for it.
            If BtD.Length = 1 Then Return BtD(0)

            Dim bt As clBoatDay = BtD(0)

            SecDiff = DateDiff(DateInterval.Second, bt.DayStart, bt.DayStop)
            TotSec += SecDiff

            ' From here until the division after the loop, bt's average fields hold weighted sums,
            ' not averages.
            bt.TWS_avg = bt.TWS_avg * SecDiff
            bt.BSP_avg = bt.BSP_avg * SecDiff
            ' Direction is averaged as summed unit vectors so it wraps correctly. For example,
            ' 350° and 10° with equal weight give sine terms that cancel and a positive cosine, so
            ' the result is 0°, not 180°.
            Dim TWDSin As Double = Sin(bt.TWD_avg * PI / 180) * SecDiff
            Dim TWDCos As Double = Cos(bt.TWD_avg * PI / 180) * SecDiff

            For i As Integer = 1 To UBound(BtD)
                ' InStr skips text already contained anywhere in the combined string, including as
                ' a substring. Because InStr with an empty search string returns 1, empty
                ' descriptions and locations are never appended.
                If InStr(bt.BoatDayDescription, BtD(i).BoatDayDescription) = 0 Then bt.BoatDayDescription = IIf(bt.BoatDayDescription <> "", bt.BoatDayDescription & ", " & BtD(i).BoatDayDescription, BtD(i).BoatDayDescription)
                If InStr(bt.Location, BtD(i).Location) = 0 Then bt.Location = IIf(bt.Location <> "", bt.Location & "; " & BtD(i).Location, BtD(i).Location)
                ' DayType values are combined with a bitwise Or, so the merged day carries every
                ' type any input had.
                bt.DayType = bt.DayType Or BtD(i).DayType
                ' Maxima and minima are taken across all days without weighting.
                If BtD(i).TWS_max > bt.TWS_max Then bt.TWS_max = BtD(i).TWS_max
                If BtD(i).TWS_min < bt.TWS_min Then bt.TWS_min = BtD(i).TWS_min
                If BtD(i).BSP_max > bt.BSP_max Then bt.BSP_max = BtD(i).BSP_max
                If BtD(i).BSP_min < bt.BSP_min Then bt.BSP_min = BtD(i).BSP_min

                SecDiff = DateDiff(DateInterval.Second, BtD(i).DayStart, BtD(i).DayStop)
                TotSec += SecDiff

                'TWS, BSP and TWD are weighted averages, based upon the length of each boat day.
                bt.BSP_avg += BtD(i).BSP_avg * SecDiff
                bt.TWS_avg += BtD(i).TWS_avg * SecDiff
                TWDSin += Sin(BtD(i).TWD_avg * PI / 180) * SecDiff
                TWDCos += Cos(BtD(i).TWD_avg * PI / 180) * SecDiff

            Next

            ' If every day has zero length, TotSec is 0 and these Double divisions give NaN, not
            ' an exception.
            bt.BSP_avg = bt.BSP_avg / TotSec
            bt.TWS_avg = bt.TWS_avg / TotSec
            ' Atan2 returns -180° to 180°. Adding 360 and taking Mod 360 maps this to 0° to 360°,
            ' so -90° becomes 270°.
            bt.TWD_avg = (Atan2(TWDSin, TWDCos) * 180 / PI + 360) Mod 360

            Return bt

        Catch ex As Exception
            RaiseEvent Message("Error combining boat day: " & ex.Message, MessageTypeEnum.ErrorMessage)
            Return Nothing
        End Try

    End Function

#End Region

#Region "Integrity Checks"
    ''' <summary>
    ''' Checks that all events exist in data points.
    ''' </summary>
    ''' <returns>A msg is returned if any events do not exist.</returns>
    Public Function CheckEvents() As String

        Dim msg As String = ""
        Dim bOK As Boolean
        Dim sDate As Date = DataPoints.DateTime(0)
        Dim eDate As Date = DataPoints.DateTime(DataPoints.NumDataPoints - 1)
        Dim dt As Date

        If Not IsNothing(Events.Ev) Then
            For i As Integer = 0 To UBound(Events.Ev)
                Dim e As clEvent = Events.Ev(i)
                ' Searches outward for up to 60 seconds. At each distance the later time is tried
                ' before the earlier one. For example, with points at 11:59:58 and 12:00:03, an
                ' event at 12:00:00 matches 11:59:58 at j=2.
                If Not DataPoints.PointExists(e.DateTime) Then
                    bOK = False
                    dt = e.DateTime
                    For j As Integer = 1 To 60
                        If DataPoints.PointExists(e.DateTime.AddSeconds(j)) Then
                            dt = e.DateTime.AddSeconds(j)
                            bOK = True
                            Exit For
                        End If
                        If DataPoints.PointExists(e.DateTime.AddSeconds(-j)) Then
                            dt = e.DateTime.AddSeconds(-j)
                            bOK = True
                            Exit For
                        End If
                    Next
                    If bOK Then
                        ' This message ends with ", " rather than a line break, so consecutive
                        ' moved-event messages run together on one line.
                        msg = msg & "Event " & e.Label() & " is missing a data point.  Event has been moved to match existing data point at " & dt.ToString("M/d/yyyy h:mm:ss tt") & ", "
                    Else
                        msg = msg & "Event " & e.Label() & " is missing a data point.  This event has been deleted." & vbCrLf
                    End If
                End If

                'duplicate events - events should be ordered by date and by event type
                For j As Integer = 0 To UBound(Events.Ev)
                    ' The scan runs from the start and stops at the first event later than event
                    ' i, so it relies on events being sorted by time. A same-time, same-type pair
                    ' is reported once from each side, which means twice.
                    If i <> j Then
                        If Events.Ev(j).DateTime > Events.Ev(i).DateTime Then Exit For

                        If Events.Ev(i).DateTime = Events.Ev(j).DateTime Then
                            If Events.Ev(i).EventType = Events.Ev(j).EventType Then
                                msg = msg & "Event type " & Events.Ev(i).EventType.ToString & ", " & Events.Ev(i).DateTimeStr & ", "

                            End If
                        End If

                    End If
                Next

            Next

        End If

        Return msg
    End Function

    Public Function CheckSailEvents() As String
        Dim msg As String = ""
        ' bs keeps the latest non-empty sail for each slot, taken in event order. At each event it
        ' therefore reflects every earlier sail-up event.
        Dim bs As New clSailsUp
        Dim SUFound As Boolean

        ' Unlike the race check, an empty event list returns a message here, not an empty string.
        If IsNothing(Events.Ev) OrElse Events.Ev.Length = 0 Then
            Return "No events found, Cannot check sail events"
        Else

            For i As Integer = 0 To UBound(Events.Ev)
                If Events.Ev(i).EventType = EventTypeEnum.SailsUp Then

                    'find out what sails are actually up
                    SUFound = True

                    If Events.Ev(i).SailsUp.Mainsail <> "" Then
                        bs.Mainsail = Events.Ev(i).SailsUp.Mainsail
                    End If
                    If Events.Ev(i).SailsUp.Headsail <> "" Then
                        bs.Headsail = Events.Ev(i).SailsUp.Headsail
                    End If
                    If Events.Ev(i).SailsUp.Staysail <> "" Then
                        bs.Staysail = Events.Ev(i).SailsUp.Staysail
                    End If
                    If Events.Ev(i).SailsUp.Spinnaker <> "" Then
                        bs.Spinnaker = Events.Ev(i).SailsUp.Spinnaker
                    End If

                    If Events.Ev(i).SailsUp.Mainsail = "" Then
                        msg = msg & "*Sail up event for " & Events.Ev(i).Name & ", " & Events.Ev(i).DateTimeStr & "  Enter 'None' if sailing without a mainsail." & vbCrLf
                    End If
                    ' bs has already been updated with this event, so a mainsail set in the same
                    ' event satisfies the reef check.
                    If bs.Mainsail = "" And Events.Ev(i).SailsUp.MainsailReef <> 0 Then
                        msg = msg & "*Mainsail reef event found at " & Events.Ev(i).Name & ", " & Events.Ev(i).DateTimeStr & " without a mainsail in any sail up event previous to the reef.  Add a sail up event." & vbCrLf
                    End If
                    If Events.Ev(i).SailsUp.Spinnaker <> "" And Events.Ev(i).SailsUp.Headsail <> "" And Events.Ev(i).SailsUp.Staysail = "" Then
                        msg = msg & "*Sail up event for " & Events.Ev(i).Name & ", " & Events.Ev(i).DateTimeStr & " contains a spinnaker and headsail but no staysail." & vbCrLf
                    End If

                End If
            Next

            ' These checks cover the whole day and run once, after all events have been folded
            ' into bs.
            If SUFound = False Then
                msg = msg & "*No 'sail up' events found.  Add a sail up to the start of the day." & vbCrLf
            End If

            If bs.Mainsail = "" Then
                msg = msg & "*No sail up event found with a mainsail sail.  Enter 'None' if sailing without a mainsail." & vbCrLf
            End If

            If bs.Headsail = "" And bs.Spinnaker = "" Then
                msg = msg & "*No sail up event found with a headsail or spinnaker sail.  If these sails are not in use at the start of the day then an event should be added." & vbCrLf
            End If

            ' Assigning to the function name sets the return value.
            CheckSailEvents = msg

        End If


    End Function

    Public Function CheckRaceLegEvents() As String
        Dim msg As String = ""
        ' With no events there is nothing to check, so no message is returned.
        If IsNothing(Events.Ev) OrElse Events.Ev.Length = 0 Then
            Return ""
        End If

        Dim eRace As Boolean = False
        For eIdx As Integer = 0 To UBound(Events.Ev)
            If Events.Ev(eIdx).IsRaceEvent Then
                eRace = True
                Exit For
            End If
        Next
        ' With no race events no message is returned, whatever the day type is.
        If Not eRace Then
            If BoatDay.HasDayType(DayTypeEnum.Racing) Then
                Return ""
            Else
                Return ""
            End If
        End If

        ' Race events on a day not typed as racing give a single message, and the detailed race
        ' checks are skipped.
        If Not BoatDay.HasDayType(DayTypeEnum.Racing) Then
            Return "*One or more race events were found, but the day type is not set to racing.  This error can typically be fixed using the HPDB edit events function."
        Else
            Dim e As clEvent
            Dim StartCount As Integer = 0
            Dim FinishCount As Integer = 0
            Dim MarkCount As Integer = 0
            Dim LegCount As Integer = 0
            Dim LastRaceMarkNum As Integer = 0
            Dim LastRaceStartNum As Integer = -1
            For i As Integer = 0 To UBound(Events.Ev)
                e = Events.Ev(i)
                If e.IsRaceEvent Then
                    If e.Attribute = "" Then
                        msg = msg & "*Race event - date: " & e.DateTimeStr & ", EventName: " & e.Name & " - race event is blank" & vbCrLf
                    ElseIf e.EventType = EventTypeEnum.RaceStartGun Then
                        ' A start while a race is still open is reported. FinishCount is then set
                        ' to StartCount - 1, so exactly one race is counted as open. For example,
                        ' start then start gives Start=2 and Finish=1.
                        If StartCount <> FinishCount Then
                            msg = msg & "*Race event - date: " & e.DateTimeStr & ", race start gun found prior to previous race ending, EventName: " & e.Name & e.Attribute & vbCrLf
                            StartCount += 1
                            FinishCount = StartCount - 1
                        Else
                            StartCount += 1
                        End If
                        ' Remembers the start number so the finish can be matched to it, and
                        ' resets the mark sequence for the new race.
                        LastRaceStartNum = e.RaceOrMarkNum
                        LastRaceMarkNum = 0
                    ElseIf e.EventType = EventTypeEnum.RaceMark Then
                        MarkCount += 1
                        ' The attribute must be numeric once "MARK" is removed case-insensitively,
                        ' so "mark3" leaves "3", checked with modUtilities.IsNumeric.
                        If Not modUtilities.IsNumeric(e.Attribute.ToUpper.Replace("MARK", "")) Then
                            msg = msg & "*Race event - date: " & e.DateTimeStr & ", EventName: " & e.Name & " - race mark did not contain a number (formatted as markX where X is the mark number) " & vbCrLf
                        Else

                            ' A positive mark number lower than the previous one is flagged unless
                            ' the attribute has "=". For example, mark2 followed by mark1 is
                            ' flagged, while "mark1_1=" is accepted.
                            If e.RaceOrMarkNum < LastRaceMarkNum Then
                                If e.RaceOrMarkNum > 0 Then
                                    If Not e.Attribute.Contains("=") Then
                                        msg = msg & "*Race event - date: " & e.DateTimeStr & ", EventName: " & e.Name & " - race mark may be a repeat because it is out of order - if a repeat please modify with character '=' at the end example mark1_1=" & vbCrLf
                                    End If
                                End If
                            End If
                            LastRaceMarkNum = e.RaceOrMarkNum
                            LegCount += 1
                        End If
                    ElseIf e.EventType = EventTypeEnum.RaceFinish Then
                        FinishCount += 1
                        LegCount = 0
                        ' The finish number must equal the last start's number. LastRaceStartNum
                        ' starts at -1, so a finish before any start mismatches unless its number
                        ' is also -1.
                        If e.RaceOrMarkNum <> LastRaceStartNum Then
                            msg = msg & "*Race event - date: " & e.DateTimeStr & ", EventName: " & e.Name & " - race finish mark number does not match the last start gun mark number (Race Mark Num Exp: " & LastRaceStartNum & ")" & vbCrLf
                        End If
                        ' After the increment, a mismatch means finishes have overtaken starts,
                        ' for example a second finish after a single start (Finish=2, Start=1).
                        If FinishCount <> StartCount Then
                            msg = msg & "*Race event - date: " & e.DateTimeStr & ", EventName: " & e.Name & " - race finish gun found and the race had already been finished" & vbCrLf
                        End If
                    End If
                End If
            Next
            ' Each missing category gets its own summary line, added after any per-event messages.
            If StartCount = 0 Then
                msg = msg & "*No race start gun found races must be marked with RaceStartGunStart or start1_2 etc." & vbCrLf
            End If
            If MarkCount = 0 Then
                msg = msg & "*No race marks found races must be marked with RaceStartGunMark1 or mark1_1 etc." & vbCrLf
            End If
            If FinishCount = 0 Then
                msg = msg & "*No race finishes found races must be marked with RaceStartGunFinish or finish2_2 etc." & vbCrLf
            End If
            Return msg
        End If

    End Function
#End Region


End Class
End Namespace
