' Loads one delimited performance log file on a background thread into a shared clDataPoints store
' and reports the outcome through the Done event. The constructor only copies settings, and
' StartThread launches doThread. doThread maps header labels to column positions through
' MapPerfVariablesFromLogLabels and drops unusable raw lines. It then parses each row's date, GPS,
' numeric, text and countdown fields, applying time windows, GPS plausibility checks, calibration
' steps, sign and angle rules, rounding and data filters, and afterwards optionally interpolates
' short gaps. Failures jump to the Finish label, which resets the data points and raises
' Done(False); the caller then reads the reason and the missing variable names through GetResults.
Imports System.Threading
Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesUtil
Imports CommonFilesUtil.JalneRel
Imports CommonFilesUtil.JalneRel.LatLong
Imports CommonFilesUtil.modUtilities
Imports System.Windows.Forms
Imports CommonFilesUtil.JalneRel.Misc
Imports System.IO
Namespace LogFileThreadObjects

    Public Class cLoadDataFromFile_Thread	'Thread class for loading the log file in the background
        ''' <summary>
        ''' Worker thread created by StartThread. It is also tested by StopThread, so StopThread
        ''' only behaves as intended after StartThread has run at least once.
        ''' </summary>
        Public th As Threading.Thread
        ''' <summary>
        ''' Raised from the worker thread, so handlers run on that thread and must marshal to the UI
        ''' thread before touching Windows Forms controls. True means the data points were filled;
        ''' False means ErrorMessage, or a forced stop, explains why.
        ''' </summary>
        Public Event Done(bNoErrors As Boolean)
        Public bInterupt As Boolean
        ''' <summary>
        ''' Set to True by StartThread before the thread exists and cleared by StopThread and by
        ''' both exit paths of doThread, so callers can poll it as a busy flag.
        ''' </summary>
        Public IsRunning As Boolean
        ''' <summary>
        ''' Seconds added to every parsed row time before the start/stop bounds and exclusion
        ''' windows are checked. Zero leaves the times unchanged.
        ''' </summary>
        Private intTimeShiftSeconds As Integer = 0
        ''' <summary>
        ''' Exclusion windows paired by index with dtStops. A row whose shifted time falls inside
        ''' any pair, bounds included, is counted as passed and ignored. Nothing disables the check.
        ''' </summary>
        Private dtStarts() As Date = Nothing
        Private dtStops() As Date = Nothing
        Private strLogFileName As String

        Private cLogFileConfig As clPerfVarSettings
        Private dcPerfVars As Dictionary(Of String, clPerfVariable)
        ''' <summary>
        ''' Number of consecutive unreadable GPS rows that aborts the load. The constructor
        ''' overwrites this default.
        ''' </summary>
        Private MaxNumConsecutiveGPSErrors As Integer = 50
        Private bBSP_SOGFilter As Boolean = False
        ''' <summary>
        ''' Maximum allowed absolute gap between SOG and BSP. doThread disables the filter unless
        ''' this is above zero.
        ''' </summary>
        Private BSP_SOGTolerance As Double = -1
        ''' <summary>
        ''' Counts rows rejected by the SOG/BSP filter. It is not reset inside doThread, so a second
        ''' run of the same instance adds to the earlier total.
        ''' </summary>
        Private intNumSOGError As Integer = 0
        ''' <summary>
        ''' Earliest accepted row time. A value of Nothing (Date.MinValue) means no lower bound.
        ''' </summary>
        Private DayStart As DateTime
        Private DayStop As DateTime
        ''' <summary>
        ''' Names of compulsory variables. A missing label for any of them fails the load, and a NaN
        ''' value for any of them drops the row.
        ''' </summary>
        Private MissingVarsForAnalysis As List(Of String) = Nothing
        ''' <summary>
        ''' Min/max rules for named variables. doThread first prunes rules whose variable is not in
        ''' the log. Each surviving rule then either deletes out-of-range rows (DeleteLine) or
        ''' blanks the offending value to NaN.
        ''' </summary>
        Private dataFilters() As clDataFilter = Nothing
        Private eh As clErrorHandling

        ''' <summary>
        ''' Names of performance variables whose log label was not found. They are removed from
        ''' dcPerfVars and DataPoints, and the list is handed back by GetResults.
        ''' </summary>
        Private arrMissingPerfVars As List(Of String) = New List(Of String)
        Private Calibration As clCalibration = New clCalibration
        Private DataPoints As clDataPoints
        ''' <summary>
        ''' Reason for the last failed load. doThread appends compulsory-variable messages to it
        ''' with &amp;=, so it must be empty when the run starts for those checks to mean anything.
        ''' </summary>
        Public ErrorMessage As String = ""

#Region "New Code for DataPoints"
        ''' <summary>
        ''' Together with the next two fields, these control gap filling after the row pass. It runs
        ''' only when enabled, the raw frequency is positive, and twice the maximum gap exceeds the
        ''' raw frequency.
        ''' </summary>
        Private bInterpolateMissingLines As Boolean
        Private intInterpolateMissingLinesSeconds As Integer
        Private intRawDataFreqSeconds As Integer
        ''' <summary>
        ''' When True, and the header starts with "Date", only data lines starting with "Boat" are
        ''' kept. doThread clears it for headers that do not start with "Date".
        ''' </summary>
        Private FilterForBoatVarFromExpeditionLogs As Boolean = False

        ''' <summary>
        ''' Stores every setting without reading the file. All parsing happens later in doThread.
        ''' dcPerfVars is taken from DataPoints_, so variables dropped during the load are dropped
        ''' from the dictionary that instance returns.
        ''' </summary>
        Public Sub New(ByRef DataPoints_ As clDataPoints,
                       LogFileName_ As String,
                       cLogConfig_ As clPerfVarSettings,
                       DayStart_ As Date, DayStop_ As Date,
                       arrCompulsoryVariables_ As List(Of String),
                       MaxNumConsecutiveGPSErrors_ As Integer,
                       bBSP_SOGFilter_ As Boolean, BSP_SOGTolerance_ As Double,
                       TimeShiftSeconds_ As Integer,
                       dtExcludeStart_() As Date, dtExcludeStop_() As Date,
                       dataFilters_() As clDataFilter,
                       bInterpolateMissingLines_ As Boolean, intInterpolateMissingLinesSeconds_ As Integer,
                       intRawDataFreqSeconds_ As Integer, Calibration_ As clCalibration,
                       FilterForBoatVarFromExpeditionLogs_ As Boolean, eh_ As clErrorHandling)
            DataPoints = DataPoints_
            strLogFileName = LogFileName_
            cLogFileConfig = cLogConfig_
            dcPerfVars = DataPoints_.GetPerfVars
            ' The date #1/1/2050 11:59:59 PM is treated as "no limit" and turned into Nothing,
            ' which later disables the start and stop bound tests.
            If IsNothing(DayStart_) OrElse DayStart_ = #1/1/2050 11:59:59 PM# Then DayStart_ = Nothing
            DayStart = DayStart_
            If IsNothing(DayStop_) OrElse DayStop_ = #1/1/2050 11:59:59 PM# Then DayStop_ = Nothing
            DayStop = DayStop_
            ' A null compulsory list becomes empty, so later Contains and Count calls on
            ' MissingVarsForAnalysis need no null check.
            If IsNothing(arrCompulsoryVariables_) Then arrCompulsoryVariables_ = New List(Of String)
            MissingVarsForAnalysis = arrCompulsoryVariables_
            MaxNumConsecutiveGPSErrors = MaxNumConsecutiveGPSErrors_
            bBSP_SOGFilter = bBSP_SOGFilter_
            BSP_SOGTolerance = BSP_SOGTolerance_
            intTimeShiftSeconds = TimeShiftSeconds_
            dtStarts = dtExcludeStart_
            dtStops = dtExcludeStop_
            dataFilters = dataFilters_
            bInterpolateMissingLines = bInterpolateMissingLines_
            intInterpolateMissingLinesSeconds = intInterpolateMissingLinesSeconds_
            intRawDataFreqSeconds = intRawDataFreqSeconds_
            Calibration = Calibration_
            Me.FilterForBoatVarFromExpeditionLogs = FilterForBoatVarFromExpeditionLogs_
            eh = eh_
        End Sub
#End Region
        ''' <summary>
        ''' Starts doThread on a new thread unless the previous one is still alive. In that case it
        ''' only logs a warning and leaves the running load untouched.
        ''' </summary>
        Public Sub StartThread()
            IsRunning = True
            If Not IsNothing(th) Then
                If th.IsAlive Then
                    If Not IsNothing(eh) Then
                        eh.Message("Attempting to start the Load Data From Log thread that is already running", clErrorHandling.MessageTypeEnum.Warning)
                    End If
                    Exit Sub
                End If
            End If
            th = New Threading.Thread(AddressOf doThread)
            th.Start()
        End Sub
        ''' <summary>
        ''' Does not end the worker: if it is alive, this raises Done(False) and clears IsRunning,
        ''' while doThread keeps running and may later raise Done again. If StartThread was never
        ''' called, the null access to th is caught and only IsRunning is cleared.
        ''' </summary>
        Public Sub StopThread()
            Try
                If th.IsAlive Then
                    RaiseEvent Done(False)
                    If Not IsNothing(eh) Then
                        eh.Message("Forced stop of the Load Data to 3D Animation thread", clErrorHandling.MessageTypeEnum.Warning)
                    End If
                End If
            Catch ex As Exception

            End Try
            IsRunning = False
        End Sub

        ''' <summary>
        ''' Runs the whole load in stages: header mapping, line filtering, the per-row pass,
        ''' interpolation, countdown and text-level post-processing, then summary messages. Every
        ''' early failure sets ErrorMessage and jumps to Finish.
        ''' </summary>
        Private Sub doThread()	'Load Log File in background thread and return value when done
            If Not IsNothing(eh) Then
                eh.Message("New Thread Started", clErrorHandling.MessageTypeEnum.Debug)
            End If
            If Not IsNothing(eh) Then eh.SetProgressBarValue(0, 10)
            Dim strErrMessage As String = ""

            'count lines in logfile
            Dim intNumLinesInFile As Integer = CountLinesInFile(strLogFileName, strErrMessage)
            If strErrMessage <> "" Then
                ErrorMessage = "Could not read log file: " & strErrMessage
                GoTo Finish
            End If

            If Not IsNothing(eh) Then eh.Message("Looking for labels in Log file", clErrorHandling.MessageTypeEnum.ExhaustivePerfModelInitialization)

            'read label line (only check if compulsory variables for the analysis are there)
            strErrMessage = ""
            Dim strHeaderLine As String
            ' An empty header is treated like a read error, so a file with no recognizable label
            ' line stops here with a generic message.
            strHeaderLine = ReadLabelsLine(strLogFileName, 0, 0, 0, strErrMessage)
            If strErrMessage <> "" OrElse strHeaderLine = "" Then
                If strErrMessage = "" Then strErrMessage = "could not find label line"
                ErrorMessage = "Could not read the label line: " & strErrMessage
                GoTo Finish
            End If

            'if line has been found
            strHeaderLine = strHeaderLine.TrimEnd(" "c)
            strHeaderLine = RemoveIllegalCharacters(strHeaderLine, "")
            ' Trailing tabs are stripped only when tab is not the separator. Otherwise they would
            ' create extra empty label fields at the end.
            If cLogFileConfig.FieldSeparator <> vbTab Then strHeaderLine = strHeaderLine.TrimEnd(ControlChars.Tab)
            If Not IsNothing(eh) Then eh.Message("Found label line: " & strHeaderLine & ": ", clErrorHandling.MessageTypeEnum.ErrorsOnly)
            ' The first 20 characters of the cleaned header are kept as a marker. Any later line
            ' containing this text is treated as a repeated label line and dropped before the row
            ' pass.
            Dim strDateTime As String = Mid(strHeaderLine, 1, 20)
            If Not strDateTime.StartsWith("Date") Then FilterForBoatVarFromExpeditionLogs = False 'if date is left blank, it is not expedition format

            Dim arrNotFound As List(Of String) = Nothing
            strErrMessage = ""
            Dim arrHeaderLine() As String = Split(strHeaderLine, cLogFileConfig.FieldSeparator)
            ' Besides checking for date/time and GPS labels, this call writes PositionInLog on the
            ' config fields and on every matched variable, and fills arrNotFound. All later column
            ' indexing depends on it.
            If MapPerfVariablesFromLogLabels(arrHeaderLine, cLogFileConfig,
                                             dcPerfVars, arrNotFound, strErrMessage) = False Then
                ErrorMessage = "Log file does not contain required labels: " & strErrMessage
                GoTo Finish
            End If

            'Initialize countdown data
            Dim pos_countdown, pos_countdownmark As Integer
            pos_countdown = -1
            pos_countdownmark = -1
            ' When set, the countdown column holds a fraction of a day and is converted to seconds
            ' before it is formatted.
            Dim bFormatHourInTenthDays As Boolean = cLogFileConfig.CountdownFormatExp
            If cLogFileConfig.HasCountdown Then
                ' The configured countdown labels are separated by ", ". The first names the
                ' countdown column and the optional second a mark column, and Array.IndexOf
                ' returns -1 for a label that is not in the header.
                Dim arrLabels() As String = Split(cLogFileConfig.CountdownLabelsInLog, ", ")
                If IsNothing(arrLabels) Then
                    cLogFileConfig.HasCountdown = False
                Else
                    If arrLabels(0) <> "" Then
                        Try
                            pos_countdown = Array.IndexOf(arrHeaderLine, arrLabels(0))
                        Catch ex As Exception
                            If Not IsNothing(eh) Then eh.Message("Could not find label for countdown format in log file", clErrorHandling.MessageTypeEnum.Warning)
                        End Try
                    End If
                    If arrLabels.Length > 1 Then
                        If arrLabels(1) <> "" Then
                            Try
                                pos_countdownmark = Array.IndexOf(arrHeaderLine, arrLabels(1))
                            Catch ex As Exception
                                If Not IsNothing(eh) Then eh.Message("Could not find label for countdown format in log file", clErrorHandling.MessageTypeEnum.Warning)
                            End Try
                        End If
                    End If
                End If
                ' If only the mark label was found, it is promoted to be the countdown column so
                ' that the single-column path is used. With neither found, countdown handling is
                ' turned off for this load.
                If pos_countdown = -1 Then
                    If pos_countdownmark > -1 Then
                        pos_countdown = pos_countdownmark
                        pos_countdownmark = -1
                    Else
                        If Not IsNothing(eh) Then eh.Message("Countdown variable was not found in the log file", clErrorHandling.MessageTypeEnum.Warning)
                        cLogFileConfig.HasCountdown = False
                    End If
                End If
            End If

            strErrMessage = ""
            Dim pos_date, pos_time As Integer
            ' Date and time may share one column or use two. Either way a position of -1 means the
            ' label was not mapped and the load cannot continue.
            If cLogFileConfig.bDateTimeInSameField = True Then
                'Find the date/time field
                pos_date = cLogFileConfig.pvDateTime.PositionInLog
                If pos_date = -1 Then
                    ErrorMessage = "Date/Time position could not be found in Log"
                    GoTo Finish
                End If
            Else
                pos_date = cLogFileConfig.pvDate.PositionInLog
                pos_time = cLogFileConfig.pvTime.PositionInLog
                If pos_date = -1 Or pos_time = -1 Then
                    ErrorMessage = "Date or Time Position could not be found in Log"
                    GoTo Finish
                End If
            End If

            strErrMessage = ""
            Dim dcAllVars As New Dictionary(Of String, clPerfVariable)
            Dim dcAllVarsText As New Dictionary(Of String, clPerfVariable)
            ' Sorts each matched, log-read variable into a numeric or a text dictionary;
            ' calculated and other types go into neither. Unmatched variables are warned about,
            ' recorded, and, if compulsory, appended to ErrorMessage.
            For Each PerfVar As clPerfVariable In dcPerfVars.Values
                If Not arrNotFound.Contains(PerfVar.Name) Then
                    'Indicates the variable was found in the log file
                    If PerfVar.CalculationType = CalculatedPerfVarType.ReadInLog Then
                        If PerfVar.IsNumeric Or PerfVar.VariableType = PerfVarTypeEnum.Text Then
                            If PerfVar.IsNumeric = True Then
                                dcAllVars.Add(PerfVar.Name, PerfVar)
                            ElseIf PerfVar.VariableType = PerfVarTypeEnum.Text Then
                                dcAllVarsText.Add(PerfVar.Name, PerfVar)
                            End If
                        End If
                    End If
                Else
                    If PerfVar.LabelInLog = "" Then
                        If Not IsNothing(eh) Then
                            eh.Message("Performance variable " & PerfVar.Name & " could not be matched to a label in the log file.", clErrorHandling.MessageTypeEnum.Warning)
                        End If
                    Else
                        If Not IsNothing(eh) Then
                            eh.Message("The label """ & PerfVar.LabelInLog &
                                           """ of performance variable " & PerfVar.Name &
                                           " couldn't be found in the log file; will remove its name from the list of variables to correct for.", clErrorHandling.MessageTypeEnum.Warning)
                        End If
                    End If
                    arrMissingPerfVars.Add(PerfVar.Name)
                    'check if it is a compulsory variable
                    If MissingVarsForAnalysis.Contains(PerfVar.Name) Then
                        If PerfVar.LabelInLog <> "" Then
                            ErrorMessage &= vbNewLine & "Log does not contain mandatory variable with label " & Chr(34) & PerfVar.LabelInLog & Chr(34) & " (" & PerfVar.Name & ")"
                        Else
                            ErrorMessage &= vbNewLine & "Log does not contain mandatory variable " & PerfVar.Name & "."
                        End If
                    End If
                End If
            Next

            ' ErrorMessage is non-empty here only when a compulsory variable is missing. The full
            ' text is logged, but the stored message is cut to 200 characters plus "..." for
            ' display.
            If ErrorMessage <> "" Then	'if one of the compulsory variables (possibly from experiment) is missing
                If Not IsNothing(eh) Then eh.Message("Log file does not have all the variables required for analysis. " & ErrorMessage & vbNewLine & "Check labels in log and data setup file.", clErrorHandling.MessageTypeEnum.Warning)
                If ErrorMessage.Length > 200 Then
                    ErrorMessage = Mid(ErrorMessage, 1, 200) & "..."
                End If
                GoTo Finish
            End If

            ' Removing the missing variables now keeps later lookups such as
            ' dcPerfVars.ContainsKey and DataPoints.HasPerfVar from treating them as present.
            If arrMissingPerfVars.Count > 0 Then
                'remove performance variables not found in log file from the performance variable structure
                For Each missingvar As String In arrMissingPerfVars
                    dcPerfVars.Remove(missingvar)
                    DataPoints.RemovePerfVar(missingvar)
                Next
            End If

            ' intLastPos ends as the highest column index used by any numeric or text log
            ' variable. The row pass uses it to reject lines that are too short.
            Dim intLastPos As Integer = -1
            For Each PerfVar As clPerfVariable In dcAllVars.Values
                'Loop through the readin variables and update the highest position out of all variables found
                If PerfVar.CalculationType = CalculatedPerfVarType.ReadInLog Then
                    If PerfVar.PositionInLog > intLastPos Then intLastPos = PerfVar.PositionInLog
                End If
            Next
            If dcAllVarsText.Count > 0 Then
                For Each PerfVar As clPerfVariable In dcAllVarsText.Values
                    'Loop through the readin variables and update the highest position out of all variables found
                    If PerfVar.CalculationType = CalculatedPerfVarType.ReadInLog Then
                        If PerfVar.PositionInLog > intLastPos Then intLastPos = PerfVar.PositionInLog
                    End If
                Next
            End If

            'Remove from the data filter structure those variables that were not detected in the log file
            'The dataFilters structure is used by the flags to flag data based on minimum and maximum values for variables
            If Not IsNothing(dataFilters) Then
                If dataFilters.Length > 0 Then
                    Try
                        'Loop through the filters and remove those that do not have associated variables
                        Dim dataFilters_ = New clDataFilter(UBound(dataFilters)) {}
                        Dim intNum As Integer = -1
                        For j = 0 To UBound(dataFilters)
                            If dcPerfVars.ContainsKey(dataFilters(j).VariableName) Then
                                intNum += 1
                                dataFilters_(intNum) = dataFilters(j)
                            End If
                        Next
                        If intNum = -1 Then
                            dataFilters = Nothing
                        Else
                            ReDim Preserve dataFilters_(intNum)
                            dataFilters = dataFilters_
                        End If
                    Catch ex As Exception
                        dataFilters = Nothing
                    End Try
                End If
            End If

            If Not IsNothing(eh) Then eh.Message("Checking Log file (Step 2 of 3)", clErrorHandling.MessageTypeEnum.ExhaustivePerfModelInitialization)

            'Read the data lines of the log file
            Dim intNumLines As Integer = -1
            Dim lstLines As New List(Of String)
            ' File.ReadLines streams the file, so only kept lines are held in memory. Lines are
            ' kept only if they are non-empty, not just separators, have at least two separators,
            ' are not a repeated label line, and pass the "Boat" prefix filter when it is active.
            For Each strLine As String In File.ReadLines(strLogFileName)
                If intNumLines Mod 100 = 0 Then
                    Dim intPercent As Integer = Math.Min(CInt(100 * intNumLines / intNumLinesInFile), 100)
                    If Not IsNothing(eh) Then eh.Message("Reading log file, " & intPercent & "%...", clErrorHandling.MessageTypeEnum.WorkInProgress)
                    If Not IsNothing(eh) Then eh.SetProgressBarValue(intNumLines, intNumLinesInFile)
                End If
                'Drop blank lines, lines without enough separators and repeated label lines
                If strLine <> "" Then
                    If strLine.Replace(cLogFileConfig.FieldSeparator, "") <> "" Then
                        ' With a tab separator, for example, "12:00\t5.1" has one tab and is
                        ' dropped, while "12:00\t5.1\t3.2" has two and is kept.
                        If CountCharInString(strLine, cLogFileConfig.FieldSeparator) >= 2 Then
                            If Not strLine.Contains(strDateTime) Then
                                If Not FilterForBoatVarFromExpeditionLogs OrElse strLine.StartsWith("Boat") Then
                                    intNumLines += 1
                                    lstLines.Add(strLine)
                                    If intNumLines >= lstLines.Count Then Exit For
                                End If
                            End If
                        End If
                    End If
                End If
            Next

            Dim arrLogFile() As String = lstLines.ToArray
            ' intNumLines is still -1 when no line passed the filters. Otherwise it is the last
            ' index, so the ReDim below keeps all kept lines.
            If intNumLines = -1 Then
                ErrorMessage = "No data lines could be found in the log file."
                GoTo Finish
            End If
            ReDim Preserve arrLogFile(intNumLines)
            intNumLinesInFile = arrLogFile.Length
            If Not IsNothing(eh) Then eh.Message("Found " & intNumLinesInFile & " data lines in log.", clErrorHandling.MessageTypeEnum.ExhaustivePerfModelInitialization)
            If Not IsNothing(eh) Then eh.Message("Initializing data points", clErrorHandling.MessageTypeEnum.ExhaustivePerfModelInitialization)
            ' Sizes the store for the worst case of one point per kept line. The row pass fills
            ' indexes from 0, and the store is trimmed to the real count after the loop.
            DataPoints.InitializeDatapoints(arrLogFile.Count)

            'Initial read of the log file
            Dim NumPoints As Integer = -1
            Dim Text_DateFormat As String = ""
            Dim Num_RowsBadDate As Integer = 0
            ' Reset to zero by every row whose date parses, so only an unbroken run of more than
            ' 50 bad dates aborts the load.
            Dim Num_RowsRawDate As Integer = 0 'Consecutive rows processed with failed read of raw date
            Dim Num_RowsBeforeStart As Integer = 0
            Dim Num_RowsPassed As Integer = 0
            Dim Num_RowsAfterStop As Integer = 0
            Dim ConseqTimeJump5s As Integer = 0
            Dim Num_RowsGPSError As Integer = 0
            Dim Num_RowsGPSBlank As Integer = 0
            Dim Num_RowsGPSUnreasonable As Integer = 0
            Dim Num_RowsSpeedJump As Integer = 0
            ' Consecutive unreadable GPS rows. It is reset only when a GPS fix away from (0,0) is
            ' read.
            Dim ConseqGPSError As Integer = 0
            Dim Num_RowsSkipped As Integer = 0
            ' Consecutive rows dropped for missing compulsory values or failed numeric parsing. It
            ' is reset after a row's compulsory check passes, and 100 in a row aborts the load.
            Dim Num_ConseqSOGError As Integer = 0
            ' Time and position of the last accepted point, used for the duplicate-time test and
            ' the GPS jump test. They are updated only after a row passes every filter.
            Dim LastTime As Date = Nothing
            Dim LastTimeGPS As New PointLatLon(0, 0)
            Dim intNumFiltersForVariables() As Integer = Nothing
            Dim intNumOutOfBound() As Integer = Nothing
            If Not IsNothing(dataFilters) AndAlso dataFilters.Length > 0 Then
                ReDim intNumFiltersForVariables(UBound(dataFilters))
                ReDim intNumOutOfBound(UBound(dataFilters))
            End If
            ' Per-second GPS jump limits in longitude and latitude. -1 means they have not been
            ' set yet; they are computed once from the first plausible fix.
            Dim SpeedGPSJumpMaxE_ As Double = -1
            Dim SpeedGPSJumpMaxN_ As Double = -1
            ' The SOG/BSP filter stays on only when it was requested with a positive tolerance and
            ' the BSP variable is read directly from the log.
            If bBSP_SOGFilter AndAlso BSP_SOGTolerance > 0 AndAlso dcPerfVars.ContainsKey(clVariablesCommon.BSP_VariableName) Then
                bBSP_SOGFilter = dcPerfVars.Item(clVariablesCommon.BSP_VariableName).CalculationType = CalculatedPerfVarType.ReadInLog
            Else
                bBSP_SOGFilter = False
            End If
            Dim CountdownData As Dictionary(Of Date, String) = New Dictionary(Of Date, String)
            If IsNothing(Calibration) Then
                Calibration = New clCalibration
            End If
            ' Prunes calibration steps before the row pass. A step is dropped if its variable is
            ' not in the model or its Initialize call fails, and calibs becomes Nothing if no step
            ' survives.
            If Calibration.HasCalibs Then
                Dim calibs2 As New List(Of clCalibrationStep)
                For jcalib = 0 To UBound(Calibration.calibs)
                    If Not dcPerfVars.ContainsKey(Calibration.calibs(jcalib).VarName) Then
                        If Not IsNothing(eh) Then eh.Message("Calibration Step for variable " & Calibration.calibs(jcalib).VarName & " has no matching variable in the model: it is being removed.", clErrorHandling.MessageTypeEnum.Warning)
                    Else
                        strErrMessage = ""
                        If Not Calibration.calibs(jcalib).Initialize(strErrMessage) Then
                            If Not IsNothing(eh) Then eh.Message("Calibration Step for variable " & Calibration.calibs(jcalib).VarName & " could not be initialised: " & strErrMessage & " - Removing.", clErrorHandling.MessageTypeEnum.Warning)
                        Else
                            calibs2.Add(Calibration.calibs(jcalib))
                        End If
                    End If
                Next
                If calibs2.Count > 0 Then
                    Calibration.calibs = calibs2.ToArray
                Else
                    Calibration.calibs = Nothing
                End If
            End If

            ' For each kept line: parse the date, apply the time bounds and exclusion windows,
            ' reject duplicate times and bad GPS, then store the point, calibrate, normalize and
            ' round it, and run the SOG and range filters. A rejected row after the point is
            ' stored is rolled back by decrementing NumPoints, so its slot is overwritten by the
            ' next accepted row.
            For NumLine = 0 To UBound(arrLogFile)
                'This Loop initializes the NumPoints parameters.
                'A Number of Condition can lead to a rejection of the Line

                'First, update the progress bar every 100 lines
                If NumLine Mod 100 = 0 Then
                    Dim intPercent As Integer = Math.Min(CInt(100 * NumLine / intNumLinesInFile), 100)
                    If Not IsNothing(eh) Then eh.Message("Processing file, " & intPercent & "%...", clErrorHandling.MessageTypeEnum.WorkInProgress)
                    If Not IsNothing(eh) Then eh.SetProgressBarValue(NumLine + 1, intNumLinesInFile)
                End If

                Dim Line As String = arrLogFile(NumLine)
                Dim Value() As String = Split(Line, cLogFileConfig.FieldSeparator)

                ' Lines whose field count is below intLastPos are skipped before any field is
                ' indexed.
                If Value.Length < intLastPos Then
                    If Not IsNothing(eh) Then eh.Message("Line with insufficient data skipped: " & Line, clErrorHandling.MessageTypeEnum.ErrorsOnly)
                    Continue For
                End If

                ' The date format is detected once, from the first line that reaches this point,
                ' and reused for every later line.
                If Text_DateFormat = "" Then
                    Text_DateFormat = DetectDateFormat(Value(pos_date), cLogFileConfig.bDateTimeInSameField, cLogFileConfig.bDateTimeExpedition, cLogFileConfig.bDateTimeBravo, cLogFileConfig.bAmericanDate)
                    If Not IsNothing(eh) Then eh.Message("Detected date format: " & Text_DateFormat & "", clErrorHandling.MessageTypeEnum.ErrorsOnly)
                End If

                strErrMessage = ""
                Dim dtRawValue As Date = DataPoints.GetDateTimeFromArray(Value, cLogFileConfig.bDateTimeInSameField, pos_date, pos_time, Text_DateFormat, strErrMessage)
                ' An unparsable date comes back as Nothing. Such rows are counted both in the
                ' total and in the consecutive counter that can end the load.
                If dtRawValue = Nothing Then
                    Num_RowsBadDate += 1
                    Num_RowsRawDate += 1
                    If Not IsNothing(eh) Then eh.Message("Couldn't read date in log in line - Dropped line: " & Line, clErrorHandling.MessageTypeEnum.ErrorsOnly)
                    If Num_RowsRawDate > 50 AndAlso Not IsNothing(eh) Then
                        ErrorMessage = "Check Setup file: date/time could not be read more than 50 consecutive times at line #" & NumLine & " " & "at time " & dtRawValue.ToString("dd/MM/yyy HH:mm:ss") & "."
                        GoTo Finish
                    End If
                    Continue For
                End If

                dtRawValue = RoundMillisec(dtRawValue, 1000) 'Round Millisecond to 0
                Num_RowsRawDate = 0
                If intTimeShiftSeconds <> 0 Then dtRawValue = dtRawValue.AddSeconds(intTimeShiftSeconds)
                If DayStart <> Nothing AndAlso dtRawValue < DayStart Then
                    'Date out of bounds
                    Num_RowsBeforeStart += 1
                    GoTo ContinueNextLine
                End If
                ' Rows are assumed to be in time order. The first row after DayStop ends the pass,
                ' and the remaining rows are counted as after-stop: for 1000 kept lines stopping
                ' at index 700, that is 999 - 700 = 299 rows.
                If DayStop <> Nothing AndAlso dtRawValue > DayStop Then
                    'Through this case it is assumed that we have already loaded all the data points
                    'Can break out of the loop here
                    Num_RowsAfterStop = UBound(arrLogFile) - NumLine
                    Exit For
                End If
                If Not IsNothing(dtStarts) Then
                    Dim mk As Integer
                    For mk = 0 To UBound(dtStarts)
                        Try
                            ' Both window bounds are inclusive. The dtStops array must have at
                            ' least as many entries as dtStarts.
                            If dtRawValue >= dtStarts(mk) And dtRawValue <= dtStops(mk) Then
                                Num_RowsPassed += 1 : GoTo ContinueNextLine
                            End If
                        Catch ex As Exception
                            Stop
                        End Try
                    Next
                End If

                'New test for jump in time during data logging
                Dim intLastTimeJump As Integer = 1
                If LastTime <> Nothing Then
                    ' Ticks are divided by 10,000 to get milliseconds and then by 1,000 to get
                    ' seconds, rounded into an Integer. For example, a 2-second gap is 20,000,000
                    ' ticks, giving 2000 ms and then 2.
                    intLastTimeJump = (((dtRawValue.Ticks - LastTime.Ticks) / 10000) / 1000)

                    ' A gap of at most one second that stays within the same clock second is
                    ' treated as zero. Rows with zero or negative gaps count as time-series issues
                    ' and are skipped.
                    If intLastTimeJump <= 1 And dtRawValue.Second = LastTime.Second Then intLastTimeJump = 0
                    If intLastTimeJump <= 0 Then
                        'Duplicate time measured
                        ConseqTimeJump5s += 1
                        Continue For
                    End If
                End If

                'Skip line
                strErrMessage = ""
                ' GPS cells are checked for blanks first, so an empty cell counts as missing GPS
                ' rather than as a GPS read error.
                If cLogFileConfig.bGPSLatLonInSameField Then
                    If Value(cLogFileConfig.pvGPSPos.PositionInLog) = "" Then
                        Num_RowsGPSBlank += 1 : Continue For
                    End If
                Else
                    If cLogFileConfig.bGPSLatLonInSameField = False AndAlso (Value(cLogFileConfig.pvGPSLat.PositionInLog) = "" Or Value(cLogFileConfig.pvGPSLon.PositionInLog) = "") Then
                        Num_RowsGPSBlank += 1 : Continue For
                    End If
                End If

                Dim ptGPSVals As PointLatLon = DataPoints.GetGPSFromArray(Value, cLogFileConfig.bGPSLatLonInSameField, cLogFileConfig.GPSFormatDDMM,
                                                                          cLogFileConfig.pvGPSPos, cLogFileConfig.pvGPSLat, cLogFileConfig.pvGPSLon, strErrMessage)
                ' An empty point means GPS parsing failed. Such rows are skipped, and reaching
                ' MaxNumConsecutiveGPSErrors in a row aborts the load with the line and time in
                ' ErrorMessage.
                If ptGPSVals.IsEmpty Then
                    'GPS error
                    If Not IsNothing(eh) Then eh.Message("Could not read GPS position from log file: " & Line, clErrorHandling.MessageTypeEnum.ErrorsOnly)
                    Num_RowsGPSError += 1
                    ConseqGPSError += 1
                    If ConseqGPSError >= MaxNumConsecutiveGPSErrors Then
                        ErrorMessage = MaxNumConsecutiveGPSErrors & " consecutive GPS errors after line " & NumLine & " " & "at time " & dtRawValue.ToString("dd/MM/yyy HH:mm:ss") & "."
                        GoTo Finish
                    End If
                    Continue For
                End If

                ' A fix within 0.1 of (0,0) in both coordinates is counted as unreasonable and
                ' falls through without creating a point. The consecutive-error counter is left as
                ' it is.
                If Math.Abs(ptGPSVals.Lon) < 0.1 And Math.Abs(ptGPSVals.Lat) < 0.1 Then
                    'GPS error, but we have set the tolerance for that such that error are rare: we do not reset the counter
                    Num_RowsGPSUnreasonable += 1
                Else
                    'GPS signal received: we reset the counter
                    ConseqGPSError = 0
                    'Unwrap the longitude (if we are close to 180/-180)
                    ptGPSVals.Lon = Angles.Angle180(ptGPSVals.Lon)
                    ptGPSVals.Lat = Angles.Angle180(ptGPSVals.Lat)

                    ' The limits come from the coordinate change of a 100-unit move east (bearing
                    ' 90) and north (bearing 0) from the first fix, divided by 3600 to give a
                    ' per-second allowance. That allowance is multiplied by the elapsed seconds
                    ' below.
                    If SpeedGPSJumpMaxE_ = -1 Then
                        'Initialize maximum change in GPS values considered possible
                        'to flag errors in the GPS lat and log readings
                        Dim gpsMax As Double() = AddRangeBearingRadToPoint(ptGPSVals.Lat, ptGPSVals.Lon, 100, 90)
                        SpeedGPSJumpMaxE_ = Math.Abs(ptGPSVals.Lon - gpsMax(1)) / 3600
                        gpsMax = AddRangeBearingRadToPoint(ptGPSVals.Lat, ptGPSVals.Lon, 100, 0)
                        SpeedGPSJumpMaxN_ = Math.Abs(ptGPSVals.Lat - gpsMax(0)) / 3600
                    End If
                    ' The jump test starts once a previous accepted fix exists. The (0,0) start
                    ' value of LastTimeGPS means no previous fix.
                    If Not LastTimeGPS.Lat = 0 And Not LastTimeGPS.Lon = 0 Then
                        'Check if jump is in longitude OR LATITUDE
                        If (Math.Abs(LastTimeGPS.Lon - ptGPSVals.Lon) > SpeedGPSJumpMaxE_ * intLastTimeJump) _
                            And (Math.Abs(LastTimeGPS.Lon - ptGPSVals.Lon) < 178) _
                            OrElse (Math.Abs(LastTimeGPS.Lat - ptGPSVals.Lat) > SpeedGPSJumpMaxN_ * intLastTimeJump) Then
                            'Boat is unrealistically fast after the GPS difference correction
                            Num_RowsSpeedJump += 1
                            If Not IsNothing(eh) Then eh.Message("Possibly bad GPS reading: " & Line, clErrorHandling.MessageTypeEnum.ErrorsOnly)
                            Continue For
                        End If
                    End If

                    'Increment with number of data points
                    If Not DataPoints.HasPointAtDate(dtRawValue) Then
                        NumPoints += 1
                        DataPoints.InitializeDatapoint(NumPoints, dtRawValue)
                        DataPoints.GPS_N(NumPoints) = ptGPSVals.Lat
                        DataPoints.GPS_E(NumPoints) = ptGPSVals.Lon

                        ' Fills the numeric variables from their mapped columns. A False return
                        ' means the row could not be read and is rolled back below.
                        If DataPoints.FillPerformanceScalarValuesFromArray(NumPoints, Value, dcAllVars, strErrMessage) Then
                            'Check for Nan values in compulsory variables
                            If Not IsNothing(MissingVarsForAnalysis) Then
                                If MissingVarsForAnalysis.Count > 0 Then
                                    For Each varName As String In MissingVarsForAnalysis
                                        If DataPoints.IsNan(NumPoints, varName) Then
                                            'compulsory variable missing
                                            If Not IsNothing(eh) Then eh.Message("Skipped point at time " & DataPoints.DateTime(NumPoints).ToString("dd/MM/yyy HH:mm:ss") & ": " & "compulsory variable " & varName & " could not initialised at line:" & Line, clErrorHandling.MessageTypeEnum.ErrorsOnly)
                                            ' The row is rolled back by decrementing NumPoints so
                                            ' the next accepted row reuses the slot. Once 100
                                            ' consecutive rows are dropped, the load is aborted
                                            ' instead.
                                            Num_RowsSkipped += 1
                                            Num_ConseqSOGError += 1
                                            If Num_ConseqSOGError < 100 Then
                                                NumPoints -= 1
                                                GoTo ContinueNextLine
                                            End If
                                            ErrorMessage = "100 consecutive points (or too many points) were skipped in row #" & NumLine & " " & "at time " & dtRawValue.ToString("dd/MM/yyy HH:mm:ss") & "."
                                            GoTo Finish
                                        End If
                                    Next
                                End If
                            End If
                            Num_ConseqSOGError = 0

                            'Compute the TWA
                            DataPoints.Value(NumPoints, clVariablesCommon.TWA_VariableName) = Angles.Angle180(DataPoints.TWA(NumPoints))

                            'Correct angle variables with offset
                            If Calibration.HasCalibs Then
                                ' Steps run in array order on the current point. A step is skipped
                                ' when its condition or time filter fails, or when it depends on
                                ' heel and no heel column was read. Its result is added to or
                                ' multiplied into the variable only if the variable is not NaN,
                                ' and the result is then rewrapped to the variable's angle range.
                                For k = 0 To UBound(Calibration.calibs)
                                    'Add Condition Check for the Application of the Calibration Step
                                    If Calibration.calibs(k).HasCondition AndAlso Not Calibration.calibs(k).ConditionCheck(DataPoints, NumPoints) Then
                                        Continue For
                                    End If
                                    If Calibration.calibs(k).HasTimeFilter Then
                                        If Calibration.calibs(k).IsInTimeFilter(DataPoints.DateTime(NumPoints)) = False Then
                                            'date out of bounds
                                            Continue For
                                        End If
                                    End If
                                    Dim strVarName As String = Calibration.calibs(k).VarName
                                    Dim callib As Double
                                    If Calibration.calibs(k).FunctionOf = clCalibrationStep.FunctionOfEnum.TWA Then
                                        callib = Calibration.calibs(k).Eval(DataPoints.TWA(NumPoints))
                                    ElseIf Calibration.calibs(k).FunctionOf = clCalibrationStep.FunctionOfEnum.logHEEL AndAlso
                                        dcAllVars.ContainsKey(clVariablesCommon.HEEL_VariableName) Then  'Heel-based calibration; activated if logHeel has a calibration curve set in the water log
                                        callib = Calibration.calibs(k).Eval(DataPoints.Value(NumPoints, clVariablesCommon.HEEL_VariableName))
                                    ElseIf Calibration.calibs(k).FunctionOf = clCalibrationStep.FunctionOfEnum.Itself Then
                                        callib = Calibration.calibs(k).Eval(DataPoints.Value(NumPoints, strVarName))
                                    Else
                                        Continue For
                                    End If
                                    If Not DataPoints.IsNan(NumPoints, strVarName) Then
                                        Select Case Calibration.calibs(k).OperationType
                                            Case clCalibrationStep.OperationTypeEnum.Add
                                                DataPoints.Value(NumPoints, strVarName) += callib
                                            Case clCalibrationStep.OperationTypeEnum.Multiply
                                                DataPoints.Value(NumPoints, strVarName) *= callib
                                        End Select
                                        'apply angle constraints to var calibration
                                        If dcPerfVars(strVarName).VariableType = PerfVarTypeEnum.Angle180 Then
                                            DataPoints.Value(NumPoints, strVarName) = Angles.Angle180(DataPoints.Value(NumPoints, strVarName))
                                        ElseIf dcPerfVars(strVarName).VariableType = PerfVarTypeEnum.Angle360 Then
                                            DataPoints.Value(NumPoints, strVarName) = Angles.Angle360(DataPoints.Value(NumPoints, strVarName))
                                        End If
                                    End If
                                Next
                            End If

                            'Recalc TWA
                            DataPoints.Value(NumPoints, clVariablesCommon.TWA_VariableName) = Angles.Angle180(Misc.MathRound(DataPoints.Value(NumPoints, clVariablesCommon.TWA_VariableName), 1))
                            Dim fTWA As Double = DataPoints.Value(NumPoints, clVariablesCommon.TWA_VariableName)

                            ' TWD is rebuilt as TWA + CTW wrapped to [0, 360). For example, a TWA
                            ' of -40 and a CTW of 20 give -20, which wraps to 340.
                            If Calibration.Options.RecomputeTWD Then
                                'Recompute the TWD from the corrected TWA
                                DataPoints.Value(NumPoints, clVariablesCommon.TWD_VariableName) = Angles.Angle360(Misc.MathRound(DataPoints.Value(NumPoints, clVariablesCommon.TWA_VariableName) + DataPoints.Value(NumPoints, clVariablesCommon.CTW_VariableName), 1))
                            End If

                            'Round all variables to nTh decimal place
                            For Each PerfVar As clPerfVariable In dcAllVars.Values
                                If PerfVar.Name <> clVariablesCommon.TWA_VariableName Then
                                    'TWA is left out from this routine - it has already been corrected and rounded before
                                    Dim fValue As Double = DataPoints.Value(NumPoints, PerfVar.Name)
                                    If Not Double.IsNaN(fValue) Then
                                        'invert sign if called for
                                        If PerfVar.InvertSign Then fValue = -fValue
                                        If PerfVar.SignDependsOnTack Then
                                            If fTWA < 0 Then 'TWA
                                                fValue = -fValue
                                            End If
                                        End If
                                        'Apply correct Angle constrain to variable
                                        If PerfVar.VariableType = PerfVarTypeEnum.Angle180 Then
                                            ' Angle180 values are kept in (-180, 180] and Angle360
                                            ' values in [0, 360). Values already in range skip the
                                            ' wrap call.
                                            If fValue > 180 Or fValue <= -180 Then
                                                fValue = Angles.Angle180(fValue)
                                            End If
                                        ElseIf PerfVar.VariableType = PerfVarTypeEnum.Angle360 Then
                                            If fValue >= 360 Or fValue < 0 Then
                                                fValue = Angles.Angle360(fValue)
                                            End If
                                        End If
                                        DataPoints.Value(NumPoints, PerfVar.Name) = MathRound(fValue, PerfVar.Decimals)
                                    End If
                                End If
                            Next
                        Else
                            'empty line: error in the data reading
                            If Not IsNothing(eh) Then eh.Message("Suspect empty line in data: " & strErrMessage & ": " & Line, clErrorHandling.MessageTypeEnum.ErrorsOnly)
                            Num_RowsSkipped += 1
                            Num_ConseqSOGError += 1
                            ' Rows that fail numeric parsing share the consecutive-skip counter
                            ' with the compulsory-variable check, so 100 failures of either kind
                            ' in a row abort the load.
                            If Num_ConseqSOGError < 100 Then NumPoints -= 1 : Continue For

                            ErrorMessage = "100 consecutive points (or too many points) were skipped in row #" & NumLine & " " & "at time " & dtRawValue.ToString("dd/MM/yyy HH:mm:ss") & "."
                            GoTo Finish
                        End If

                        If dcAllVarsText.Count > 0 Then
                            ' A failure to read text variables is only logged. The point is kept
                            ' with whatever text values were read.
                            If Not DataPoints.FillPerformanceTextValuesFromArray(NumPoints, Value, dcAllVarsText, strErrMessage) Then
                                If Not IsNothing(eh) Then eh.Message("Error in " & strErrMessage & ": " & Line, clErrorHandling.MessageTypeEnum.ErrorsOnly)
                            End If
                        End If

                        'set countdown to be empty if countdown variables are missing
                        If cLogFileConfig.HasCountdown Then
                            ' In day-fraction format, the value is multiplied by 24 × 3600 to get
                            ' seconds. For example, 0.0034722 × 86400 is about 300, which is
                            ' rounded and formatted as minutes and seconds. Non-numeric cells are
                            ' ignored.
                            If bFormatHourInTenthDays Then
                                If modUtilities.IsNumeric(Value(pos_countdown)) Then
                                    Try
                                        ' An existing entry for the same time is removed first, so
                                        ' the last row for a timestamp wins and Add does not throw
                                        ' on a duplicate key.
                                        If CountdownData.ContainsKey(dtRawValue) Then CountdownData.Remove(dtRawValue)
                                        Dim str As String = SecondsToMinuteSecondsString(Misc.MathRound(CDbl(Value(pos_countdown)) * 24 * 3600, 0))
                                        CountdownData.Add(dtRawValue, str)
                                    Catch ex As Exception

                                    End Try
                                End If
                            ElseIf pos_countdownmark > -1 Then
                                If CountdownData.ContainsKey(dtRawValue) Then CountdownData.Remove(dtRawValue)
                                ' With a separate mark column, the stored string is the countdown
                                ' cell, then ":", then the mark cell.
                                CountdownData.Add(dtRawValue, Value(pos_countdown) & ":" & Value(pos_countdownmark))
                            Else
                                If CountdownData.ContainsKey(dtRawValue) Then CountdownData.Remove(dtRawValue)
                                CountdownData.Add(dtRawValue, Value(pos_countdown))
                            End If
                        End If

                        If bBSP_SOGFilter Then
                            ' A point whose SOG and BSP differ by at least the tolerance is rolled
                            ' back and counted in intNumSOGError.
                            If Math.Abs(DataPoints.Value(NumPoints, clVariablesCommon.SOG_VariableName) - DataPoints.Value(NumPoints, clVariablesCommon.BSP_VariableName)) >= BSP_SOGTolerance Then
                                'difference of speed over ground and speed through water is larger than the tolerance
                                intNumSOGError += 1
                                NumPoints -= 1
                                Continue For
                            End If
                        End If

                        ' DeleteLine rules roll back the point and count NaN or below-Min values
                        ' in intNumFiltersForVariables and above-Max values in intNumOutOfBound.
                        ' Flag-only rules just set an out-of-range value to NaN and keep the
                        ' point.
                        If dataFilters IsNot Nothing Then
                            For i = 0 To UBound(dataFilters)
                                If DataPoints.HasPerfVar(dataFilters(i).VariableName) Then
                                    Dim dvalue As Double = DataPoints.Value(NumPoints, dataFilters(i).VariableName)
                                    If dataFilters(i).DeleteLine Then
                                        'Filter used to exclude bad records outside minima/maxima for Variables
                                        If Double.IsNaN(dvalue) Then
                                            intNumFiltersForVariables(i) += 1
                                            NumPoints -= 1
                                            GoTo ContinueNextLine
                                        ElseIf dvalue < dataFilters(i).Min Then
                                            intNumFiltersForVariables(i) += 1
                                            NumPoints -= 1
                                            GoTo ContinueNextLine
                                        ElseIf dvalue > dataFilters(i).Max Then
                                            intNumOutOfBound(i) += 1
                                            NumPoints -= 1
                                            GoTo ContinueNextLine
                                        End If
                                    Else
                                        'Filter used to flag data values outside a given range
                                        If Not Double.IsNaN(dvalue) Then
                                            If dvalue < dataFilters(i).Min Or dvalue > dataFilters(i).Max Then
                                                DataPoints.Value(NumPoints, dataFilters(i).VariableName) = Double.NaN
                                            End If
                                        End If
                                    End If
                                End If
                            Next
                        End If

                        ' Only points that passed every filter become the reference for the next
                        ' row's duplicate-time and GPS jump tests.
                        LastTime = dtRawValue
                        LastTimeGPS = New PointLatLon(ptGPSVals.Lat, ptGPSVals.Lon)

                    End If
                End If
ContinueNextLine:
            Next 'End each rows in the array

            ' NumPoints is the index of the last stored point, so -1 means nothing was stored.
            ' Passing it to RedimDatapoints trims the store to NumPoints + 1 points.
            If NumPoints = -1 Then
                ErrorMessage = "Error reading the log file to the array.  No suitable data was returned."
                GoTo Finish
            End If
            If NumPoints >= 0 Then
                DataPoints.RedimDatapoints(NumPoints)
            End If

            If Not IsNothing(eh) Then eh.Clear(clErrorHandling.MessageTypeEnum.TextBox)

            Dim intNumMissingLines As Integer = -1
            Dim NumInterpolated As Integer = 0
            If bInterpolateMissingLines AndAlso intRawDataFreqSeconds > 0 AndAlso intInterpolateMissingLinesSeconds * 2 > intRawDataFreqSeconds Then
                'run routine for identifying missing lines and interpolate values to fill the missing lines (e.g., when the data frequency is 30 sec and there are occasionally one or several line missing)
                'only interpolate missing lines if number of interpolated lines is 2+
                If Not IsNothing(eh) Then eh.Message("Interpolating missing lines", clErrorHandling.MessageTypeEnum.ExhaustivePerfModelInitialization)
                ' The For upper bound is evaluated once, so points appended during interpolation
                ' are not revisited. Only gaps longer than the raw frequency and no longer than
                ' the interpolation limit are filled.
                For NumLine = 0 To DataPoints.NumDataPoints - 2
                    If NumLine Mod 100 = 0 Then
                        Dim intPercent As Integer = Math.Min(CInt(100 * NumLine / DataPoints.NumDataPoints), 100)
                        If Not IsNothing(eh) Then eh.Message("Interpolating missing lines in file, " & intPercent & "%...", clErrorHandling.MessageTypeEnum.WorkInProgress)
                        If Not IsNothing(eh) Then eh.SetProgressBarValue(NumLine + 1, DataPoints.NumDataPoints)
                    End If
                    Dim intTimeDifference As Integer = DateDiff(DateInterval.Second, DataPoints.DateTime(NumLine), DataPoints.DateTime(NumLine + 1)) 'Number of seconds between the current and the consecutive data reading
                    If intTimeDifference > intRawDataFreqSeconds AndAlso intTimeDifference <= intInterpolateMissingLinesSeconds Then
                        'intTimeDifference must be between intRawDataFreqSeconds and intInterpolateMissingLinesSeconds for interpolation to be performed
                        Dim dtNext As Date = DataPoints.DateTime(NumLine)
                        Dim dtNextLine As Date = dtNext.AddSeconds(intRawDataFreqSeconds)

                        ' Times are compared after formatting with DateFormatStrings2, so new
                        ' timestamps are added at the frequency step until they reach the next
                        ' real point. For example, with a 10-second frequency, points at 12:00:00
                        ' and 12:00:30 get 12:00:10 and 12:00:20.
                        Do While CDate(dtNextLine.ToString(DateFormatStrings2)) < CDate(DataPoints.DateTime(NumLine + 1).ToString(DateFormatStrings2))
                            If intNumMissingLines = -1 Then
                                intNumMissingLines = 1
                            Else
                                intNumMissingLines += 1
                            End If
                            'interpolate data and fill in one row at a time below
                            Dim p As Integer = DataPoints.NumDataPoints
                            DataPoints.RedimDatapoints(p)
                            DataPoints.InitializeDatapoint(p, dtNextLine)
                            Dim strError As String = ""
                            ' The two weights passed are the seconds from the new time to the
                            ' following point and the seconds from the previous point to the new
                            ' time. For 12:00:10 between 12:00:00 and 12:00:30, these are 20 and
                            ' 10.
                            If DataPoints.InteroplatePoint(p, NumLine, DateDiff(DateInterval.Second, dtNextLine, DataPoints.DateTime(NumLine + 1)),
                                                               NumLine + 1, DateDiff(DateInterval.Second, DataPoints.DateTime(NumLine), dtNextLine),
                                                               dcAllVars, strError) = False Then
                                ' NumInterpolated counts failed interpolations: the appended slot
                                ' is removed again and the success count is decremented.
                                NumInterpolated += 1
                                intNumMissingLines -= 1
                                DataPoints.RedimDatapoints(p - 1)
                                If Not IsNothing(eh) Then eh.Message(strError, clErrorHandling.MessageTypeEnum.ErrorsOnly)
                            End If
                            dtNextLine = dtNextLine.AddSeconds(intRawDataFreqSeconds)
                        Loop
                    End If
                Next

                If intNumMissingLines > 0 Then
                    DataPoints.ReorderDatapointsFast()
                End If
                If Not IsNothing(eh) Then eh.Clear(clErrorHandling.MessageTypeEnum.TextBox)
            End If

            If cLogFileConfig.HasCountdown AndAlso CountdownData.Count > 0 Then
                'align countdown data with the datapoints
                For mt = 0 To DataPoints.NumDataPoints - 1
                    If CountdownData.ContainsKey(DataPoints.DateTime(mt)) Then
                        DataPoints.Countdown(mt) = CountdownData(DataPoints.DateTime(mt))
                    Else
                        DataPoints.Countdown(mt) = ""
                    End If
                Next
            End If
            If dcAllVarsText.Count > 0 Then
                'code to reintroduce logging state into the performance variable description field
                For Each varname As String In dcAllVarsText.Keys
                    Dim arrLevels As List(Of String) = New List(Of String)
                    For mt = 0 To DataPoints.NumDataPoints - 1
                        If Not arrLevels.Contains(DataPoints.Value(mt, varname).ToString) Then arrLevels.Add(DataPoints.Value(mt, varname).ToString)
                    Next
                    arrLevels.Sort()
                    If arrLevels.Contains("") Then arrLevels.Remove("")
                    If arrLevels.Contains("undef") Then
                        Dim blnlvlremoved As Boolean = arrLevels.Remove("undef")
                        arrLevels.Insert(0, "undef")
                    End If
                    dcPerfVars(varname).CalculationFormula = String.Format("{0}", String.Join(", ", arrLevels))
                Next
            End If
            If Not IsNothing(eh) Then eh.Message("Finished Reading Log File", clErrorHandling.MessageTypeEnum.Warning)
            ' Each rejection total is reported against the number of kept data lines, not the raw
            ' file line count.
            If Not IsNothing(eh) AndAlso Num_RowsBeforeStart > 0 Then eh.Message(Num_RowsBeforeStart & " out of " & arrLogFile.Length & " lines had to be ignored because they were logged before the start time.", clErrorHandling.MessageTypeEnum.Warning)
            If Not IsNothing(eh) AndAlso Num_RowsAfterStop > 0 Then eh.Message(Num_RowsAfterStop & " out of " & arrLogFile.Length & " lines had to be ignored because they were logged after the stop time.", clErrorHandling.MessageTypeEnum.Warning)
            If Not IsNothing(eh) AndAlso Num_RowsPassed > 0 Then eh.Message(Num_RowsPassed & " out of " & arrLogFile.Length & " lines had to be ignored due to setup restrictions.", clErrorHandling.MessageTypeEnum.Warning)
            If Not IsNothing(eh) AndAlso Num_RowsBadDate > 0 Then eh.Message(Num_RowsBadDate & " out of " & arrLogFile.Length & " lines had to be ignored due to date/time issues.", clErrorHandling.MessageTypeEnum.Warning)
            If Not IsNothing(eh) AndAlso ConseqTimeJump5s > 0 Then eh.Message(ConseqTimeJump5s & " out of " & arrLogFile.Length & " lines had to be ignored due to time series issues.", clErrorHandling.MessageTypeEnum.Warning)
            If Not IsNothing(eh) AndAlso Num_RowsGPSBlank > 0 Then eh.Message(Num_RowsGPSBlank & " out of " & arrLogFile.Length & " lines had to be ignored due to missing GPS values.", clErrorHandling.MessageTypeEnum.Warning)
            If Not IsNothing(eh) AndAlso Num_RowsGPSError > 0 Then eh.Message(Num_RowsGPSError & " out of " & arrLogFile.Length & " lines had to be ignored due to GPS reading errors.", clErrorHandling.MessageTypeEnum.Warning)
            If Not IsNothing(eh) AndAlso Num_RowsGPSUnreasonable > 0 Then eh.Message(Num_RowsGPSUnreasonable & " out of " & arrLogFile.Length & " lines had to be ignored due to unreasonable GPS values during log time.", clErrorHandling.MessageTypeEnum.Warning)
            If Not IsNothing(eh) AndAlso Num_RowsSpeedJump > 0 Then eh.Message(Num_RowsSpeedJump & " out of " & arrLogFile.Length & " lines had to be ignored due to problem in the boat speed verification (GPS positions).", clErrorHandling.MessageTypeEnum.Warning)
            If Not IsNothing(eh) AndAlso Num_RowsSkipped > 0 Then eh.Message(Num_RowsSkipped & " out of " & arrLogFile.Length & " lines had to be ignored due to missing or unreadable values.", clErrorHandling.MessageTypeEnum.Warning)
            If bBSP_SOGFilter Then
                If Not IsNothing(eh) Then eh.Message(intNumSOGError & " out of " & arrLogFile.Length & " lines were skipped because difference of SOG and SpdWater > " & BSP_SOGTolerance & ".", clErrorHandling.MessageTypeEnum.Warning)
            End If

            If Not IsNothing(dataFilters) Then
                For jj = 0 To UBound(dataFilters)
                    If intNumFiltersForVariables(jj) > 0 Then
                        If Not IsNothing(eh) Then eh.Message(intNumFiltersForVariables(jj) & " out of " & arrLogFile.Length & " lines had to be skipped because " & dataFilters(jj).VariableName & " < " & dataFilters(jj).Min, clErrorHandling.MessageTypeEnum.Warning)
                    End If
                    If intNumOutOfBound(jj) > 0 Then
                        If Not IsNothing(eh) Then eh.Message(intNumOutOfBound(jj) & " out of " & arrLogFile.Length & " lines had to be skipped because " & dataFilters(jj).VariableName & " > " & dataFilters(jj).Max, clErrorHandling.MessageTypeEnum.Warning)
                    End If
                Next
            End If

            ' NumPoints + 1 counts points stored by the row pass. Interpolated points are reported
            ' separately below.
            If Not IsNothing(eh) Then eh.Message((NumPoints + 1).ToString & " out of " & arrLogFile.Length & " data points were imported from the log", clErrorHandling.MessageTypeEnum.Warning)
            If Not IsNothing(eh) AndAlso intNumMissingLines > 0 Then
                eh.Message(intNumMissingLines & " missing lines interpolated in log file.", clErrorHandling.MessageTypeEnum.Warning)
                eh.Message(NumInterpolated & " lines could not be interpolated.", clErrorHandling.MessageTypeEnum.Warning)
            End If

            If NumPoints = -1 Then
                If Not IsNothing(eh) Then eh.Message("Problem reading points in log file: no data points returned.", clErrorHandling.MessageTypeEnum.ModelCreationFailed)
            Else
                'Return Value and Finish (Normal Exit of Sub)
                If Not IsNothing(eh) Then eh.SetProgressBarValue(100, 100)
                If Not IsNothing(eh) Then eh.Message("Log Data Loaded", clErrorHandling.MessageTypeEnum.ExhaustivePerfModelInitialization)

                ' Success path: Done(True) is raised and the method exits before the Finish block,
                ' so the filled data points are kept.
                RaiseEvent Done(True)
                IsRunning = False
                Exit Sub
            End If

' Every failure path converges here. The partly filled data points are reset, IsRunning is
' cleared, and Done(False) is raised; ErrorMessage is still available through GetResults.
Finish:
            DataPoints.Reset()
            IsRunning = False
            RaiseEvent Done(False)
        End Sub

        ''' <summary>
        ''' Hands back the instance's missing-variable list itself, not a copy, along with
        ''' ErrorMessage. It is meant to be called after Done has been raised.
        ''' </summary>
        Public Sub GetResults(ByRef arrMissingPerfVars_ As List(Of String), ByRef err As String)
            arrMissingPerfVars_ = arrMissingPerfVars
            err = ErrorMessage
        End Sub

        ''' <summary>
        ''' Two passes over the header. The first matches the date/time and GPS labels exactly,
        ''' case-sensitive, and stores their positions on cLogConfig, so a repeated label ends at
        ''' its last column. The second matches every variable that is neither manual nor calculated
        ''' case-insensitively at the first matching column and lists unmatched names in arrMissing.
        ''' An exception makes the function return the Boolean default, False, with msgErr left
        ''' empty.
        ''' </summary>
        Public Function MapPerfVariablesFromLogLabels(ByVal strLabels() As String,
                                                      ByRef cLogConfig As clPerfVarSettings,
                                                      ByVal dcPerfVars_ As Dictionary(Of String, clPerfVariable),
                                                      ByRef arrMissing As List(Of String),
                                                      ByRef msgErr As String) As Boolean
            Dim boolFnRes As Boolean = True
            Try
                boolFnRes = True
                msgErr = ""
                arrMissing = New List(Of String)
                Dim i As Integer
                'Check if Date/Time can be found
                Dim dtdetected As Boolean = False
                Dim tmdetected As Boolean = False
                Dim gpsLatDetected As Boolean = False
                Dim gpsLonDetected As Boolean = False
                For i = 0 To UBound(strLabels)
                    ' With a combined date/time field, one matching column sets both detection
                    ' flags.
                    If cLogConfig.bDateTimeInSameField Then
                        Select Case strLabels(i)
                            Case cLogConfig.pvDateTime.LabelInLog
                                cLogConfig.pvDateTime.PositionInLog = i
                                dtdetected = True
                                tmdetected = True
                        End Select
                    Else
                        If strLabels(i) = cLogConfig.pvDate.LabelInLog Then
                            cLogConfig.pvDate.PositionInLog = i
                            dtdetected = True
                        ElseIf strLabels(i) = cLogConfig.pvTime.LabelInLog Then
                            cLogConfig.pvTime.PositionInLog = i
                            tmdetected = True
                        End If
                    End If
                    If cLogConfig.HasGPS Then
                        If cLogConfig.bGPSLatLonInSameField Then
                            If strLabels(i) = cLogConfig.pvGPSPos.LabelInLog Then
                                cLogConfig.pvGPSPos.PositionInLog = i
                                gpsLatDetected = True
                                gpsLonDetected = True
                            End If
                        Else
                            If strLabels(i) = cLogConfig.pvGPSLat.LabelInLog Then
                                cLogConfig.pvGPSLat.PositionInLog = i
                                gpsLatDetected = True
                            ElseIf strLabels(i) = cLogConfig.pvGPSLon.LabelInLog Then
                                cLogConfig.pvGPSLon.PositionInLog = i
                                gpsLonDetected = True
                            End If
                        End If

                    End If
                Next
                ' Both date and time must be found, and GPS latitude and longitude must be found
                ' when the config has GPS. Otherwise the function returns False with msgErr set,
                ' and arrMissing stays empty.
                If Not (dtdetected And tmdetected) Then
                    msgErr = "Could not find Date/Time variable in log"
                    Return False
                End If

                'Check if GPS data can be found
                If cLogConfig.HasGPS Then
                    If Not (gpsLatDetected And gpsLonDetected) Then
                        msgErr = "Could not find GPS variables in log"
                        Return False
                    End If
                End If

                'Identify which variables have been detected in the log file, which ones have not
                For Each perfvar As clPerfVariable In dcPerfVars_.Values
                    ' Manual-entry and calculated variables have no column, so they are never
                    ' reported as missing.
                    If Not (perfvar.IsManualEntry Or perfvar.IsCalculated) Then
                        Dim bFound As Boolean = False
                        For i = 0 To UBound(strLabels)
                            If LCase(strLabels(i)) = LCase(perfvar.LabelInLog) Then
                                perfvar.PositionInLog = i
                                bFound = True
                                Exit For
                            End If
                        Next
                        If Not bFound Then
                            arrMissing.Add(perfvar.Name)
                        End If
                    End If
                Next

                Return boolFnRes
            Catch ex As Exception
                boolFnRes = False
            End Try
        End Function

        ''' <summary>
        ''' Forwards progress to the error handler when one was supplied, so calls are harmless when
        ''' eh is Nothing.
        ''' </summary>
        Private Sub SetProgressBarValueNow(ByVal iValue As Integer, ByVal iMax As Integer)
            If Not IsNothing(eh) Then eh.SetProgressBarValue(iValue, iMax)
        End Sub
        <CLSCompliant(False)>
        Public Sub Message(ByVal strMessageString As String, ByVal messageType As clErrorHandling.MessageTypeEnum)
            If Not IsNothing(eh) Then eh.Message(strMessageString, messageType)
        End Sub

    End Class
End Namespace
