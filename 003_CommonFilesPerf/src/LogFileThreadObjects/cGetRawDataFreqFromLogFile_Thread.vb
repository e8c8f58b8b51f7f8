' Estimates the raw logging interval of a log file, in whole seconds. It parses the date/time of
' each line and takes the most frequent gap between consecutive parsed timestamps. It uses the
' same thread pattern: construct, call StartThread, poll IsRunning, then read RawDataFreq and
' GetDataFreqDistribution. Run reads the labels line, locates the date and time columns through
' SetPositionInLogForLabels, and detects the date format with DetectDateFormat. It parses each
' line with GetFormattedDateTime and builds a histogram of gaps in mDataFreqDistribution.
' RawDataFreq is -1 when the labels line is unusable and 0 when no positive gap was found.
Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesUtil
Imports CommonFilesUtil.clErrorHandling

Namespace LogFileThreadObjects
Public Class cGetRawDataFreqFromLogFile_Thread

    Private eh As CommonFilesUtil.clErrorHandling

    Public th As System.Threading.Thread
    Public Event Done(ByVal bNoErrors As Boolean)

    Public bInterupt As Boolean
    ''' <summary>
    ''' Set True by StartThread and cleared when Run leaves by any path or when StopThread runs;
    ''' results should be read only after it turns False.
    ''' </summary>
    Public IsRunning As Boolean

    ''' <summary>
    ''' Set to -1 when the labels checks fail, left at 0 when no gap was recorded, and otherwise
    ''' holds the most common gap in seconds.
    ''' </summary>
    Private mDataFreq As Integer
    ''' <summary>
    ''' A value above zero caps the lines read and is also passed as the progress-bar total; zero or
    ''' a negative value reads the whole file.
    ''' </summary>
    Private NumLinesToRead As Integer
    Private mLogFilePath As String
    Private mIsDateTimeInSame_Field As Boolean
    Private mIsAmericanDate As Boolean
    Private mIsDateAndTimeExpeditionFormat As Boolean
    Private mIsDateAndTimeBravoFormat As Boolean
    Private mFieldSeparator As String
    Private mPvDate As CommonFilesPerf.PerformanceObjects.clPerfVariable
    Private mPvTime As CommonFilesPerf.PerformanceObjects.clPerfVariable
    Private mPvDateTime As CommonFilesPerf.PerformanceObjects.clPerfVariable
    ''' <summary>
    ''' Maps a gap in seconds to the number of times it occurred; it is cleared at the start of each
    ''' Run and holds only positive gaps.
    ''' </summary>
    Private mDataFreqDistribution As New Dictionary(Of Integer, Integer)

    Public Sub New(ByVal LogFilePath_ As String, ByVal strFieldSeparator_ As String, ByVal pvDate_ As CommonFilesPerf.PerformanceObjects.clPerfVariable,
                   ByVal pvTime_ As CommonFilesPerf.PerformanceObjects.clPerfVariable, ByVal pvDateTime_ As CommonFilesPerf.PerformanceObjects.clPerfVariable,
                   ByVal bDateTimeInSameField_ As Boolean, ByVal bDateAndTimeExpeditionFormat_ As Boolean, ByVal bDateAndTimeBravoFormat_ As Boolean, ByVal bAmericanDate_ As Boolean,
                   ByVal NumLinesToRead_ As Integer, ByVal eh_ As CommonFilesUtil.clErrorHandling)
        eh = eh_
        mLogFilePath = LogFilePath_
        mIsDateTimeInSame_Field = bDateTimeInSameField_
        mIsAmericanDate = bAmericanDate_
        mIsDateAndTimeExpeditionFormat = bDateAndTimeExpeditionFormat_
        mIsDateAndTimeBravoFormat = bDateAndTimeBravoFormat_
        mPvDate = pvDate_
        mPvTime = pvTime_
        mPvDateTime = pvDateTime_
        mFieldSeparator = strFieldSeparator_
        NumLinesToRead = NumLinesToRead_

    End Sub

    ''' <summary>
    ''' A start is refused with a critical message while the previous thread is still alive;
    ''' otherwise Run starts on a new thread.
    ''' </summary>
    Public Sub StartThread()
        IsRunning = True
        If th IsNot Nothing Then
            If th.IsAlive Then
                eh.Message(cLOGFILE_ALREADY_PROCESSING, MessageTypeEnum.Critical)
                Exit Sub
            End If
        End If
        th = New System.Threading.Thread(AddressOf Run)
        th.Start()
    End Sub

    ''' <summary>
    ''' Raises Done(False) before aborting. The empty Catch swallows any exception, including the
    ''' one raised when th is Nothing, and IsRunning is cleared regardless.
    ''' </summary>
    Public Sub StopThread()
        Try
            If th.IsAlive Then
                RaiseEvent Done(False)
                eh.Message("Processing interuppted, results not available.", MessageTypeEnum.Critical)
                th.Abort()
            End If
        Catch ex As Exception
        End Try
        IsRunning = False
    End Sub

    ReadOnly Property RawDataFreq As Integer
        Get
            Return mDataFreq
        End Get
    End Property

    Private Sub Run()
        Dim NumCorruptedLines As Integer
        Dim NumLinesRead As Integer
        Dim strline As String
        Dim strlineSplit As String()
        Dim CurrDateTime As Date
        Dim PreviousDateTime As Date
        Dim strError As String = ""

        mDataFreqDistribution.Clear()
        mDataFreq = 0
        eh.SetProgressBarValue(0)
        eh.Message("Determining Data Frequency from Raw Log File... ", MessageTypeEnum.Comment)
        eh.IncrementProgressBarValue(10)

        ' Nothing for a Date is its default value, so the test against Nothing below makes the
        ' first parsed timestamp only seed this value.
        PreviousDateTime = Nothing

        'Reads Labels_Line to get position in Log for labels wanted
        strline = modUtilities.ReadLabelsLine(mLogFilePath, 0, 0, 0, strError)
        ' Either a message from ReadLabelsLine or an empty labels line sets the -1 result and ends
        ' Run.
        If Not strError = "" Or strline = "" Then
            eh.Message("Aborting GetRawDataFreq because of error with labels line:" & strError, MessageTypeEnum.ErrorMsg)
            mDataFreq = -1 'This will cause ceaseprocessing
            IsRunning = False
            Exit Sub
        End If
        If mIsDateTimeInSame_Field = False Then
            ' This is a case-sensitive substring test on the raw labels line; the exact per-field
            ' match follows in SetPositionInLogForLabels.
            If Not strline.Contains(mPvDate.LabelInLog) = True Or Not strline.Contains(mPvTime.LabelInLog) = True Then 'labels not in Labels_Line
                eh.Message(cERR_DATE_TIME_POS_NOT_DETERMINED, MessageTypeEnum.ErrorMsg)
                mDataFreq = -1 'This will cause ceaseprocessing
                IsRunning = False
                Exit Sub
            End If
        Else
            If Not strline.Contains(mPvDateTime.LabelInLog) = True Then 'labels not in Labels_Line
                eh.Message(cERR_DATETIME_POS_NOT_DETERMINED, MessageTypeEnum.ErrorMsg)
                mDataFreq = -1 'This will cause ceaseprocessing
                IsRunning = False
                Exit Sub
            End If
        End If

        'File format:
        'Labels_Line
        '<expedition>;28 -Mar-11;06:26:56.00;-47.2765;-61.7557;85.36;15.17;29.55;422.61;6.68;59.77;1.90;467.92;7.28;0.00;5.52;11.93;303.03;306.20;6233.28;1209.83;0.33
        '<expedition>;28 -Mar-11;06:26:57.00;-47.2765;-61.7557;85.36;15.17;29.55;422.35;6.67;59.77;1.90;467.92;7.28;0.00;5.52;11.92;302.44;306.20;6235.58;1209.95;0.33

        strlineSplit = Split(strline, mFieldSeparator)
        Dim strerror2 As String = ""
        Dim dic As New Dictionary(Of String, CommonFilesPerf.PerformanceObjects.clPerfVariable)
        ' The combined field is located only when date and time share one field.
        If mIsDateTimeInSame_Field = True Then
            dic.Add("DateTime", mPvDateTime)
        Else
            dic.Add("Date", mPvDate)
            dic.Add("Time", mPvTime)
        End If
        ' A failure is only reported; the positions the variables already hold are used as they
        ' are.
        If Not SetPositionInLogForLabels(strlineSplit, dic, strerror2) Then eh.Message(strerror2, MessageTypeEnum.Critical)

        ' While empty, the next line triggers format detection. It is emptied again after a failed
        ' parse, so detection repeats on the following line.
        Dim strDateTimeFormat As String = "" 'this is so we can detect if date format changes
        Dim strBadTimes As String = ""
        Dim idatePosition As Integer
        Dim itimePosition As Integer
        ' With a combined field, itimePosition stays 0 and is never read.
        If mIsDateTimeInSame_Field Then
            idatePosition = mPvDateTime.PositionInLog
        Else
            idatePosition = mPvDate.PositionInLog
            itimePosition = mPvTime.PositionInLog
        End If

        For Each strline In System.IO.File.ReadLines(mLogFilePath)
            NumLinesRead = NumLinesRead + 1
            If NumLinesToRead > 0 Then 'only true for testing purposes
                If NumLinesRead > NumLinesToRead Then Exit For
            End If
            ' The labels line is not skipped here, so it goes through parsing like a data line.
            If Not IsNothing(strline) Then
                If strline <> "" Then
                    If Not strline.Replace(mFieldSeparator, "").Length = 0 Then
                        strlineSplit = Split(strline, mFieldSeparator)
                        Try
                            If strDateTimeFormat = "" Then  'determines date/time format on first pass
                                ' The format is detected from the date field only, even when the
                                ' time sits in its own field.
                                strDateTimeFormat = DetectDateFormat(strlineSplit(idatePosition), mIsDateTimeInSame_Field, mIsDateAndTimeExpeditionFormat, mIsDateAndTimeBravoFormat, mIsAmericanDate)
                            End If
                            'Tries to separate numbers and format them to date format
                            If mIsDateTimeInSame_Field Then 'date time together
                                CurrDateTime = GetFormattedDateTime(strlineSplit(idatePosition), strDateTimeFormat, strBadTimes)
                            Else
                                ' The date and time fields are joined with a space and parsed as
                                ' one string.
                                CurrDateTime = GetFormattedDateTime(strlineSplit(idatePosition) & " " & strlineSplit(itimePosition), strDateTimeFormat, strBadTimes)
                            End If

                            ' A result equal to Nothing, the default Date, counts as unparsed;
                            ' strBadTimes goes into the warning, and the line counts as corrupted.
                            If CurrDateTime = Nothing Then
                                strDateTimeFormat = "" ' this will force date to be processed again next time
                                eh.Message("Date/time not recognized. " & strBadTimes, MessageTypeEnum.Warning)
                                NumCorruptedLines = NumCorruptedLines + 1
                                Continue For                               ' CONTINUES TO NEXT LINE
                            End If
                            If PreviousDateTime = Nothing Then
                                PreviousDateTime = CurrDateTime
                                Continue For
                            Else
                                ' Ticks are 100 ns, so dividing by 10000 gives milliseconds and by
                                ' 1000 gives seconds, then the value is rounded to a whole second.
                                ' For example, 06:26:56.00 to 06:26:57.00 is 10,000,000 ticks,
                                ' which gives 1. Math.Round rounds halves to even, so 1.5 s gives
                                ' 2 and 2.5 s gives 2.
                                Dim TimeDiff As Integer = CInt(Math.Round((((CurrDateTime.Ticks - PreviousDateTime.Ticks) / 10000) / 1000), 0))
                                ' Gaps of zero or less, from repeated or backward timestamps or
                                ' gaps under half a second, are not counted, but PreviousDateTime
                                ' still advances.
                                If TimeDiff > 0 Then
                                    If mDataFreqDistribution.ContainsKey(TimeDiff) Then
                                        mDataFreqDistribution(TimeDiff) = mDataFreqDistribution(TimeDiff) + 1
                                    Else
                                        mDataFreqDistribution(TimeDiff) = 1
                                    End If
                                End If
                                PreviousDateTime = CurrDateTime
                            End If
                        Catch
                            ' Exceptions, such as a line with too few fields, count as corrupted
                            ' and leave PreviousDateTime unchanged, so the next gap spans the
                            ' skipped line.
                            NumCorruptedLines = NumCorruptedLines + 1
                            Continue For
                        End Try

                        ' Progress updates when NumLinesRead is 1, 101, 201 and so on; lines that
                        ' leave early through Continue For skip this check.
                        If (NumLinesRead - 1) Mod 100 = 0 Then
                            eh.SetProgressBarValue(NumLinesRead - 1, NumLinesToRead)
                        End If
                    End If
                End If
            End If

        Next
        If NumCorruptedLines > 0 Then eh.Message(NumCorruptedLines & cERR_CORRUPTED_LINES, MessageTypeEnum.Critical)

        ' With no gap recorded, mDataFreq stays 0 after the message.
        If mDataFreqDistribution.Count = 0 Then
            eh.Message(cERR_UNABLE_TO_DETECT_DATA_FREQ, MessageTypeEnum.Critical)
        ElseIf mDataFreqDistribution.Count = 1 Then
            mDataFreq = mDataFreqDistribution.Keys(0)
        Else 'Searches for highest count
            ' The strict comparison keeps the first key met on a tie. For example, {1:500, 2:3}
            ' gives 1, and {1:4, 2:4} keeps whichever key enumerates first.
            Dim NumOccMax As Integer = -1
            For Each datafreq As Integer In mDataFreqDistribution.Keys
                If mDataFreqDistribution(datafreq) > NumOccMax Then
                    mDataFreq = datafreq
                    NumOccMax = mDataFreqDistribution(datafreq)
                End If
            Next
        End If
        IsRunning = False

    End Sub

    ''' <summary>
    ''' Builds and returns a new dictionary by inserting the gaps in ascending order with their
    ''' counts, so the caller never holds the internal one; an empty histogram gives an empty
    ''' dictionary.
    ''' </summary>
    Public ReadOnly Property GetDataFreqDistribution() As Dictionary(Of Integer, Integer)
        Get
            Dim dicTemp As New Dictionary(Of Integer, Integer)
            If mDataFreqDistribution.Count = 0 Then Return dicTemp

            Dim arrFreq As New List(Of Integer)

            arrFreq = mDataFreqDistribution.Keys.ToList
            arrFreq.Sort()
            For Each freq As Integer In arrFreq
                dicTemp.Add(freq, mDataFreqDistribution(freq))
            Next
            Return dicTemp
        End Get
    End Property

    ''' <summary>
    ''' Gives each non-manual variable the index of its first case-insensitive match in the labels
    ''' as PositionInLog. A calculated variable that appears in the labels, or a non-calculated one
    ''' that is absent, adds text to strError and makes the result False. A Nothing or empty
    ''' dictionary returns True with strError untouched.
    ''' </summary>
    Private Function SetPositionInLogForLabels(ByVal arrLabelsSplit() As String, ByVal dicPvToCalcPosInLog As Dictionary(Of String, CommonFilesPerf.PerformanceObjects.clPerfVariable),
                                               ByRef strError As String) As Boolean
        'finds labels in labels_line no matter what the length of labels_line is
        Dim issnPvToCalcFromLabelsLine As CommonFilesPerf.PerformanceObjects.clPerfVariable
        Dim j As Integer
        Dim bFound As Boolean
        Dim NotInLog As New List(Of String)
        If IsNothing(dicPvToCalcPosInLog) OrElse dicPvToCalcPosInLog.Count = 0 Then Return True
        Dim bSuccess As Boolean = True
        Try
            bSuccess = True ' starts off as true
            strError = ""
            For Each issnPvToCalcFromLabelsLine In dicPvToCalcPosInLog.Values
                If Not issnPvToCalcFromLabelsLine.IsManualEntry Then
                    bFound = False
                    ' Duplicate labels resolve to the first index found.
                    For j = 0 To UBound(arrLabelsSplit)
                        If LCase(arrLabelsSplit(j)) = LCase(issnPvToCalcFromLabelsLine.LabelInLog) Then
                            issnPvToCalcFromLabelsLine.PositionInLog = j
                            bFound = True
                            Exit For
                        End If
                    Next
                    If issnPvToCalcFromLabelsLine.IsCalculated = True And bFound = True Then
                        strError = strError & vbCrLf & "Variable '" & issnPvToCalcFromLabelsLine.Name & "' found in Labels_line but it is a calculated variable." _
                                & vbCrLf & "It will not be processed."
                        bSuccess = False
                    ElseIf issnPvToCalcFromLabelsLine.IsCalculated = False AndAlso bFound = False Then 'this makes sure variables that can't be calculated are not processed
                        NotInLog.Add(issnPvToCalcFromLabelsLine.Name)
                    End If
                End If
            Next

            If NotInLog.Count > 0 Then
                For j = 0 To NotInLog.Count - 1
                    strError = strError & vbCrLf & "Variable '" & NotInLog(j) & "' cannot be found in Labels_Line and could not be calculated" _
                         & vbCrLf & "(no Spec_R factor available). It will not be processed."
                    bSuccess = False
                    'The following line completely deletes any reference to this data variable.
                    Try
                        ' Removal happens only after enumeration of Values has finished, since
                        ' changing the dictionary during it would throw. The key used is the
                        ' variable's Name, and bTemp shows whether that key existed.
                        Dim bTemp As Boolean = dicPvToCalcPosInLog.Remove(NotInLog(j))
                    Catch ex As Exception
                        strError = strError & vbCrLf & "Cannot calculate position in Log for '" & issnPvToCalcFromLabelsLine.Name & "': " & ex.Message
                        bSuccess = False
                    End Try
                Next
            End If

            Return bSuccess
        Catch ex As Exception
            ' Any exception during matching makes the result False; strError keeps whatever had
            ' been added before it.
            bSuccess = False
            Return False
        End Try
    End Function

End Class
End Namespace
