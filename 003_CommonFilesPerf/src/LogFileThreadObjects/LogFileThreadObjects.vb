' Three background-thread wrappers for log-file processing, each with the same lifecycle. The
' constructor stores the inputs, StartThread launches a new Thread unless one is still alive,
' StopThread aborts it, and the worker clears IsRunning when it finishes. Two wrappers hand their
' stored arguments to clDataPoints calculation methods, and Interrupt asks clDataPoints to stop
' instead of aborting. The third scans a raw delimited log file for its first and last valid
' timestamps. Callers poll IsRunning and then read the result through ThreadSuccess, the Done
' event, or Failed with ThreadError.
Imports MathNet.Numerics.Distributions
Imports System.Drawing.Design
Imports CommonFilesUtil.JalneRel
Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesPerf.ConversionObjects
Imports CommonFilesPerf.DispersionObjects
Imports CommonFilesUtil
Imports CommonFilesPerf.UserInputCalcObjects
Imports System.Threading
Imports CommonFilesUtil.cStatistics
Imports MathNet.Numerics.Integration
Imports CommonFilesPerf.Calculations.clCalculateCrossoverVariables
Imports CommonFilesUtil.modUtilities
Imports CommonFilesPerf.Calculations.Modules.modCalculations
Imports CommonFilesUtil.modGenericLists
Imports CommonFilesPerf.UserInputCalcObjects.clSmoothingAdditiveTrim
Imports CommonFilesUtil.clRandomNumberGenerationVariables
Imports MathNet.Numerics.Statistics
Imports System.Xml.Serialization
Imports CommonFilesUtil.clGaussianIdealTWA
Imports CommonFilesUtil.cPerformanceStats
Imports System.IO
Imports CommonFilesPerf.Calculations
Imports CommonFilesPerf.UserInputCalcObjects.clPostFilterBase
Imports CommonFilesUtil.clErrorHandling
Imports System.Threading.Thread
Imports CommonFilesUtil.clDeveloperInputs
Namespace LogFileThreadObjects


