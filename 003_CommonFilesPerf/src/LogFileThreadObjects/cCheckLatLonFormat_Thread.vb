' Works out whether the GPS positions in a log file are written as packed degrees-minutes values
' or as decimal degrees, by checking the first data line that has a usable position. A caller
' builds the object, calls StartThread, waits for IsRunning to turn False, then reads
' DetectedGpsFormat. Run reads the labels line and checks that the GPS labels are there.
' SetPositionInLogForLabels then writes each column index into the settings' own GPS variables.
' Run uses those indices to scan lines until one gives numeric coordinates. An empty result means
' the format could not be determined.
Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesUtil
Imports CommonFilesUtil.clErrorHandling



Namespace LogFileThreadObjects

Public Class cCheckLatLonFormat_Thread

    Private eh As CommonFilesUtil.clErrorHandling

    Public th As System.Threading.Thread

    '...Events...
    Public Event Done(ByVal bNoErrors As Boolean)

    Public bInterupt As Boolean
    ''' <summary>
    ''' Set True by StartThread and cleared when Run leaves by any path or when StopThread runs;
    ''' callers poll it to know when DetectedGpsFormat is ready.
    ''' </summary>
    Public IsRunning As Boolean

    ''' <summary>
    ''' A value above zero caps how many file lines the scan reads; zero or a negative value scans
    ''' the whole file.
    ''' </summary>
    Private NumLinesToRead As Integer
    Private mLogFilePath As String
    Private mFieldSeparator As String
    ''' <summary>
    ''' Settings that supply the GPS variables and say whether latitude and longitude share one
    ''' field; Run overwrites their PositionInLog.
    ''' </summary>
    Private mstt As clPerfVarSettings

    Public Sub New(ByVal LogFilePath_ As String, ByVal strFieldSeparator_ As String, ByVal stt_ As clPerfVarSettings, ByVal NumLinesToRead_ As Integer,
                   ByVal eh_ As CommonFilesUtil.clErrorHandling)
        eh = eh_
        mLogFilePath = LogFilePath_
        mstt = stt_
        mFieldSeparator = strFieldSeparator_
        NumLinesToRead = NumLinesToRead_
    End Sub

    ''' <summary>
    ''' A start is refused while the previous thread is still alive, and a critical message is
    ''' reported instead; otherwise Run starts on a fresh thread.
    ''' </summary>
    Public Sub StartThread()
        IsRunning = True
        If Not th Is Nothing Then
            If th.IsAlive Then
                eh.Message(cLOGFILE_ALREADY_PROCESSING, MessageTypeEnum.Critical)
                Exit Sub
            End If
        End If
        th = New System.Threading.Thread(AddressOf Run)
        th.Start()

    End Sub

    ''' <summary>
    ''' Done(False) is raised before the abort. The empty Catch swallows any exception, including
    ''' the one raised when th is Nothing, and IsRunning is cleared in every case.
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

    ''' <summary>
    ''' An empty string means the format is unknown; Run resets it before scanning so an earlier
    ''' result is not reported.
    ''' </summary>
    Private mGPSFormat As String = ""
    ReadOnly Property DetectedGpsFormat As String
        Get
            Return mGPSFormat
        End Get
    End Property

    Private Sub Run()
        Dim NumCorruptedLines As Integer
        Dim NumLinesRead As Integer
        Dim strline As String
        Dim strlineSplit As String()
        eh.SetProgressBarValue(0)
        eh.Message("Analyzing GPS format... ", MessageTypeEnum.Comment)
        eh.IncrementProgressBarValue(10)
        Dim strLogFilePath_ As String = mLogFilePath
        Dim irowlabels_ As Integer = 0
        Dim irowstart_ As Integer = 0
        Dim arr As Integer = 0
        ' Reads Labels_Line to get position in Log for labels wanted
        Dim strMsg As String = ""
        ' An empty labels line or any message from ReadLabelsLine ends Run with the format left
        ' empty.
        strline = modUtilities.ReadLabelsLine(strLogFilePath_, irowlabels_, irowstart_, arr, strMsg)
        If strline = "" Or strMsg <> "" Then
            eh.Message("Aborting cCheckLatLonFormat_Thread because of error with labels line:" & strMsg, MessageTypeEnum.ErrorMsg)
            mGPSFormat = "" 'don't know but should not cause error
            IsRunning = False
            Exit Sub
        End If

        'Makes sure GPS position appears in labels_line and gets position
        If mstt.bGPSLatLonInSameField Then
            ' This is a case-sensitive substring test on the raw labels line, a quick gate before
            ' the exact per-field match below.
            If Not strline.Contains(mstt.pvGPSPos.LabelInLog) Then
                eh.Message(cERR_GPS_POS_NOT_DETERMINED, MessageTypeEnum.ErrorMsg)
                mGPSFormat = "" 'don't know but should not cause error
                IsRunning = False
                Exit Sub
            End If
        Else
            If Not strline.Contains(mstt.pvGPSLat.LabelInLog) Or Not strline.Contains(mstt.pvGPSLon.LabelInLog) Then
                eh.Message(cERR_GPS_POS_NOT_DETERMINED, MessageTypeEnum.ErrorMsg)
                mGPSFormat = "" 'don't know but should not cause error
                IsRunning = False
                Exit Sub
            End If
        End If

        'File format:
        'Labels_Line
        '<expedition>;28 -Mar-11;06:26:56.00;-47.2765;-61.7557;85.36;15.17;29.55;422.61;6.68;59.77
        '<expedition>;28 -Mar-11;06:26:57.00;-47.2765;-61.7557;85.36;15.17;29.55;422.35;6.67;59.77

        strlineSplit = Split(strline, mFieldSeparator)

        Dim strerror2 As String = ""
        'Makes sure varsettings labels are in labels_line
        Dim iLatPos As Integer
        Dim iLonPos As Integer
        Dim iLatLonPos As Integer
        ' The keys only identify the entries. The values are the settings' own variable objects,
        ' so the positions written by SetPositionInLogForLabels are read back through mstt.
        Dim dic As New Dictionary(Of String, CommonFilesPerf.PerformanceObjects.clPerfVariable)
        If mstt.bGPSLatLonInSameField = True Then
            dic.Add("GPSPos", mstt.pvGPSPos)
        Else
            dic.Add("GPSLat", mstt.pvGPSLat)
            dic.Add("GPSLon", mstt.pvGPSLon)
        End If
        ' A failure is only reported; Run carries on with whatever PositionInLog the variables
        ' hold.
        If Not SetPositionInLogForLabels(strlineSplit, dic, strerror2) Then eh.Message(strerror2, MessageTypeEnum.Critical)
        If mstt.bGPSLatLonInSameField Then
            iLatLonPos = mstt.pvGPSPos.PositionInLog
        Else
            iLatPos = mstt.pvGPSLat.PositionInLog
            iLonPos = mstt.pvGPSLon.PositionInLog
        End If

        mGPSFormat = ""
        ' ReadLines streams the file lazily, so reading stops as soon as a format is decided; the
        ' labels line comes through this loop again.
        For Each strline In System.IO.File.ReadLines(mLogFilePath)
            NumLinesRead = NumLinesRead + 1
            If NumLinesToRead > 0 Then 'only true for testing purposes
                If NumLinesRead > NumLinesToRead Then Exit For
            End If
            If IsNothing(strline) Then Continue For
            If strline = "" Then Continue For
            ' Skips lines made only of separators, such as ";;;;".
            If strline.Replace(mFieldSeparator, "").Length = 0 Then Continue For
            If mstt.bGPSLatLonInSameField = True Then
                ' Any line that contains the GPS label text (case-insensitive) is skipped, which
                ' drops the labels line; with separate fields only the latitude label is tested.
                If strline.ToLower.Contains(mstt.pvGPSPos.LabelInLog.ToLower) = True Then GoTo continuewithline 'continue loop
            Else
                If strline.ToLower.Contains(mstt.pvGPSLat.LabelInLog.ToLower) = True Then GoTo continuewithline 'continue loop
            End If
            strlineSplit = Split(strline, mFieldSeparator)
            'Try to see what the format of the latlon is
            Try

                Dim strlat As String = ""
                Dim strlon As String = ""
                If mstt.bGPSLatLonInSameField = True Then
                    ' With a combined field, spaces are collapsed first, so "-47.2765  -61.7557"
                    ' splits into latitude and longitude; a field with no space is treated as
                    ' having no position.
                    Dim strLatLon As String = RemoveExtraSpaces(strlineSplit(iLatLonPos))
                    If String.IsNullOrWhiteSpace(strLatLon) Then GoTo continuewithline ' no pos - gets next line
                    If Not strLatLon.Contains(" ") Then GoTo continuewithline ' no pos - gets next line
                    Dim strarrLatLon() As String = Split(strLatLon, " ")
                    strlat = strarrLatLon(0)
                    strlon = strarrLatLon(1)
                Else
                    strlat = RemoveExtraSpaces(strlineSplit(iLatPos))
                    strlon = RemoveExtraSpaces(strlineSplit(iLonPos))
                End If
                ' Non-numeric values move on to the next line without being counted as corrupted.
                If modUtilities.IsNumeric(strlat) = False Then GoTo continuewithline
                If modUtilities.IsNumeric(strlon) = False Then GoTo continuewithline
                ' When both values are below 0.1 in magnitude the line is treated as having no
                ' fix, e.g. 0.0 and 0.05; a single near-zero value still counts.
                If System.Math.Abs(CDbl(strlat)) < 0.1 And System.Math.Abs(CDbl(strlon)) < 0.1 Then GoTo continuewithline
                ' The integer part is taken from the text before the first dot, as an absolute
                ' value: "-4716.59" gives 4716.
                Dim part1lat As Double = System.Math.Abs(CDbl(Split(strlat, ".")(0)))
                Dim part1lon As Double = System.Math.Abs(CDbl(Split(strlon, ".")(0)))
                ' Latitude integer part 85 or more, or longitude integer part over 180, gives DMS (packed, e.g. 4716.59).
                ' Anything else gives DD, e.g. -47.2765 and -61.7557 give 47 and 61, hence DD.
                If part1lat >= 85 Then
                    mGPSFormat = "Degrees Minutes Seconds (DMS)" : Exit For
                End If
                If part1lon > 180 Then
                    mGPSFormat = "Degrees Minutes Seconds (DMS)" : Exit For
                End If
                ' Reached only when both integer parts are in range. The first qualifying line
                ' settles the format and no later line is examined.
                mGPSFormat = "Decimal Degrees (DD)"
                Exit For
            Catch
                ' Catches a line with fewer fields than the stored index, or a failed conversion;
                ' the line is counted and the scan moves on.
                NumCorruptedLines = NumCorruptedLines + 1
                Continue For
            End Try
continuewithline:
        Next
        If NumCorruptedLines > 0 Then eh.Message(NumCorruptedLines & cERR_CORRUPTED_LINES, MessageTypeEnum.Critical)

        IsRunning = False

    End Sub

    ''' <summary>
    ''' Repeatedly replaces cDOUBLE_SPACE with cSINGLE_SPACE until none remain, then trims, so the
    ''' combined field splits cleanly on a single space.
    ''' </summary>
    Private Function RemoveExtraSpaces(ByVal strInput As String) As String
        strInput = RemoveIllegalCharacters(strInput, cRemoveChar_Normal) 'this is probably not necessary
        Do While strInput.Contains(cDOUBLE_SPACE)
            strInput = strInput.Replace(cDOUBLE_SPACE, cSINGLE_SPACE)
        Loop
        Return strInput.Trim
    End Function
    ''' <summary>
    ''' For each variable that is not manual entry, compares LabelInLog case-insensitively with
    ''' every label and stores the first matching index in PositionInLog. A calculated variable
    ''' found in the labels, or a non-calculated one that is missing, adds to strError and makes the
    ''' result False. Any exception returns False with strError possibly partial.
    ''' </summary>
    Private Function SetPositionInLogForLabels(ByVal arrLabelsSplit() As String, ByVal dicPvToCalcPosInLog As Dictionary(Of String, CommonFilesPerf.PerformanceObjects.clPerfVariable),
                                              ByRef strError As String) As Boolean
        'finds labels in labels_line no matter what the length of labels_line is
        Dim issnPvToCalcFromLabelsLine As CommonFilesPerf.PerformanceObjects.clPerfVariable
        Dim j As Integer
        Dim bFound As Boolean
        Dim NotInLog As New List(Of String)
        ' A Nothing or empty dictionary returns True without touching strError.
        If IsNothing(dicPvToCalcPosInLog) OrElse dicPvToCalcPosInLog.Count = 0 Then Return True
        Dim bSuccess As Boolean = True
        Try
            bSuccess = True
            strError = ""
            For Each issnPvToCalcFromLabelsLine In dicPvToCalcPosInLog.Values
                If Not issnPvToCalcFromLabelsLine.IsManualEntry Then
                    bFound = False
                    ' When labels are duplicated, the first match wins.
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
                        ' Removal runs after the loop over Values has ended, because changing the
                        ' dictionary during that enumeration would throw. The key used is the
                        ' variable's Name, and bTemp records whether such a key was present.
                        Dim bTemp As Boolean = dicPvToCalcPosInLog.Remove(NotInLog(j))
                    Catch ex As Exception
                        strError = strError & vbCrLf & "Cannot calculate position in Log for '" & issnPvToCalcFromLabelsLine.Name & "': " & ex.Message
                        bSuccess = False
                    End Try
                Next
            End If

            Return bSuccess
        Catch ex As Exception
            bSuccess = False
            Return False
        End Try
    End Function
End Class
End Namespace
