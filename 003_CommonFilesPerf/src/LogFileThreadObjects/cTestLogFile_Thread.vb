' Checks a delimited performance log against a shared variable configuration on a background
' thread, and reports how much of the log cannot be used. StartThread runs TestLogFileWorker on a
' new thread. The worker counts the lines and maps the label row to column positions through
' MapPerfVariablesFromLogLabels. It then removes variables and data filters that have no column,
' and walks every data row counting bad dates, out-of-order times, missing or jumping GPS points,
' short rows and blank or non-numeric values. The worker writes its outcome to private fields and
' changes the configuration in place. Callers wait for IsRunning to turn False before calling
' GetResults.
Imports CommonFilesUtil
Imports System.Threading

Namespace LogFileThreadObjects
''' <summary>
''' Each instance checks one log file. The worker sets column positions on the configuration passed
''' in and removes unmatched variables from it, so callers see those changes after the run.
''' </summary>
Public Class cTestLogFile_Thread

    ''' <summary>
    ''' Holds the most recent worker thread; StartThread replaces it only when no earlier thread is
    ''' still alive.
    ''' </summary>
    Public th As System.Threading.Thread
    ''' <summary>
    ''' Set True on every path that reaches ExitPoint, and False only after the full check finishes.
    ''' </summary>
    Private bDoneWithFatalError As Boolean = False
    ''' <summary>
    ''' Raised whenever a tally reaches its reporting threshold or a fatal per-line limit is hit, so
    ''' the caller knows the error log has details.
    ''' </summary>
    Private bViewErrorLog As Boolean = False
    Public bInterupt As Boolean
    ''' <summary>
    ''' Set True by StartThread and False when the worker ends by either path, or when StopThread
    ''' runs; it is written from both the calling thread and the worker thread.
    ''' </summary>
    Public IsRunning As Boolean

    Private myLogName As String
    Private cLogConfig As PerformanceObjects.clPerfVarSettings
    ''' <summary>
    ''' Names of variables whose log column must exist; any one missing makes the run fatal. The
    ''' constructor ensures this is never Nothing.
    ''' </summary>
    Private arrCompulsoryVariables As List(Of String) = Nothing
    ''' <summary>
    ''' The worker cuts this down to the filters whose variable survives the label check, so it may
    ''' end up Nothing.
    ''' </summary>
    Private arrDataFilter As PerformanceObjects.clDataFilter() = Nothing
    Private myErrorHandler As clErrorHandling
    ''' <summary>
    ''' Text of the fatal reason; it stays empty when the check completes.
    ''' </summary>
    Private strErrorMessage As String = ""

#Region "Constructor"

    Public Sub New(LogFileName_ As String, cLogConfig_ As PerformanceObjects.clPerfVarSettings,
                   arrCompulsoryVariables_ As List(Of String), dataFilters_ As PerformanceObjects.clDataFilter(), eh_ As clErrorHandling)

        myLogName = LogFileName_
        cLogConfig = cLogConfig_

        ' A Nothing list is replaced by an empty one, so the later Contains calls need no null
        ' check.
        If IsNothing(arrCompulsoryVariables_) Then arrCompulsoryVariables_ = New List(Of String)
        arrCompulsoryVariables = arrCompulsoryVariables_
        arrDataFilter = dataFilters_
        myErrorHandler = eh_

    End Sub

#End Region

#Region "Start/Stop of Thread"

    ''' <summary>
    ''' Starts the check on a new thread unless the previous thread is still alive; in that case it
    ''' only reports the fact and returns.
    ''' </summary>
    Public Sub StartThread()

        ' This is set before the alive check, so a refused second start leaves it True, which
        ' matches the thread that is still running.
        IsRunning = True

        If Not (th Is Nothing) Then      'A thread has been started so we want to make sure it stays idle
            If th.IsAlive Then
                If Not IsNothing(myErrorHandler) Then
                    myErrorHandler.Message("Thread already running...  (Use Stop Loading buttons to Abort.)", clErrorHandling.MessageTypeEnum.WriteToScreen Or clErrorHandling.MessageTypeEnum.WriteToErrorLog)
                End If
                Exit Sub
            End If
        End If

        '4/16/19 changed from Threads.ThreadStart
        'Note that Threads.ThreadStart takes no parameters while Thread.ThreadStart also can take an object as a 
        'parameter.  Some versions of this class code only work with the Thread version of ThreadStart, not 
        'Threads version.
        th = New System.Threading.Thread(AddressOf TestLogFileWorker)

        ' Start returns at once; the caller learns the check is complete through IsRunning.
        th.Start()

    End Sub

    ''' <summary>
    ''' Any exception is swallowed, including the NullReferenceException raised when no thread was
    ''' ever started. IsRunning is cleared either way.
    ''' </summary>
    Public Sub StopThread()

        Try
            If th.IsAlive Then
                If Not IsNothing(myErrorHandler) Then
                    myErrorHandler.Message("Thread is running...  Aborting...", clErrorHandling.MessageTypeEnum.WriteToScreen Or clErrorHandling.MessageTypeEnum.WriteToErrorLog)
                End If
                ' An aborted worker never reaches ExitPoint, so bDoneWithFatalError and
                ' strErrorMessage keep whatever values they had before.
                th.Abort()
            End If
        Catch ex As Exception
        End Try
        IsRunning = False
    End Sub