''' <summary>
''' Runs ComputeCalculatedVariables_NotThread on a worker thread, using arguments captured at
''' construction; the outcome is read from ThreadSuccess once IsRunning turns False.
''' </summary>
Public Class cComputeCalculatedVariables_Thread
  Public th As Thread
  ''' <summary>
  ''' Assigned from the compute call's return value, so it keeps its previous value if the thread is
  ''' aborted before that call returns.
  ''' </summary>
  Public ThreadSuccess As Boolean = False ' Must be true after completions.  If false then failure
  Public Event Done(ByVal bNoErrors As Boolean)
  Public bInterupt As Boolean
  ''' <summary>
  ''' Set True by StartThread and set False either at the end of the worker or by StopThread;
  ''' callers poll it to know when results are ready.
  ''' </summary>
  Public IsRunning As Boolean

  Private mDataPoints As clDataPoints
  Private mdcPerfVars As Dictionary(Of String, PerformanceObjects.clPerfVariable)
  Private mPerfPolar As JalneRel.clPolar
  Private mUpBSPTarget As JalneRel.clInterpLine
  Private mUpTWATarget As JalneRel.clInterpLine
  Private mDnBSPTarget As JalneRel.clInterpLine
  Private mDnTWATarget As JalneRel.clInterpLine
  Private mUpwindTWATolerance As Double
  Private mDownwindTWATolerance As Double
  Private meh As CommonFilesUtil.clErrorHandling

  ''' <summary>
  ''' Only stores references for later use; nothing is computed until StartThread runs the worker.
  ''' </summary>
  Public Sub New(ByRef DataPoints_ As clDataPoints, ByVal dcPerfVars_ As Dictionary(Of String, PerformanceObjects.clPerfVariable), ByVal PerfPolar_ As JalneRel.clPolar, ByVal UpBSPTarget_ As JalneRel.clInterpLine, ByVal UpTWATarget_ As JalneRel.clInterpLine, ByVal DnBSPTarget_ As JalneRel.clInterpLine, ByVal DnTWATarget_ As JalneRel.clInterpLine, ByVal UpwindTWATolerance_ As Double, ByVal DownwindTWATolerance_ As Double, ByVal eh_ As CommonFilesUtil.clErrorHandling)
    mDataPoints = DataPoints_
    mdcPerfVars = dcPerfVars_
    mPerfPolar = PerfPolar_
    mUpBSPTarget = UpBSPTarget_
    mUpTWATarget = UpTWATarget_
    mDnBSPTarget = DnBSPTarget_
    mDnTWATarget = DnTWATarget_
    mUpwindTWATolerance = UpwindTWATolerance_
    mDownwindTWATolerance = DownwindTWATolerance_
    meh = eh_
  End Sub

  ''' <summary>
  ''' If the previous thread is still alive, the error is reported only when a handler exists, and
  ''' no second thread starts; IsRunning is set True in both cases. A fresh Thread object is created
  ''' on each start because a .NET Thread cannot be restarted.
  ''' </summary>
  Public Sub StartThread()
    bInterupt = False
    IsRunning = True
    If Not (th Is Nothing) Then
      If th.IsAlive Then
        If IsNothing(meh) = False Then
          meh.Message("The summary stats calculation thread is arleady running.", clErrorHandling.MessageTypeEnum.Error_)
        End If
        Exit Sub
      End If
    End If
    th = New Thread(AddressOf StartRunningThread)
    th.Start()
  End Sub

  ''' <summary>
  ''' Thread.Abort raises ThreadAbortException inside the worker, so its closing messages and
  ''' IsRunning reset never run; this method resets IsRunning instead. If the thread was never
  ''' started, th is Nothing and the resulting exception is caught and discarded.
  ''' </summary>
  Public Sub StopThread()
    Try
      If th.IsAlive Then
        If IsNothing(meh) = False Then
          meh.Message("Aborting Summary Stats calculation.", clErrorHandling.MessageTypeEnum.Error_)
        End If
        th.Abort()
      End If
    Catch ex As Exception
      Dim exDum As Exception = ex
    End Try
    IsRunning = False
  End Sub

  ''' <summary>
  ''' Cooperative alternative to StopThread: the request goes to clDataPoints, so it can end its own
  ''' loop instead of having the thread killed.
  ''' </summary>
  Public Sub Interrupt()
    mDataPoints.InterruptThread()
  End Sub

  Private Sub StartRunningThread()

    ' A fallback handler is created when none was supplied, so the unguarded meh calls below
    ' cannot hit Nothing.
    If IsNothing(meh) = True Then meh = New CommonFilesUtil.clErrorHandling
    meh.SetProgressBarValue(0, 10)
    ' Elapsed-time trace messages bracket the compute call; the millisecond count is divided by
    ' 1000 to report seconds.
    meh.Message(meh.GetCodeExecutionMillisec(True) / 1000 & " sec", clErrorHandling.MessageTypeEnum.TraceInfo)
    meh.Message("", clErrorHandling.MessageTypeEnum.NewSection)
    ThreadSuccess = mDataPoints.ComputeCalculatedVariables_NotThread(mdcPerfVars, mPerfPolar, mUpBSPTarget, mUpTWATarget, mDnBSPTarget, mDnTWATarget, mUpwindTWATolerance, mDownwindTWATolerance, meh)

    meh.Message(meh.GetCodeExecutionMillisec(True) / 1000 & " sec", clErrorHandling.MessageTypeEnum.TraceInfo)
    meh.Message("", clErrorHandling.MessageTypeEnum.NewSection)

    ' Cleared only after ThreadSuccess is assigned, so a caller that sees IsRunning False can read
    ' the final result.
    IsRunning = False
  End Sub

End Class

''' <summary>
''' Same thread lifecycle as the calculated-variables wrapper, but for crossover variables;
''' completion is signalled through the Done event, and ThreadErrorMessage is passed into the
''' compute call.
''' </summary>
Public Class cComputeCrossoverVariables_Thread
  Public th As Thread
  Public Event Done(ByVal bNoErrors As Boolean)
  Public bInterupt As Boolean
  Public IsRunning As Boolean
  Private mDataPoints As clDataPoints
  Private mdcPerfVars As Dictionary(Of String, PerformanceObjects.clPerfVariable)

  Public ThreadErrorMessage As String = ""
  Private mCrossoverElements As List(Of CommonFilesUtil.clCrossoverElement)
  Private meh As CommonFilesUtil.clErrorHandling
  Public Sub New(ByRef DataPoints_ As clDataPoints, ByVal dcPerfVars_ As Dictionary(Of String, PerformanceObjects.clPerfVariable), ByVal CrossoverElements_ As List(Of CommonFilesUtil.clCrossoverElement), ByVal eh_ As CommonFilesUtil.clErrorHandling)
    mDataPoints = DataPoints_
    mdcPerfVars = dcPerfVars_
    ' A null crossover list is replaced with an empty one, so the compute call never receives
    ' Nothing.
    If IsNothing(CrossoverElements_) Then CrossoverElements_ = New List(Of CommonFilesUtil.clCrossoverElement)
    mCrossoverElements = CrossoverElements_
    meh = eh_
  End Sub

  Public Sub StartThread()
    bInterupt = False
    IsRunning = True
    If Not (th Is Nothing) Then
      If th.IsAlive Then
        If IsNothing(meh) = False Then
          meh.Message("The crossover stats calculation thread is arleady running.", clErrorHandling.MessageTypeEnum.Error_)
        End If
        Exit Sub
      End If
    End If
    th = New Thread(AddressOf StartRunningThread)
    th.Start()
  End Sub

  ''' <summary>
  ''' Done(False) is raised before aborting because the worker's own RaiseEvent will not run after
  ''' Abort. This raise happens on the caller's thread, while the worker raises Done on the
  ''' background thread, so handlers that touch the UI must handle either thread.
  ''' </summary>
  Public Sub StopThread()
    Try
      If th.IsAlive Then
        RaiseEvent Done(False)
        If IsNothing(meh) = False Then
          meh.Message("Aborting Crossover Stats calculation.", clErrorHandling.MessageTypeEnum.Error_)
        End If
        th.Abort()
      End If
    Catch ex As Exception
      Dim exDum As Exception = ex
    End Try
    IsRunning = False
  End Sub

  Public Sub Interrupt()
    mDataPoints.InterruptThread()
  End Sub

  Private Sub StartRunningThread()

    ' Every handler call is guarded because meh may be Nothing; unlike the first wrapper, no
    ' fallback handler is created.
    If Not (IsNothing(meh)) Then meh.SetProgressBarValue(0, 10)
    If Not (IsNothing(meh)) Then meh.Message(meh.GetCodeExecutionMillisec(True) / 1000 & " sec", clErrorHandling.MessageTypeEnum.TraceInfo)
    If Not (IsNothing(meh)) Then meh.Message("", clErrorHandling.MessageTypeEnum.NewSection)
    Dim bSuccess As Boolean = mDataPoints.ComputeCrossoverVariables_NotThread(mdcPerfVars, mCrossoverElements, ThreadErrorMessage, meh)

    If Not (IsNothing(meh)) Then meh.Message(meh.GetCodeExecutionMillisec(True) / 1000 & " sec", clErrorHandling.MessageTypeEnum.TraceInfo)
    If Not (IsNothing(meh)) Then meh.Message("", clErrorHandling.MessageTypeEnum.NewSection)

    ' Done is raised before IsRunning is cleared, so a handler that checks IsRunning will still
    ' see True.
    RaiseEvent Done(bSuccess)
    IsRunning = False
  End Sub

End Class


''' <summary>
''' Finds the first and last valid timestamps in a raw delimited log file. The worker counts lines
''' for progress, reads the header, locates the date/time columns with MapDateTimeVars, and streams
''' rows until one parses as a date. It then keeps the trailing three rows and parses the newest of
''' them that works as the stop time. The handler must not be Nothing, because every meh call here
''' is unguarded.
''' </summary>
Public Class cGetStartStopFromLogFile_Thread
  Public th As Thread
  Private meh As CommonFilesUtil.clErrorHandling
  Public bInterupt As Boolean
  Public IsRunning As Boolean
  ''' <summary>
  ''' Becomes False only at the very end of a fully successful scan; every failure path and
  ''' StopThread leave or set it True.
  ''' </summary>
  Public Failed As Boolean = True 'Have to start failure

  Private StartTime_ As Date
  Private StopTime_ As Date
  Private mRawDataFilePath As String
  Private mbDateTimeInSameField As Boolean
  Private mbAmericanDate As Boolean
  Private mbDateAndTimeExpeditionFormat As Boolean
  Private mbDateAndTimeBravoFormat As Boolean

  Private mstrFieldSeparator As String
  Private mPerfVar_Date As clPerfVariable
  Private mPerfVar_Time As clPerfVariable
  Private mPerfVar_DateTime As clPerfVariable
  Public ThreadError As String = ""
  ''' <summary>
  ''' Total line count, used as the denominator of the progress percentage and exposed through
  ''' NumLinesInFile.
  ''' </summary>
  Private mNumLinesInFile As Integer = 0

  Public Sub New(ByVal RawDataFilePath_ As String, ByVal strFieldSeparator_ As String, ByVal pvDate_ As clPerfVariable, ByVal pvTime_ As clPerfVariable, ByVal pvDateTime_ As clPerfVariable, ByVal bDateTimeInSameField_ As Boolean, ByVal bAmericanDate_ As Boolean, ByVal bDateAndTimeExpeditionFormat_ As Boolean, ByVal bDateAndTimeBravoFormat_ As Boolean, ByVal eh_ As CommonFilesUtil.clErrorHandling)
    meh = eh_
    mRawDataFilePath = RawDataFilePath_
    mbDateTimeInSameField = bDateTimeInSameField_
    mbAmericanDate = bAmericanDate_
    mbDateAndTimeExpeditionFormat = bDateAndTimeExpeditionFormat_
    mbDateAndTimeBravoFormat = bDateAndTimeBravoFormat_
    mPerfVar_Date = pvDate_
    mPerfVar_Time = pvTime_
    mPerfVar_DateTime = pvDateTime_
    mstrFieldSeparator = strFieldSeparator_
  End Sub

  Public Sub StartThread()
    IsRunning = True
    If Not (th Is Nothing) Then
      If th.IsAlive Then
        meh.Message("The Get Start/Stop Time thread is arleady running.", clErrorHandling.MessageTypeEnum.Error_)
        Exit Sub
      End If
    End If
    th = New Thread(AddressOf StartRunningThread)
    th.Start()
  End Sub

  Public Sub StopThread()
    Try
      If th.IsAlive Then
        meh.Message("Aborting Get Start & Stop Time from the log file thread.", clErrorHandling.MessageTypeEnum.Error_)
        th.Abort()
      End If
    Catch ex As Exception
      Dim exDum As Exception = ex
    End Try
    Failed = True
    IsRunning = False
  End Sub

  Public ReadOnly Property StartTime() As Date
    Get
      Return StartTime_
    End Get
  End Property
  Public ReadOnly Property StopTime() As Date
    Get
      Return StopTime_
    End Get
  End Property
  Public ReadOnly Property NumLinesInFile() As Integer
    Get
      Return mNumLinesInFile
    End Get
  End Property

  Private Sub StartRunningThread()
    Dim i As Integer
    Dim row As String
    Dim rowSplit() As String
    Dim dVal As Double
    Dim dc(2) As String
    Dim nBadRows As Integer = 0

    meh.SetProgressBarValue(0)
    meh.Message("Start Match search", clErrorHandling.MessageTypeEnum.TraceInfo)
    meh.Message("", clErrorHandling.MessageTypeEnum.DevInfo)

    meh.SetProgressBarValue(0)
    ThreadError = ""
    ' Any text left in ThreadError after counting is treated as failure.
    mNumLinesInFile = CommonFilesUtil.modUtilities.CountLinesInFile(mRawDataFilePath, ThreadError)
    If ThreadError <> "" Then GoTo ThreadFailed
    meh.Message("Complete CountLinesInFile", clErrorHandling.MessageTypeEnum.DevInfo)

    meh.IncrementProgressBarValue(10)

    ' New Date is Date.MinValue, which is also the default (Nothing) value for Date, so the later
    ' "= Nothing" and "<> Nothing" tests detect whether parsing produced a real date.
    StartTime_ = New Date ' The minimum date.  It will smoothly sobecome the first found date
    StopTime_ = New Date  ' The minimum date.  It will smoothly become the last found date

    Dim strFirstDataLine As String = CommonFilesUtil.modUtilities.ReadLabelsLine(mRawDataFilePath, 0, 0, 0, ThreadError)


    If strFirstDataLine = "" Then GoTo ThreadFailed
    If ThreadError <> "" Then GoTo ThreadFailed
    rowSplit = Split(strFirstDataLine, mstrFieldSeparator)

    ' A header needs at least three fields; for example, "Date Time" split on a space gives two
    ' items and fails here.
    If strFirstDataLine = "" OrElse rowSplit.Length <= 2 Then
      ThreadError = "Could not read the labels from the log file. This method to read 'raw' logged data assumes that a single space separator (" & mstrFieldSeparator.Replace(" ", "[space]") & ") that defines the field separator in the single-space-separated ASCII data file being read.  First line read is: " & strFirstDataLine
      GoTo ThreadFailed
    End If

    ' Writes the column indexes into PositionInLog of the shared perf variables, which the lines
    ' below read.
    Dim bMapDateTimeOK As Boolean = MapDateTimeVars(rowSplit, mPerfVar_Date, mPerfVar_Time, mPerfVar_DateTime, mbDateTimeInSameField, ThreadError)
    If bMapDateTimeOK = False Then GoTo ThreadFailed

    Dim iPos As Integer
    Dim iPos_Time As Integer
    ' When date and time share one field, iPos_Time stays 0, and its bounds test never rejects a
    ' row because Split always returns at least one element.
    If mbDateTimeInSameField = True Then
      iPos = mPerfVar_DateTime.PositionInLog
    Else
      iPos = mPerfVar_Date.PositionInLog
      iPos_Time = mPerfVar_Time.PositionInLog
    End If


    ' After the start row is found, dc acts as a shift register with the newest row in dc(0); at
    ' end of file it holds the last three rows long enough to contain the date columns.
    dc(0) = "" : dc(1) = "" : dc(2) = "" ' first three data lines through the start match
    Dim bStartDatePopulated As Boolean = False
    Try
      ' File.ReadLines streams the file lazily, so large logs are never loaded whole; i counts
      ' every line read, including blank ones.
      For Each row In File.ReadLines(mRawDataFilePath)
        If Information.IsNothing(row) Then
          'nothing
        ElseIf row = "" Then
          'nothing
        Else
          rowSplit = Split(row, mstrFieldSeparator)
          ' Rows too short to hold the date/time columns are skipped and do not count as bad rows.
          If UBound(rowSplit) < iPos Or UBound(rowSplit) < iPos_Time Then
            'nothing
          Else
            If bStartDatePopulated = False Then
              'This section starts with the first non-zero length value of StartTime_
              'and then collects three data rows for debugging.

              Dim strFormat As String = CommonFilesUtil.modUtilities.DetectDateFormat(rowSplit(iPos), mbDateTimeInSameField, mbDateAndTimeExpeditionFormat, mbDateAndTimeBravoFormat, mbAmericanDate)
              ' nBadRows only grows before the start is found, and a success ends that phase, so
              ' the 100th long-enough row with an undetectable or unparsable date fails the scan.
              If IsNothing(strFormat) OrElse strFormat = "" Then
                nBadRows += 1
              Else
                Dim GetFormattedDateTimeError As String = ""
                If mbDateTimeInSameField = True Then
                  StartTime_ = CommonFilesUtil.modUtilities.GetFormattedDateTime(rowSplit(iPos), strFormat, GetFormattedDateTimeError)
                Else
                  Dim DateString As String = rowSplit(iPos)
                  Dim TimeString As String = rowSplit(iPos_Time)
                  StartTime_ = CommonFilesUtil.modUtilities.GetFormattedDateTime(DateString & " " & TimeString, strFormat, GetFormattedDateTimeError)
                End If
                If GetFormattedDateTimeError <> "" Then meh.Message(GetFormattedDateTimeError, clErrorHandling.MessageTypeEnum.TraceInfo)
                ' Comparing with Nothing here is comparing with Date.MinValue, the value the
                ' conversion leaves when it cannot parse.
                If StartTime_ = Nothing Then
                  nBadRows += 1
                Else
                  bStartDatePopulated = True
                  nBadRows = 0
                End If
              End If
              ' Clearing on the start row means the start row itself never enters dc; a file whose
              ' only dated row is the start row reaches the stop check with dc empty.
              dc(2) = "" : dc(1) = "" : dc(0) = ""
            Else
              dc(2) = dc(1) : dc(1) = dc(0) : dc(0) = row
            End If

            ' Progress updates every 100 lines; for example, i = 500 of 2000 lines gives 25%, and
            ' Math.Min caps the value at 100.
            If i Mod 100 = 0 Then
              dVal = Math.Min(CInt(100 * i / mNumLinesInFile), 100)
              meh.Message("Reading raw data to identify Start/Stop.  " & CInt(dVal) & "% complete.", clErrorHandling.MessageTypeEnum.ProgBarInfo)
              meh.SetProgressBarValue(CInt(dVal))
            End If
          End If
        End If
        If nBadRows >= 100 Then
          'Particularly for BRAVO logs, this function ignores data rows until the format is read properly.
          'The reason is that perfmon moves the cursor sometimes and starts recording in the middle of the line of one of the fields (usually the first field or the date of Bravo logs).
          ThreadError = "Could not detect date and time format within the first 100 rows of the log file."
          GoTo ThreadFailed
        End If
        i += 1
      Next row
    Catch ex As Exception
      ThreadError = ex.Message
      GoTo ThreadFailed
    End Try

    If bStartDatePopulated = False Then
      ThreadError = "A date (start and/or stop date) was not detected in the 'raw' log file."
      GoTo ThreadFailed
    End If
    Dim bStopDatePopulated As Boolean = False

    ' Checked newest first, so StopTime_ is the latest of the last three rows that has a
    ' detectable format and parses to a real date.
    For i = 0 To 2
      If IsNothing(dc(i)) Then
        'nothing
      ElseIf dc(i) = "" Then
        'nothing
      Else
        rowSplit = Split(dc(i), mstrFieldSeparator)
        If UBound(rowSplit) < iPos Or UBound(rowSplit) < iPos_Time Then
          'nothing
        Else
          Dim strFormat As String = CommonFilesUtil.modUtilities.DetectDateFormat(rowSplit(iPos), mbDateTimeInSameField, mbDateAndTimeExpeditionFormat, mbDateAndTimeBravoFormat, mbAmericanDate)
          If Not (IsNothing(strFormat) OrElse strFormat = "") Then
            Dim GetFormattedDateTimeError As String = ""
            If mbDateTimeInSameField = True Then
              StopTime_ = CommonFilesUtil.modUtilities.GetFormattedDateTime(rowSplit(iPos), strFormat, GetFormattedDateTimeError)
            Else
              Dim DateString As String = rowSplit(iPos)
              Dim TimeString As String = rowSplit(iPos_Time)
              StopTime_ = CommonFilesUtil.modUtilities.GetFormattedDateTime(DateString & " " & TimeString, strFormat, GetFormattedDateTimeError)
            End If
            If StopTime_ <> Nothing Then
              bStopDatePopulated = True
              Exit For
            End If
          End If
        End If
      End If

    Next
    If bStopDatePopulated = False Then
      ThreadError = "The stop date was not detected in the last three rows (at least one value has a valud date and time format)"
      GoTo ThreadFailed
    End If
    ' The stop time must be more than 10 seconds after the start time; for example, 12:00:00 to
    ' 12:00:10 gives 10 and fails, 12:00:11 passes, and a stop before the start gives a negative
    ' value and fails.
    If DateDiff(DateInterval.Second, StartTime_, StopTime_) <= 10 Then
      ThreadError = "Expecting that stop time is at least 10 seconds after the start time.  Detected start time: " & StartTime_.ToString(COMMON_DATETIME_FORMAT) & ", and stop time: " & StopTime_.ToString(COMMON_DATETIME_FORMAT) & "."
      GoTo ThreadFailed
    End If

    ' Failed is cleared before IsRunning, so a caller polling IsRunning sees the final Failed
    ' value.
    Failed = False
    IsRunning = False
    Exit Sub

' Every failure jumps here with the specific reason already placed in ThreadError; this message is
' only a generic summary.
ThreadFailed:
    meh.Message("Could not get the start and stop time from the log file.", clErrorHandling.MessageTypeEnum.Error_)
    Failed = True
    IsRunning = False

  End Sub

  ''' <summary>
  ''' Resets the needed PositionInLog values to -1, then scans the header labels by equality with
  ''' LabelInLog and returns True as soon as every needed column is found. If one label matches both
  ''' the date and time labels, the date wins through the ElseIf. For example, labels Date, Time,
  ''' BSP give Date = 0 and Time = 1, returning True at i = 1. Null inputs and exceptions return
  ''' False with msgErr set.
  ''' </summary>
  Public Function MapDateTimeVars(ByVal PerfVariablesArray() As String, ByRef pvDate As clPerfVariable, ByRef pvTime As clPerfVariable, ByRef pvDateTime As clPerfVariable, ByVal bDateTimeInSameField As Boolean, ByRef msgErr As String) As Boolean
    Dim i As Integer
    Try
      msgErr = ""

      If bDateTimeInSameField = True Then
        If IsNothing(pvDateTime) Then
          msgErr = "Null PerfVar in MapDateTimeVars"
          Return (False)
        End If

        pvDateTime.PositionInLog = -1
      Else
        If IsNothing(pvDate) Then
          msgErr = "Null PerfVar in MapDateTimeVars"
          Return (False)
        End If
        If IsNothing(pvTime) Then
          msgErr = "Null PerfVar in MapDateTimeVars"
          Return (False)
        End If

        pvDate.PositionInLog = -1
        pvTime.PositionInLog = -1
      End If

      For i = 0 To UBound(PerfVariablesArray)
        If bDateTimeInSameField = True Then
          If PerfVariablesArray(i) = pvDateTime.LabelInLog Then
            pvDateTime.PositionInLog = i
            Return (True)
          End If
        Else
          If PerfVariablesArray(i) = pvDate.LabelInLog Then
            pvDate.PositionInLog = i
          ElseIf PerfVariablesArray(i) = pvTime.LabelInLog Then
            pvTime.PositionInLog = i
          End If
          ' Returns immediately once both columns are known, so later duplicate labels cannot
          ' overwrite the positions.
          If pvDate.PositionInLog > -1 And pvTime.PositionInLog > -1 Then Return (True)
        End If
      Next
      ' When both split fields are missing, only the date field is named in the message.
      If bDateTimeInSameField AndAlso pvDateTime.PositionInLog = -1 Then
        msgErr = "The datetime field '" & pvDateTime.LabelInLog & "' was not found on the first line (or upon reading to the max search lines)"
      ElseIf bDateTimeInSameField = False AndAlso pvDate.PositionInLog = -1 Then
        msgErr = "The date only field '" & pvDate.LabelInLog & "' was not found on the first line (or upon reading to the max search lines)"
      ElseIf bDateTimeInSameField = False AndAlso pvTime.PositionInLog = -1 Then
        msgErr = "The time only field '" & pvTime.LabelInLog & "' was not found on the first line (or upon reading to the max search lines)"
      End If
      Return (False)
    Catch ex As Exception
      msgErr = ex.Message
      Return (False)
    End Try
  End Function
End Class


End Namespace