#End Region

#Region "Get Results"

    ''' <summary>
    ''' Copies the worker's outcome to the caller. dcPerfVars is the configuration's own dictionary,
    ''' already cleared of variables whose labels were missing, so read it only after IsRunning is
    ''' False.
    ''' </summary>
    Public Sub GetResults(ByRef bDoneWithFatalError_ As Boolean, ByRef strErrorMessage_ As String, ByRef bViewErrorLog_ As Boolean,
                          ByRef dcPerfVars_ As Dictionary(Of String, PerformanceObjects.clPerfVariable))
        bDoneWithFatalError_ = bDoneWithFatalError
        strErrorMessage_ = strErrorMessage
        bViewErrorLog_ = bViewErrorLog
        dcPerfVars_ = cLogConfig.dcPerfVars
    End Sub

#End Region

#Region "Testing on Log File"

    ''' <summary>
    ''' Reads the file in three steps: count the lines, read and map the label row, then read the
    ''' file again, keep the candidate data rows and check each one. Fatal conditions jump to
    ''' ExitPoint; a normal finish falls through to the percentage summary.
    ''' </summary>
    Private Sub TestLogFileWorker()

        Dim strErrMsg As String = ""
        Dim iNumLinesErrorLog, k As Integer
        Dim dMathRound As Double

        Dim cLine As String
        Dim canDateFormat As String
        Dim arrPercentProblem As Integer()
        Dim arrIndPercentProblem As Integer()

        Dim arrPercentagesOver1 As Dictionary(Of String, Integer)
        Dim nNotEnoughColumns, NoDateTime, NoDateTimeInRow, NoGPSPoint, NoGPSLatLon As Integer
        Dim sOutOfOrder As Integer
        Dim canSonCutArray() As String
        Dim PrevCoords() As Double
        Dim thisDateTime As Date
        Dim LongitudeThreshold As Double
        Dim LatitudeThreshold As Double
        Dim LastTimeOfDay As Date
        Dim iSecondsBetweenPoints As Integer
        Dim iPercentProblemTotal, iPercentProblemTotal_2 As Integer
        Dim LinesParsedArray() As String

        Message("Loading started: " & IO.Path.GetFileName(myLogName), clErrorHandling.MessageTypeEnum.WriteToScreen Or clErrorHandling.MessageTypeEnum.WriteToErrorLog)
        Message("Reading log file...", clErrorHandling.MessageTypeEnum.WriteStatusBar Or clErrorHandling.MessageTypeEnum.WriteToScreen)
        SetProgressBarValue(0, 10)

        ' This count drives progress only until filtering is done; after that it is replaced by
        ' the number of kept rows.
        iNumLinesErrorLog = CountLinesInFile(myLogName, strErrMsg)
        If strErrMsg <> "" Then
            strErrorMessage = "Fatal Error..." & strErrMsg  '4/2021 added condition
            GoTo ExitPoint
        End If

        Message("Number of lines in log file: " & CStr(iNumLinesErrorLog), clErrorHandling.MessageTypeEnum.WriteToScreen Or clErrorHandling.MessageTypeEnum.WriteToErrorLog)

        Message("Reading labels...", clErrorHandling.MessageTypeEnum.WriteStatusBar)
        strErrMsg = ""

        Dim strLabelsInLog As String = ReadLabelsLine(myLogName, 0, 0, 0, strErrMsg)
        strLabelsInLog = strLabelsInLog.TrimEnd(" ")
        Message("Labels in log", clErrorHandling.MessageTypeEnum.WriteToErrorLog)
        Message(strLabelsInLog, clErrorHandling.MessageTypeEnum.WriteToErrorLog)

        'If field delimiter isn't tab, will remove only if tab at end.
        If cLogConfig.FieldSeparator <> ControlChars.Tab Then strLabelsInLog = strLabelsInLog.TrimEnd(ControlChars.Tab)

        strLabelsInLog = RemoveIllegalCharacters(strLabelsInLog, "")

        ' Used to spot header rows repeated inside the data. Any row containing these first 20
        ' characters is dropped, or the whole label line if it is shorter than 20.
        Dim strFirst20Chars As String = Mid(strLabelsInLog, 1, 20)

        ' This is checked after trailing spaces and tabs are removed, so a label line made only of
        ' them also counts as empty.
        If strLabelsInLog = "" Then
            strErrorMessage = "Nothing in first line of log file " & strErrMsg & ".  Is log empty?"
            GoTo ExitPoint
        End If

        Dim MissingLogLabels As List(Of String) = Nothing
        Dim LabelsToRemove As New List(Of String)
        strErrMsg = ""

        ' LinesParsedArray holds the label fields here and is reused for the data rows later.
        LinesParsedArray = Split(strLabelsInLog, cLogConfig.FieldSeparator)
        ' Mapping sets PositionInLog on the date, time, GPS and read-in variables, and lists
        ' unmatched variable names in MissingLogLabels. A False return ends the run: it comes from
        ' a missing date/time or GPS label, or from an exception.
        If Not MapPerfVariablesFromLogLabels(LinesParsedArray, cLogConfig, MissingLogLabels, strErrMsg) Then
            Message("Following labels not found in perf variable dictionary: " & strErrMsg & ".  Will use blank.", clErrorHandling.MessageTypeEnum.WriteToScreen Or clErrorHandling.MessageTypeEnum.WriteToErrorLog)
            GoTo ExitPoint
        End If

        ' TimeColPosInLog stays 0 when date and time share one field. A position of -1 means the
        ' label was never located, and that ends the run.
        Dim DateColPosInLog, TimeColPosInLog As Integer
        Dim dcCalcTempVariables As New Dictionary(Of String, PerformanceObjects.clPerfVariable)
        Dim msg As String = ""

        '3/3/14 made date and time optional
        If cLogConfig.bDateTimeInSameField Then
            DateColPosInLog = cLogConfig.pvDateTime.PositionInLog
            If DateColPosInLog = -1 Then msg = "Missing DateTime label"
        Else
            DateColPosInLog = cLogConfig.pvDate.PositionInLog
            TimeColPosInLog = cLogConfig.pvTime.PositionInLog
            If DateColPosInLog = -1 Or TimeColPosInLog = -1 Then msg = "Missing Date or Time label"
        End If

        If msg <> "" Then
            strErrorMessage = "Fatal Error..." & msg
            GoTo ExitPoint
        End If
        strErrMsg = ""

        ' Splits variables into two groups. Found ones are kept in dcCalcTempVariables for the
        ' per-row checks, unless they are manual or calculated. Missing ones are reported, queued
        ' for removal and, if compulsory, added to one accumulated fatal message.
        For Each sLabel As PerformanceObjects.clPerfVariable In cLogConfig.dcPerfVars.Values

            If Not MissingLogLabels.Contains(sLabel.Name) Then
                If Not (sLabel.IsManualEntry Or sLabel.IsCalculated) Then dcCalcTempVariables.Add(sLabel.Name, sLabel)
            Else
                If sLabel.LabelInLog = "" Then
                    Message("Variable label associated with " & sLabel.Name & " was not found in log file.", clErrorHandling.MessageTypeEnum.WriteToScreen Or clErrorHandling.MessageTypeEnum.WriteToErrorLog)
                Else
                    Message("Log variable " & sLabel.LabelInLog & " which is mapped to variable " & sLabel.Name & " was not found in log file.", clErrorHandling.MessageTypeEnum.WriteToScreen Or clErrorHandling.MessageTypeEnum.WriteToErrorLog)
                End If

                ' Removal waits until after the loop because changing dcPerfVars while enumerating
                ' its Values would throw.
                LabelsToRemove.Add(sLabel.Name)

                If arrCompulsoryVariables.Contains(sLabel.Name) Then
                    If sLabel.LabelInLog <> "" Then
                        strErrMsg = strErrMsg & "Label """ & sLabel.LabelInLog & """ (mapped to variable " & sLabel.Name & ") is made compulsory via the dictionary html cell, but was not found in the log.  "
                    Else
                        strErrMsg = strErrMsg & "Label """ & sLabel.Name & """ is made compulsory via the dictionary html cell, but was not found in the log.  "
                    End If
                End If
            End If

        Next

        ' All compulsory misses are reported together rather than stopping at the first one.
        If strErrMsg <> "" Then
            strErrorMessage = "Fatal Error..." & strErrMsg
            GoTo ExitPoint
        End If

        If LabelsToRemove.Count > 0 Then
            For Each sLabel In LabelsToRemove
                cLogConfig.dcPerfVars.Remove(sLabel)
            Next
        End If

        ' Highest column index of any read-in variable; a row with that many fields or fewer
        ' cannot supply it and is counted as short. If there are no read-in variables it stays -1,
        ' which never rejects a row.
        Dim LastColPosInLog As Integer = -1
        For Each pv As PerformanceObjects.clPerfVariable In dcCalcTempVariables.Values
            If pv.CalculationType = PerformanceObjects.CalculatedPerfVarType.ReadInLog Then
                If pv.PositionInLog > LastColPosInLog Then
                    LastColPosInLog = pv.PositionInLog  'last column 
                    Dim LastLabelInLog As String = pv.LabelInLog
                End If
            End If
        Next

        ' Keeps, in their original order, only the filters whose variable survived pruning.
        ' Example: filters on A, B and C with B removed give a two-element array A, C. If none
        ' survive, or anything throws, the filters become Nothing.
        If Not IsNothing(arrDataFilter) Then    '2/22/15  Modify filters to remove ones for which there is no variable in the dictionary or log

            Try
                Dim arrNewDataFilters(Microsoft.VisualBasic.UBound(arrDataFilter)) As PerformanceObjects.clDataFilter
                Dim NewNumDataFilters As Integer = -1
                Dim iCountFilters = Microsoft.VisualBasic.UBound(arrDataFilter)
                For iFilter = 0 To iCountFilters
                    If cLogConfig.dcPerfVars.ContainsKey(arrDataFilter(iFilter).VariableName) Then
                        NewNumDataFilters = NewNumDataFilters + 1
                        arrNewDataFilters(NewNumDataFilters) = arrDataFilter(iFilter)
                    End If
                Next

                If NewNumDataFilters = -1 Then  '2/22/15 if all filters removed (all variables not in dictionary or log file).  
                    arrDataFilter = Nothing
                Else
                    ' NewNumDataFilters is the last filled index, so the array is cut to exactly
                    ' the kept filters.
                    ReDim Preserve arrNewDataFilters(NewNumDataFilters)
                    arrDataFilter = arrNewDataFilters
                End If

            Catch ex As Exception
                arrDataFilter = Nothing '10/27/17 won't read data filters if there is an error
            End Try

        End If

        Message("Parsing log...", clErrorHandling.MessageTypeEnum.WriteStatusBar Or clErrorHandling.MessageTypeEnum.WriteToScreen Or clErrorHandling.MessageTypeEnum.WriteToErrorLog)
        k = -1
        Dim ParsedLinesArray As New List(Of String)
        ' Reads the file a second time, line by line. A row is kept only if it is not empty, not
        ' made only of separators, has at least two separators (three fields) and does not contain
        ' strFirst20Chars, which also drops the label row itself. k ends as the last index of the
        ' kept rows.
        For Each line As String In IO.File.ReadLines(myLogName)
            ' k only grows on kept rows, so after k reaches a multiple of 100 every skipped row
            ' repeats the same progress report. Before the first kept row k is -1, and -1 Mod 100
            ' is -1, so no report is made then.
            If k Mod 100 = 0 Then
                Dim percent As Integer = Math.Min(CInt(100.0 * k / iNumLinesErrorLog), 100)  '12/19/09
                Message("Parsing log..." & CStr(percent) & "% complete.", clErrorHandling.MessageTypeEnum.WriteStatusBar)
                SetProgressBarValue(k, iNumLinesErrorLog)
            End If

            If line <> "" Then
                If line.Replace(cLogConfig.FieldSeparator, "") <> "" Then
                    If CountCharInString(line, cLogConfig.FieldSeparator) >= 2 Then
                        If Not line.Contains(strFirst20Chars) Then
                            k = k + 1
                            ParsedLinesArray.Add(line)
                            If k >= ParsedLinesArray.Count Then Exit For

                        End If
                    End If
                End If
            End If
        Next

        LinesParsedArray = ParsedLinesArray.ToArray
        ' k = -1 means no row passed the filters.
        If k = -1 Then
            strErrorMessage = "After parsing log, no data remained."
            LinesParsedArray = Nothing
            GoTo ExitPoint
        End If

        ' k is the last index, so the array keeps its full length of k + 1.
        ReDim Preserve LinesParsedArray(k)

        iNumLinesErrorLog = LinesParsedArray.Length  'This is important for percentage complete in later loops

        Message("Lines of data after removing bad lines from log: " & CStr(iNumLinesErrorLog), clErrorHandling.MessageTypeEnum.WriteToErrorLog)

        Message("Checking log...", clErrorHandling.MessageTypeEnum.WriteStatusBar Or clErrorHandling.MessageTypeEnum.WriteToScreen)
        ' k now counts accepted rows in the check loop, again starting from -1, so k + 1 is the
        ' number of good lines.
        k = -1

        canDateFormat = ""
        NoDateTime = 0
        NoDateTimeInRow = 0
        sOutOfOrder = 0
        NoGPSPoint = 0
        NoGPSLatLon = 0
        iPercentProblemTotal_2 = 0
        iPercentProblemTotal = 0
        ' Keyed by the full error text, so each variable and each kind of problem gets its own
        ' count.
        arrPercentagesOver1 = New Dictionary(Of String, Integer)

        If Not IsNothing(arrDataFilter) Then
            ReDim arrIndPercentProblem(UBound(arrDataFilter))
            ReDim arrPercentProblem(UBound(arrDataFilter))
        End If

        ' -1 marks the longitude threshold as not yet computed; it is set from the first usable
        ' GPS point.
        LongitudeThreshold = -1
        LatitudeThreshold = 0.00025463   'one second longitdue and longitude or 2.1 feet
        nNotEnoughColumns = 0
        ' This literal equals the default Date, so the first row sees LastTimeOfDay as Nothing and
        ' skips the time-gap test.
        LastTimeOfDay = #12:00:00 AM#  '9/1/10
        ' 0,0 is taken as meaning there is no previous point, so the first usable point is never
        ' tested for a jump.
        ReDim PrevCoords(1) : PrevCoords(0) = 0.0 : PrevCoords(1) = 0.0
        ' GPS column that each row must reach; it is -1 when the log has no GPS, which never
        ' rejects a row.
        Dim LastGPSColPosInLog As Integer = -1
        If cLogConfig.HasGPS Then
            If cLogConfig.bGPSLatLonInSameField Then
                LastGPSColPosInLog = cLogConfig.pvGPSPos.PositionInLog
            Else
                LastGPSColPosInLog = Math.Max(cLogConfig.pvGPSLat.PositionInLog, cLogConfig.pvGPSLon.PositionInLog)
            End If
        End If

        For iLine As Integer = 0 To UBound(LinesParsedArray)

            If iLine Mod 100 = 0 Then
                Dim percent As Integer = Math.Min(CInt(100.0 * iLine / iNumLinesErrorLog), 100)
                Message("Checking log..." & CStr(percent) & "% complete.", clErrorHandling.MessageTypeEnum.WriteStatusBar)
                SetProgressBarValue(iLine + 1, iNumLinesErrorLog)
            End If

            cLine = LinesParsedArray(iLine)

            canSonCutArray = Split(cLine, cLogConfig.FieldSeparator)

            ' A row too short for any needed column (read-in variables, date/time or GPS) is
            ' counted and skipped before any indexing. This keeps the date and GPS lookups below
            ' within the array.
            If canSonCutArray.Length <= LastColPosInLog OrElse canSonCutArray.Length <= Math.Max(DateColPosInLog, TimeColPosInLog) OrElse canSonCutArray.Length <= LastGPSColPosInLog Then
                nNotEnoughColumns = nNotEnoughColumns + 1
                Continue For
            End If

            ' The date format is detected once, from the date field of the first row that is long
            ' enough, and reused for every later row.
            If canDateFormat = "" Then
                canDateFormat = DetectDateFormat(canSonCutArray(DateColPosInLog), cLogConfig.bDateTimeInSameField, cLogConfig.bDateTimeExpedition, cLogConfig.bDateTimeBravo, cLogConfig.bAmericanDate)
                Message("Date format detected in log: " & canDateFormat & ".", clErrorHandling.MessageTypeEnum.WriteToErrorLog)
            End If

            ' A new clDataPoints is built for each row over the shared dcPerfVars; only its date
            ' and GPS parsers are used here.
            Dim cDataPoints As New clDataPoints(cLogConfig.dcPerfVars, myErrorHandler)
            thisDateTime = Nothing
            strErrMsg = ""
            thisDateTime = cDataPoints.GetDateTimeFromArray(canSonCutArray, cLogConfig.bDateTimeInSameField, DateColPosInLog, TimeColPosInLog, canDateFormat, strErrMsg)

            ' NoDateTimeInRow counts consecutive failures and resets on any parsed date. The 51st
            ' consecutive failure is fatal, while scattered failures only add to NoDateTime.
            If thisDateTime = Nothing Then
                NoDateTime = NoDateTime + 1
                NoDateTimeInRow = NoDateTimeInRow + 1
                If NoDateTimeInRow > 50 Then
                    strErrorMessage = "Too many lines in log file do not have a valid datetime error."
                    Message("Line with a problem: " & LinesParsedArray(iLine), clErrorHandling.MessageTypeEnum.WriteToErrorLog)
                    bViewErrorLog = True
                    GoTo ExitPoint
                End If
                Continue For
            End If
            NoDateTimeInRow = 0
            thisDateTime = RoundMillisec(thisDateTime, 1000)  '3/24/09 date and time rounded to nearest second.

            ' The first row keeps a gap of 1 second.
            iSecondsBetweenPoints = 1 '3/26/09
            If LastTimeOfDay <> Nothing Then
                ' Gap in whole seconds from the last accepted row. Example: 10:00:03 to 10:00:05
                ' is 20,000,000 ticks; divided by 10000 that is 2000 ms, and divided by 1000 it is
                ' 2. Equal rounded times give 0, and a gap of 1 or less with the same seconds
                ' value is also forced to 0. Rows with a gap of 0 or less are counted as out of
                ' order and skipped without becoming the new reference time.
                iSecondsBetweenPoints = CInt((thisDateTime.Ticks - LastTimeOfDay.Ticks) / 10000 / 1000) '8/20/10 have to convert .NET Ticks to milliseconds by dividing by 10000; # of millisec in 1000 gives us seconds
                If iSecondsBetweenPoints <= 1 And thisDateTime.Second = LastTimeOfDay.Second Then iSecondsBetweenPoints = 0

                If iSecondsBetweenPoints <= 0 Then
                    sOutOfOrder = sOutOfOrder + 1
                    Continue For   'Don't want to waste time checking out of order strays
                End If
            End If

            strErrMsg = ""

            ' With GPS, an empty position field (or an empty latitude or longitude field) is
            ' counted in NoGPSPoint and the row is skipped. The colon places Continue For inside
            ' the single-line If.
            If cLogConfig.HasGPS AndAlso cLogConfig.bGPSLatLonInSameField Then
                If canSonCutArray(cLogConfig.pvGPSPos.PositionInLog) = "" Then NoGPSPoint = NoGPSPoint + 1 : Continue For
            ElseIf cLogConfig.HasGPS Then
                If canSonCutArray(cLogConfig.pvGPSLat.PositionInLog) = "" Or canSonCutArray(cLogConfig.pvGPSLon.PositionInLog) = "" Then NoGPSPoint = NoGPSPoint + 1 : Continue For
            End If

            Dim ptGPS As JalneRel.LatLong.PointLatLon : ptGPS = Nothing
            ptGPS = cDataPoints.GetGPSFromArray(canSonCutArray, cLogConfig.bGPSLatLonInSameField, cLogConfig.GPSFormatDDMM, cLogConfig.pvGPSPos, cLogConfig.pvGPSLat, cLogConfig.pvGPSLon, strErrMsg)

            ' Parse failures are tallied under their message and counted in iPercentProblemTotal,
            ' which resets only when a row gives a usable point. When the count reaches 50 the run
            ' is fatal.
            If IsNothing(ptGPS) Then
                strErrMsg = "Fatal Error...Could not get GPS from line " & strErrMsg
                If arrPercentagesOver1.ContainsKey(strErrMsg) Then
                    arrPercentagesOver1(strErrMsg) = arrPercentagesOver1(strErrMsg) + 1
                Else
                    arrPercentagesOver1.Add(strErrMsg, 1)
                End If

                iPercentProblemTotal = iPercentProblemTotal + 1
                If iPercentProblemTotal < 50 Then Continue For
                strErrorMessage = "Too many lines in log file do not have a valid GPS point."
                Message("Line with a problem: " & LinesParsedArray(iLine), clErrorHandling.MessageTypeEnum.WriteToErrorLog)
                bViewErrorLog = True
                GoTo ExitPoint

            End If

            ' A point with both latitude and longitude under 1 degree is treated as having no fix.
            ' It is counted and skipped without becoming the previous point. Without GPS no line
            ' is skipped here.
            If cLogConfig.HasGPS And Math.Abs(ptGPS.lon) < 1 And Math.Abs(ptGPS.lat) < 1 Then
                NoGPSLatLon = NoGPSLatLon + 1 'Anytime lat and lon are both 0 line is bypassed and does not error, or process for load.
            Else

                ' A usable point ends the current run of GPS parse failures.
                iPercentProblemTotal = 0

                ptGPS.lon = JalneRel.Angles.Angle180(ptGPS.lon)
                ptGPS.lat = JalneRel.Angles.Angle180(ptGPS.lat)

                ' The threshold is derived once from the first usable point and kept for the whole
                ' file; each use below scales it by the seconds between points.
                If LongitudeThreshold = -1 Then    '1/9/18 First time through calculate longitude threshold
                    Dim arPointNW() As Double = JalneRel.LatLong.AddRangeBearingRadToPoint(ptGPS.lat, ptGPS.lon, 50, 90) '1/9/18 find bearing
                    LongitudeThreshold = Math.Abs(ptGPS.lon - arPointNW(0)) / 3600
                End If
                If Not IsNothing(PrevCoords) Then
                    If Not (PrevCoords(0) = 0 And PrevCoords(1) = 0) Then
                        ' A row is a jump in two cases. One is a longitude change greater than
                        ' LongitudeThreshold per elapsed second but under 178 degrees, so a wrap
                        ' near ±180 is not flagged. The other is a latitude change greater than
                        ' LatitudeThreshold per second. Example: with a 2 second gap the latitude
                        ' limit is 0.00050926, so a move of 0.001 counts. Jumps are counted and
                        ' skipped without updating the previous point or time.
                        If (Math.Abs(PrevCoords(1) - ptGPS.lon) > LongitudeThreshold * iSecondsBetweenPoints And Math.Abs(PrevCoords(1) - ptGPS.lon) < 178) _
                                OrElse Math.Abs(PrevCoords(0) - ptGPS.lat) > LatitudeThreshold * iSecondsBetweenPoints Then
                            iPercentProblemTotal_2 = iPercentProblemTotal_2 + 1 '"Coordinate movement before and after this point was too great."
                            Continue For
                        End If
                    End If
                End If

                ' Each read-in variable is checked for a column out of range, a blank field or a
                ' non-numeric value. Problems are tallied by message but do not skip the row,
                ' which still counts as good.
                For Each PerfVar In dcCalcTempVariables.Values
                    If Not (PerfVar.IsCalculated Or PerfVar.IsManualEntry) Then
                        If PerfVar.PositionInLog < 0 OrElse PerfVar.PositionInLog > UBound(canSonCutArray) Then
                            strErrMsg = "Fatal Error..." & PerfVar.Name & " " & IIf(PerfVar.Name <> PerfVar.LabelInLog, "(log variable " & PerfVar.LabelInLog & ")", "") & " column not found."
                            If arrPercentagesOver1.ContainsKey(strErrMsg) Then
                                arrPercentagesOver1(strErrMsg) = arrPercentagesOver1(strErrMsg) + 1
                            Else
                                arrPercentagesOver1.Add(strErrMsg, 1)
                            End If
                        ElseIf canSonCutArray(PerfVar.PositionInLog) = "" Then
                            strErrMsg = "Fatal Error...blank or non-numeric value for " & PerfVar.Name & " " & IIf(PerfVar.Name <> PerfVar.LabelInLog, "(log variable " & PerfVar.LabelInLog & ")", "")
                            If arrPercentagesOver1.ContainsKey(strErrMsg) Then
                                arrPercentagesOver1(strErrMsg) = arrPercentagesOver1(strErrMsg) + 1
                            Else
                                arrPercentagesOver1.Add(strErrMsg, 1)
                            End If
                        ElseIf Not modUtilities.IsNumeric(canSonCutArray(PerfVar.PositionInLog)) Then
                            strErrMsg = "Fatal Error...blank or non-numeric value for " & PerfVar.Name & " " & IIf(PerfVar.Name <> PerfVar.LabelInLog, "(log variable " & PerfVar.LabelInLog & ")", "") & " (non-numeric)."
                            If arrPercentagesOver1.ContainsKey(strErrMsg) Then
                                arrPercentagesOver1(strErrMsg) = arrPercentagesOver1(strErrMsg) + 1
                            Else
                                arrPercentagesOver1.Add(strErrMsg, 1)
                            End If
                        End If
                    End If
                Next

                ' Only rows that reach this point count as good, and they become the reference for
                ' the next row's time gap and jump test.
                k = k + 1

                LastTimeOfDay = thisDateTime
                PrevCoords(0) = ptGPS.lat
                PrevCoords(1) = ptGPS.lon

            End If

        Next

        Message("Correcting comma delimited format only." & vbCrLf & vbTab & "Checking glitches...", clErrorHandling.MessageTypeEnum.WriteToErrorLog)

        ' Each tally is shown as a percentage of kept rows, rounded to one decimal; 1.0 or more is
        ' reported and flags the error log. Example: 3 rows without a date among 250 is 1.2%,
        ' which is reported, while 2 rows is 0.8%, which is not.
        dMathRound = JalneRel.Misc.MathRound(100 * NoDateTime / LinesParsedArray.Length, 1)
        If dMathRound >= 1 Then
            Message(CStr(dMathRound) & "% of the log not including labels contains no valid datetime point.", clErrorHandling.MessageTypeEnum.WriteToErrorLog)
            bViewErrorLog = True
        End If

        dMathRound = JalneRel.Misc.MathRound(100 * sOutOfOrder / LinesParsedArray.Length, 1)
        If dMathRound >= 1 Then
            bViewErrorLog = True
            Message(CStr(dMathRound) & "% of the log not including labels contains out of order points at the beginning or point that are before start time," & vbCrLf &
                "such as offset and glitches at start of flight." & vbCrLf, clErrorHandling.MessageTypeEnum.WriteToErrorLog)
        End If

        dMathRound = JalneRel.Misc.MathRound(100 * NoGPSPoint / LinesParsedArray.Length, 1)
        If dMathRound >= 1 Then
            bViewErrorLog = True
            Message(CStr(dMathRound) & "% of the log not including labels contains no point.", clErrorHandling.MessageTypeEnum.WriteToErrorLog)
        End If

        dMathRound = JalneRel.Misc.MathRound(100 * NoGPSLatLon / LinesParsedArray.Length, 1)
        If dMathRound >= 1 Then
            Message(CStr(dMathRound) & "% of the log not including labels contains an out-of-limit point.", clErrorHandling.MessageTypeEnum.WriteToErrorLog)
            bViewErrorLog = True
        End If

        dMathRound = JalneRel.Misc.MathRound(100 * iPercentProblemTotal_2 / LinesParsedArray.Length, 1)
        If dMathRound >= 1 Then
            bViewErrorLog = True
            Message(CStr(dMathRound) & "% of the log not including labels contains points with coordinate movement that was too great.", clErrorHandling.MessageTypeEnum.WriteToErrorLog)
        End If

        dMathRound = JalneRel.Misc.MathRound(100 * nNotEnoughColumns / LinesParsedArray.Length, 1)
        If dMathRound >= 1 Then
            bViewErrorLog = True
            Message(CStr(dMathRound) & "% of the log not including labels contains fewer than the " & CStr(LastColPosInLog) & " columns of data which is the last one needed to calculate calculated variables.", clErrorHandling.MessageTypeEnum.WriteToErrorLog)
        End If

        ' Per-variable problems use a strict greater-than, so exactly 1.0% is not reported here.
        If arrPercentagesOver1.Count <> 0 Then
            For Each sKey In arrPercentagesOver1.Keys '10/10/16

                dMathRound = JalneRel.Misc.MathRound(100 * arrPercentagesOver1(sKey) / LinesParsedArray.Length, 1)
                If dMathRound > 1 Then '3/31/11

                    Message(CStr(dMathRound) & "% of the log not including labels contains values which aren't numeric for column " & sKey, clErrorHandling.MessageTypeEnum.WriteToErrorLog)
                    bViewErrorLog = True

                End If
            Next
        End If

        ' k + 1 is the number of rows that passed every check.
        Message(CStr(k + 1) & " good lines of " & CStr(LinesParsedArray.Length) & " in log file loaded.", clErrorHandling.MessageTypeEnum.WriteToErrorLog)
        SetProgressBarValue(100, 100)
        Message("Loading finished.", clErrorHandling.MessageTypeEnum.WriteStatusBar Or clErrorHandling.MessageTypeEnum.WriteToScreen Or clErrorHandling.MessageTypeEnum.WriteToErrorLog)

        bDoneWithFatalError = False
        IsRunning = False
        Exit Sub

' Every fatal condition reaches this point, and each one ends with bDoneWithFatalError True and
' IsRunning False.
ExitPoint:
        FileClose(1)
        bDoneWithFatalError = True
        IsRunning = False

    End Sub

#End Region

#Region "Map from log"
    ''' <summary>
    ''' Fills PositionInLog by matching labels. It returns False when the date/time or GPS columns
    ''' are absent. It also returns False on an exception, because the function value is then never
    ''' assigned.
    ''' </summary>
    Public Function MapPerfVariablesFromLogLabels(strLabels() As String, ByRef cLogConfig As PerformanceObjects.clPerfVarSettings,
                                                  ByRef arrMissing As List(Of String), ByRef msgErr As String) As Boolean
        'Maps the perf variables from a log file.  Calling routine makes sure enough labels and the labels are in the right order.# of columns = # of labels

        Dim bSuccess As Boolean = True
        Try
            bSuccess = True
            msgErr = ""
            arrMissing = New List(Of String)

            Dim i As Integer

            Dim nTestCols As Integer = (UBound(strLabels))
            Dim bFoundPV As Boolean
            Dim bFoundDateTime As Boolean = False
            Dim bFoundTime As Boolean = False
            Dim bFoundGPSLat As Boolean = False
            Dim bFoundGPSLon As Boolean = False

            ' Date, time and GPS labels are compared as written. If a label appears twice, the
            ' later column wins because this loop never stops early. With separate date and time
            ' fields, a column matching both labels is taken as the date only.
            For i = 0 To nTestCols
                If cLogConfig.bDateTimeInSameField Then
                    Select Case strLabels(i)
                        Case cLogConfig.pvDateTime.LabelInLog
                            cLogConfig.pvDateTime.PositionInLog = i
                            bFoundDateTime = True
                            bFoundTime = True  '3/3/14
                    End Select
                Else
                    If strLabels(i) = cLogConfig.pvDate.LabelInLog Then
                        cLogConfig.pvDate.PositionInLog = i
                        bFoundDateTime = True
                    ElseIf strLabels(i) = cLogConfig.pvTime.LabelInLog Then
                        cLogConfig.pvTime.PositionInLog = i
                        bFoundTime = True '3/3/14
                    End If
                End If

                If cLogConfig.HasGPS Then
                    If cLogConfig.bGPSLatLonInSameField Then
                        If strLabels(i) = cLogConfig.pvGPSPos.LabelInLog Then    'Just use Pos here, not Lat or Lon to load temp dataset
                            cLogConfig.pvGPSPos.PositionInLog = i
                            bFoundGPSLat = True
                            bFoundGPSLon = True
                        End If
                    Else
                        If strLabels(i) = cLogConfig.pvGPSLat.LabelInLog Then
                            cLogConfig.pvGPSLat.PositionInLog = i
                            bFoundGPSLat = True
                        ElseIf strLabels(i) = cLogConfig.pvGPSLon.LabelInLog Then
                            cLogConfig.pvGPSLon.PositionInLog = i
                            bFoundGPSLon = True
                        End If
                    End If

                End If

            Next

            ' When date and time share one field, both flags are set together, so only the
            ' combined label is needed.
            If Not (bFoundDateTime And bFoundTime) Then    '3/3/14
                msgErr = "Neither datetime nor date and time found in log file being tested."
                Return False
            End If
            If cLogConfig.HasGPS Then
                If Not (bFoundGPSLat And bFoundGPSLon) Then
                    msgErr = "Neither GPS nor GPS Lat and/or Lon found in log file being tested."
                    Return False
                End If
            End If

            ' Other variables match regardless of letter case and take the first matching column;
            ' manual and calculated variables are never looked up. Variables with no match are
            ' returned in arrMissing and keep whatever PositionInLog they already had.
            For Each pv As PerformanceObjects.clPerfVariable In cLogConfig.dcPerfVars.Values
                If Not (pv.IsManualEntry Or pv.IsCalculated) Then

                    bFoundPV = False
                    For i = 0 To UBound(strLabels)
                        If LCase(strLabels(i)) = LCase(pv.LabelInLog) Then
                            pv.PositionInLog = i
                            bFoundPV = True
                            Exit For
                        End If
                    Next

                    If Not bFoundPV Then arrMissing.Add(pv.Name)

                End If
            Next

            MapPerfVariablesFromLogLabels = bSuccess
            Exit Function

        Catch ex As Exception
            bSuccess = False
        End Try

    End Function
#End Region
#Region "Message, Progress Bar from Main Form"
    ''' <summary>
    ''' Both helpers pass the call to the error handler when one was supplied and do nothing
    ''' otherwise, so the worker can run with no output.
    ''' </summary>
    Private Sub SetProgressBarValue(d As Integer, i As Integer)
        If Not IsNothing(myErrorHandler) Then myErrorHandler.SetProgressBarValue(d, i)
    End Sub
    <CLSCompliant(False)>
    Public Sub Message(strMessageString As String, messageType As clErrorHandling.MessageTypeEnum)
        If Not IsNothing(myErrorHandler) Then myErrorHandler.Message(strMessageString, messageType)
    End Sub
#End Region

End Class
End Namespace
