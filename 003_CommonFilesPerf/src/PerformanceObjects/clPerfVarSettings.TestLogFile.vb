' Checks a performance log file against the perf var settings held by clPerfVarSettings.
' CalculateCenterGPSPos locates the GPS columns from the labels line, then scans the first data
' lines for a usable fix and classifies it as "UTM" or "Degrees". TestLogFile reads one data line
' and checks its date/time and GPS fields, then checks every calculated perf var definition. Both
' methods report problems as text rather than throwing. The PositionInLog values set here on the
' GPS perf vars are the ones TestLogFile reads later.
Imports CommonFilesPerf.PerformanceObjects

Imports System.IO
Imports CommonFilesUtil
Imports CommonFilesUtil.modUtilities
Imports CommonFilesUtil.JalneRel

Namespace PerformanceObjects
Partial Public Class clPerfVarSettings

    ''' <summary>
    ''' Returns "UTM" or "Degrees" for the first good GPS fix in the log, or "" with strError set if
    ''' any step fails, because every failure below is thrown and caught at the end.
    ''' </summary>
    Private Function CalculateCenterGPSPos(strLogFilePath As String, ByRef strError As String) As String
        Dim iCount As Integer = 0

        strError = ""

        Try
            ' The file must exist and the GPS perf vars matching the chosen layout (one combined
            ' field or separate lat/lon fields) must have labels, before any reading is tried.
            If strLogFilePath = "" OrElse Not File.Exists(strLogFilePath) Then
                Throw New Exception("Log file not found.")
            End If

            'Check if perfvars have been set
            If bGPSLatLonInSameField Then
                If IsNothing(pvGPSPos) OrElse pvGPSPos.LabelInLog = "" Then
                    Throw New Exception("GPSPos variable not defined.  Check your perf var settings")
                End If
            Else
                If IsNothing(pvGPSLat) OrElse pvGPSLat.LabelInLog = "" Then
                    Throw New Exception("GPSLat variable not defined.  Check your perf var settings")
                End If
                If IsNothing(pvGPSLon) OrElse pvGPSLon.LabelInLog = "" Then
                    Throw New Exception("GPSLon variable not defined.  Check your perf var settings")
                End If
            End If


            ' Reads the labels line and splits it on the same FieldSeparator used for data lines,
            ' so column indexes found here line up with data fields.
            Dim strLabelLine As String = CommonFilesUtil.modUtilities.ReadLabelsLine(strLogFilePath, 0, 50, iCount, strError)
            If strError <> "" Or strLabelLine = "" Then
                Throw New Exception("Could not read labels line of log file.  " & strError)
            End If
            ' Trailing blanks are trimmed so they do not add empty columns; tabs are kept when tab
            ' is the separator, since they are then real field boundaries.
            strLabelLine = strLabelLine.TrimEnd(" ")
            If Me.FieldSeparator <> vbTab Then
                strLabelLine = strLabelLine.TrimEnd(ControlChars.Tab)
            End If

            ' Trimming can leave an empty line (e.g. a line of only spaces), so emptiness is
            ' checked again.
            If strError <> "" Or strLabelLine = "" Then
                Throw New Exception("Could not read labels line of log file.  " & strError)
            End If

            Dim strLabels() As String = Split(strLabelLine, Me.FieldSeparator)

            ' Fewer than three fields means the separator probably does not match the file, so
            ' there is no point searching for columns.
            If IsNothing(strLabels) OrElse strLabels.Length <= 2 Then
                Throw New Exception("Unable to identify the fields in the data file.  Check your file format settings.")
            End If

            'Find fields corresponding to GPSLat and GPSLon perfVars
            If Not IsNothing(pvGPSPos) Then pvGPSPos.PositionInLog = -1
            ' Positions are reset to -1 first so a column found in an earlier file cannot satisfy
            ' the not-found checks below.
            If Not IsNothing(pvGPSLat) Then pvGPSLat.PositionInLog = -1
            If Not IsNothing(pvGPSLon) Then pvGPSLon.PositionInLog = -1

            Dim iCounter As Integer = 0
            ' iCount is reused here as the last label index; label matching is case-insensitive.
            iCount = UBound(strLabels)
            For iCounter = 0 To iCount
                If bGPSLatLonInSameField Then
                    'Locate GPS position as a unique variable
                    If LCase(strLabels(iCounter)) = LCase(pvGPSPos.LabelInLog) Then
                        ' In combined mode the first matching column wins.
                        pvGPSPos.PositionInLog = iCounter
                        Exit For
                    End If
                Else
                    'Locate GPS Lat/Lon as individual variables
                    If LCase(strLabels(iCounter)) = LCase(pvGPSLat.LabelInLog) Then
                        ' In separate mode, until both columns are found a later matching label
                        ' replaces an earlier one for the same variable.
                        pvGPSLat.PositionInLog = iCounter
                    ElseIf LCase(strLabels(iCounter)) = LCase(pvGPSLon.LabelInLog) Then
                        pvGPSLon.PositionInLog = iCounter
                    End If
                    ' The loop stops early only once both lat and lon columns are known.
                    If pvGPSLat.PositionInLog >= 0 And pvGPSLon.PositionInLog >= 0 Then Exit For
                End If
            Next iCounter

            If bGPSLatLonInSameField Then
                If pvGPSPos.PositionInLog < 0 Then
                    Throw New Exception("Unable to find column for " & pvGPSPos.LabelInLog & " perf var in data file.  Check your perf var settings.")
                End If
            Else
                If pvGPSLat.PositionInLog < 0 Then
                    Throw New Exception("Unable to find column for " & pvGPSLat.LabelInLog & " perf var in data file.  Check your perf var settings.")
                End If
                If pvGPSLon.PositionInLog < 0 Then
                    Throw New Exception("Unable to find column for " & pvGPSLon.LabelInLog & " perf var in data file.  Check your perf var settings.")
                End If
            End If

            'Find first line with good GPS data
            Dim lineCounter As Integer = 0
            Dim lineMax As Integer = 100
            Dim strLine() As String = Nothing
            Dim strLastLine As String = ""
            Dim strPos As String = ""
            Dim strLat As String = ""
            Dim strLon As String = ""

            ' On a good line the loop exits with strLastLine and strPos or strLat/strLon still
            ' set; every other line ends at Rowwithbadgps, which clears them, so strLastLine = ""
            ' after the loop means no good line was found.
            For Each currentline In File.ReadLines(strLogFilePath)
                strLastLine = currentline
                lineCounter = lineCounter + 1
                If currentline <> "" Then
                    'Skip label lines
                    If bGPSLatLonInSameField Then
                        ' Any line containing a GPS label text (including repeated header lines)
                        ' is treated as a label line and skipped.
                        If currentline.Contains(pvGPSPos.LabelInLog) Then GoTo Rowwithbadgps
                    Else
                        If currentline.Contains(pvGPSLat.LabelInLog) Or currentline.Contains(pvGPSLon.LabelInLog) Then GoTo Rowwithbadgps
                    End If
                    'It's not a label line - try to parse it
                    If lineCounter <= lineMax Then
                        Try
                            ' Any exception while parsing a line (e.g. CDbl overflowing) is
                            ' swallowed by the empty Catch and the line is treated as bad.
                            strLine = Split(currentline, Me.FieldSeparator)
                            If bGPSLatLonInSameField Then
                                'One field with pos
                                If UBound(strLine) < pvGPSPos.PositionInLog Then
                                    GoTo Rowwithbadgps
                                End If
                                ' In combined mode only emptiness is checked here; the value's
                                ' format is checked after the loop.
                                If strLine(pvGPSPos.PositionInLog) = "" Then GoTo Rowwithbadgps
                                strPos = strLine(pvGPSPos.PositionInLog)
                            Else
                                'separate fields for lat/lon
                                If UBound(strLine) < pvGPSLat.PositionInLog Then GoTo Rowwithbadgps
                                If UBound(strLine) < pvGPSLon.PositionInLog Then GoTo Rowwithbadgps
                                ' Only sign, decimal point and digits are kept, so "47.6N" becomes
                                ' "47.6" before the numeric test.
                                strLat = RemoveIllegalCharacters(strLine(pvGPSLat.PositionInLog), "+-.0123456789")
                                strLon = RemoveIllegalCharacters(strLine(pvGPSLon.PositionInLog), "+-.0123456789")
                                If strLat = "" Or Not IsNumeric(strLat) Then GoTo Rowwithbadgps
                                If strLon = "" Or Not IsNumeric(strLon) Then GoTo Rowwithbadgps
                                'Check whether lat and lon are too close to 0
                                If Math.Abs(CDbl(strLat)) < 0.5 And Math.Abs(CDbl(strLon)) < 0.5 Then GoTo Rowwithbadgps
                            End If
                            ' A usable line ends the search, skipping the reset below.
                            Exit For
                        Catch ex As Exception

                        End Try
                    End If
                End If
' Shared target for every rejected line: clears the candidate values so stale data from a rejected
' line cannot survive to the end of the loop.
Rowwithbadgps:
                strLastLine = ""
                strPos = ""
                strLat = ""
                strLon = ""
            Next
            If strLastLine = "" Then
                Throw New Exception("Could not find a good GPS coordinate in the log file")
            End If

            'Now calculate the center GPS position

            Dim dLat As Double = 0.0
            Dim dLon As Double = 0.0

            If bGPSLatLonInSameField Then
                ' Keeps digits, '-', '.' and ','; a period left right before the comma (e.g.
                ' "47.5N.,122.3W" becomes "47.5.,122.3") is removed, giving "47.5,122.3".
                strPos = RemoveIllegalCharacters(strPos, "-.,0123456789")
                Do While strPos.Contains(".,")
                    strPos = strPos.Replace(".,", ",")
                Loop
                If strPos = "" OrElse strPos = "," OrElse Not strPos.Contains(",") Then
                    Throw New Exception("The GPS position string is not parsable.  GPS position must be of the form 'Lat,Lon'")
                End If
                ' Only the first two parts are used as latitude and longitude; any extra parts are
                ' ignored.
                Dim strPosArray() As String = Split(strPos, ",")
                If strPosArray.Length < 2 Then
                    Throw New Exception("The GPS position string is not parsable.  GPS position must be of the form 'Lat,Lon'")
                End If
                If Not IsNumeric(strPosArray(0)) Then
                    Throw New Exception("The GPS position string is not parsable.  GPS position must be of the form 'Lat,Lon'")
                End If
                If Not IsNumeric(strPosArray(1)) Then
                    Throw New Exception("The GPS position string is not parsable.  GPS position must be of the form 'Lat,Lon'")
                End If
                dLat = CDbl(strPosArray(0))
                dLon = CDbl(strPosArray(1))
            Else
                dLat = CDbl(strLat)
                dLon = CDbl(strLon)
            End If

            ' A zero coordinate in either axis is rejected as no position.
            If dLat = 0.0 Or dLon = 0.0 Then
                Throw New Exception("Could not determine the center gps position for the data file.")
            End If

            'Check if GPS Locations are Lat/Lon or UTM
            'UTM will probably be > 180
            If dLat > 180.0 Or dLon > 180.0 Then
                Return "UTM"
            Else
                Return "Degrees"
            End If

        Catch ex As Exception
            strError = ex.Message
            Return ""
        End Try


    End Function

    ''' <summary>
    ''' Returns "" when every check passes, otherwise newline-separated messages; a fatal problem
    ''' with the data line replaces all of that with a single message from the outer Catch.
    ''' </summary>
    Public Function TestLogFile(LogFilePath As String, bCheckEmptyValues As String, intSkipLines As Integer) As String
        Dim strDateFormat As String
        Dim iTimePos As Integer
        Dim strResult As String
        Dim strFields() As String
        Dim strErrors As String = ""
        ' lstVarNames collects names in check order (read-in vars, then formula, derivative,
        ' discretized, average, table), so the later checks see only the vars accepted before
        ' them.
        Dim dpTest As New clDataPoints(dcPerfVars, Nothing)
        Dim lstVarNames As New List(Of String)
        Dim dtFirst As DateTime = DateTime.MinValue

        Try
            ' Reads the line after skipping intSkipLines lines; an empty result means the read
            ' failed and strErrors carries the reason.
            Dim strLine As String = ReadLineFromFile(LogFilePath, intSkipLines, strErrors)
            If strLine = "" Then
                Throw New Exception(strErrors)
            End If

            Try
                strFields = Split(strLine, FieldSeparator)
            Catch ex As Exception
                strFields = Nothing
            End Try

            ' A line with three fields or fewer cannot hold date, time and GPS columns, so testing
            ' stops here.
            If IsNothing(strFields) OrElse strFields.Length <= 2 Then
                Throw New Exception("Unable to identify the fields in the line: " & IIf(strLine <> "", strLine, "(empty line)"))
            End If

            'Check date and time
            Dim iDatePos As Integer
            If bDateTimeInSameField Then
                ' Column positions come from the PositionInLog values already set on these perf
                ' vars; this method does not search the labels.
                iDatePos = pvDateTime.PositionInLog
            Else
                iDatePos = pvDate.PositionInLog
                iTimePos = pvTime.PositionInLog
            End If

            Dim strDate As String = CleanupDate(strFields(iDatePos))
            ' strDateFormat starts as Nothing, which VB's = treats as equal to "", so the format
            ' is detected from this line on every call.
            If strDateFormat = "" Then
                strDateFormat = DetectDateFormat(strDate, bDateTimeInSameField, bDateTimeExpedition, bDateTimeBravo, bAmericanDate)
            End If

            If bDateTimeInSameField Then
                dtFirst = GetFormattedDateTime(strFields(iDatePos), strDateFormat, strErrors)
            Else
                Dim strTime As String = strFields(iTimePos)
                ' Separate date and time fields are joined with a comma before parsing with the
                ' detected format.
                dtFirst = GetFormattedDateTime(strDate & "," & strTime, strDateFormat, strErrors)
            End If

            ' DateTime.MinValue is the failure value here, so an unreadable date/time ends the
            ' test.
            If dtFirst = DateTime.MinValue Then
                Throw New Exception("Unable to read the date/time of the data line.  " & strErrors)
            End If

            'Check GPS position
            If bGPSLatLonInSameField Then
                Try
                    If pvGPSPos.PositionInLog < 0 Or pvGPSPos.PositionInLog > UBound(strFields) Then
                        Throw New Exception("GPS position column for " & pvGPSPos.LabelInLog & " perf var is not in the data line.  Check your perf var settings.")
                    End If
                    ' Upper-casing lets lower-case hemisphere letters pass: "47.6n,122.3w" passes,
                    ' but "47.6,-122.3" fails because the letters are required.
                    Dim strPos As String = strFields(pvGPSPos.PositionInLog).ToUpper()
                    If InStr(strPos, ",") <= 0 Then
                        Throw New Exception("Invalid GPS position '" & strPos & "'")
                    End If
                    Dim strLat As String = Split(strPos, ",")(0)
                    Dim strLon As String = Split(strPos, ",")(1)
                    If InStr(strLat, "N") = 0 And InStr(strLat, "S") = 0 Then
                        Throw New Exception("Invalid GPS position '" & strPos & "'")
                    End If
                    strLat = strLat.Replace("N", "")
                    strLat = strLat.Replace("S", "")
                    If InStr(strLon, "E") = 0 And InStr(strLon, "W") = 0 Then
                        Throw New Exception("Invalid GPS position '" & strPos & "'")
                    End If
                    strLon = strLon.Replace("E", "")
                    strLon = strLon.Replace("W", "")
                    If Not IsNumeric(strLat) OrElse Not IsNumeric(strLon) Then
                        Throw New Exception("Invalid GPS position '" & strPos & "'")
                    End If
                Catch ex As Exception
                    ' Every failure inside this Try, except the column check, is reported with
                    ' this one message.
                    If pvGPSPos.PositionInLog < 0 Or pvGPSPos.PositionInLog > UBound(strFields) Then Throw
                    Throw New Exception("Invalid GPS position '" & strFields(pvGPSPos.PositionInLog) & "'")
                End Try
            Else
                Try
                    If pvGPSLat.PositionInLog < 0 Or pvGPSLat.PositionInLog > UBound(strFields) Then
                        Throw New Exception("GPS latitude column for " & pvGPSLat.LabelInLog & " perf var is not in the data line.  Check your perf var settings.")
                    End If
                    ' Commas are removed and hemisphere letters stripped before the numeric test,
                    ' so "47.6N" passes as "47.6".
                    Dim strLatValue As String = strFields(pvGPSLat.PositionInLog).ToUpper().Replace(",", "")
                    strLatValue = strLatValue.Replace("N", "")
                    strLatValue = strLatValue.Replace("S", "")
                    If Not IsNumeric(strLatValue) Then
                        Throw New Exception("Invalid GPS latitude '" & strLatValue & "'")
                    End If
                Catch ex As Exception
                    ' Column errors are rethrown unchanged; any other failure is reported with the
                    ' raw field value.
                    If pvGPSLat.PositionInLog < 0 Or pvGPSLat.PositionInLog > UBound(strFields) Then Throw
                    Throw New Exception("Invalid GPS latitude '" & strFields(pvGPSLat.PositionInLog) & "'")
                End Try

                Try
                    If pvGPSLon.PositionInLog < 0 Or pvGPSLon.PositionInLog > UBound(strFields) Then
                        Throw New Exception("GPS longitude column for " & pvGPSLon.LabelInLog & " perf var is not in the data line.  Check your perf var settings.")
                    End If
                    Dim strLonValue As String = strFields(pvGPSLon.PositionInLog).ToUpper().Replace(",", "")
                    strLonValue = strLonValue.Replace("E", "")
                    strLonValue = strLonValue.Replace("W", "")
                    ' "O" is stripped from longitude as well as "E" and "W".
                    strLonValue = strLonValue.Replace("O", "")
                    If Not IsNumeric(strLonValue) Then
                        Throw New Exception("Invalid GPS longitude '" & strLonValue & "'")
                    End If
                Catch ex As Exception
                    If pvGPSLon.PositionInLog < 0 Or pvGPSLon.PositionInLog > UBound(strFields) Then Throw
                    Throw New Exception("Invalid GPS longitude '" & strFields(pvGPSLon.PositionInLog) & "'")
                End Try
            End If

            'Check perf vars read from the log
            Dim dcValues As New Dictionary(Of String, Double)
            ' Only numeric vars read directly from the log are checked; vars whose column is
            ' outside this line are skipped and never reach lstVarNames, so calculated vars that
            ' depend on them are later reported as not defined.
            For Each pv As clPerfVariable In dcPerfVars.Values
                If pv.CalculationType = CalculatedPerfVarType.ReadInLog And pv.IsNumeric() Then
                    Try
                        If pv.PositionInLog < 0 Or pv.PositionInLog > UBound(strFields) Then
                            Continue For
                        End If
                        ' And does not short-circuit, so CBool(bCheckEmptyValues) runs for every
                        ' field; a flag string CBool cannot convert sends each var to the Catch
                        ' below.
                        If strFields(pv.PositionInLog) = "" And CBool(bCheckEmptyValues) Then
                            dcValues(pv.Name) = 0.0
                        Else
                            Try
                                ' Non-numeric or unconvertible values become 0.0 instead of
                                ' errors; only the outer Catch reports an invalid value.
                                If IsNumeric(strFields(pv.PositionInLog)) Then
                                    dcValues(pv.Name) = CDbl(strFields(pv.PositionInLog))
                                Else
                                    dcValues(pv.Name) = 0.0
                                End If
                            Catch ex As Exception
                                dcValues(pv.Name) = 0.0
                            End Try
                        End If
                        ' A repeated name is reported once per repeat and not added again.
                        If Not lstVarNames.Contains(pv.Name) Then
                            lstVarNames.Add(pv.Name)
                        Else
                            strErrors = strErrors & "Perf var " & pv.Name & " (" & pv.LabelInLog & ") is defined more than once." & vbCrLf
                        End If
                    Catch ex As Exception
                        strErrors = strErrors & "Perf var " & pv.Name & " (" & pv.LabelInLog & ") has an invalid value '" & strFields(pv.PositionInLog) & "'" & vbCrLf
                    End Try
                End If
            Next

            'Check formula perf vars
            For Each pv As clPerfVariable In dcPerfVars.Values
                If pv.CalculationType = CalculatedPerfVarType.Formula Then
                    If Not lstVarNames.Contains(pv.Name) Then
                        lstVarNames.Add(pv.Name)
                    Else
                        strErrors = strErrors & "Formula perf var " & pv.Name & " is defined more than once." & vbCrLf
                    End If
                    ' A new parser per formula keeps variable values from one formula out of the
                    ' next.
                    Dim parser As New clMathFunctionParser
                    Try
                        parser.Formula = pv.CalculationFormula
                        Dim strVars() As String = parser.GetAllVariables()
                        Dim strCalcError As String
                        If Not IsNothing(strVars) Then
                            For iVar As Integer = 0 To UBound(strVars)
                                ' Each formula variable must be a defined perf var of any type or
                                ' one of the built-in names listed; other names stop this
                                ' formula's check.
                                If Not dcPerfVars.ContainsKey(strVars(iVar)) Then
                                    If Not {"PI", "E", "DT", "TIME", "DATE", "HOUR"}.Contains(strVars(iVar)) Then
                                        Throw New Exception("Unknown variable '" & strVars(iVar) & "' in formula")
                                    End If
                                End If
                            Next
                        End If
                        If Not IsNothing(strVars) Then
                            For iVar As Integer = 0 To UBound(strVars)
                                ' Dummy values 0, 1.1, 2.2, ... are assigned in order so Calculate
                                ' can run and reveal formula errors; the result itself is not
                                ' used.
                                parser.Value(strVars(iVar)) = 1.1 * iVar
                            Next
                        End If
                        strCalcError = ""
                        Dim dResult As Double = parser.Calculate(strCalcError)
                        If strCalcError <> "" Then
                            Throw New Exception(strCalcError)
                        End If
                    Catch ex As Exception
                        strErrors = strErrors & "Formula perf var " & pv.Name & ": " & ex.Message & vbCrLf
                    End Try
                End If
            Next

            'Check derivative perf vars
            For Each pv As clPerfVariable In dcPerfVars.Values
                If pv.CalculationType = CalculatedPerfVarType.Derivative Then
                    If Not lstVarNames.Contains(pv.Name) Then
                        lstVarNames.Add(pv.Name)
                    Else
                        strErrors = strErrors & "Calculated perf var " & pv.Name & " is defined more than once." & vbCrLf
                    End If
                    ' "d(Speed)" gives source "Speed": every "d(" is removed and trailing ")"
                    ' characters are trimmed.
                    Dim strSourceVar As String = pv.CalculationFormula.Replace("d(", "").TrimEnd(")"c)
                    ' The source must already be in lstVarNames: a read-in var, a formula var, or
                    ' a derivative met earlier in this loop.
                    If Not lstVarNames.Contains(strSourceVar) Then
                        strErrors = strErrors & "Calculated perf var " & pv.Name & ": source variable " & strSourceVar & " is not defined." & vbCrLf
                    End If
                End If
            Next

            'Check discretized perf vars
            For Each pv As clPerfVariable In dcPerfVars.Values
                If pv.CalculationType = CalculatedPerfVarType.Discretize Then
                    Dim pvDiscretize As New clPerfVarDiscretize
                    Dim strDiscretizeError As String = ""
                    ' A definition that does not parse is reported and its name is not added to
                    ' lstVarNames, so vars built on it are also reported.
                    If Not pvDiscretize.FromPerfVar(pv, strDiscretizeError) Then
                        strErrors &= String.Format("Discretized perf var {0}: {1}{2}", pv.Name, strDiscretizeError, vbCrLf)
                    Else
                        If String.IsNullOrEmpty(pvDiscretize.DiscretizedVar) Then
                            strErrors &= String.Format("Discretized perf var {0}: no variable to discretize.{1}", pv.Name, vbCrLf)
                        ElseIf Not dcPerfVars.ContainsKey(pvDiscretize.DiscretizedVar) Then
                            strErrors &= String.Format("Discretized perf var {0}: variable {1} is not defined.{2}", pv.Name, pvDiscretize.DiscretizedVar, vbCrLf)
                        End If
                        If Not lstVarNames.Contains(pv.Name) Then
                            lstVarNames.Add(pv.Name)
                        Else
                            strErrors = strErrors & "Calculated perf var " & pv.Name & " is defined more than once." & vbCrLf
                        End If
                    End If
                End If
            Next

            'Check average perf vars
            For Each pv As clPerfVariable In dcPerfVars.Values
                If pv.CalculationType = CalculatedPerfVarType.Average Then
                    If Not lstVarNames.Contains(pv.Name) Then
                        lstVarNames.Add(pv.Name)
                    Else
                        strErrors = strErrors & "Average perf var " & pv.Name & " is defined more than once." & vbCrLf
                    End If
                    ' Expected fields: variable name, averaging period, and an optional mode; e.g.
                    ' "Speed", "10", "Trailing" passes, while a period of "0" or a mode of
                    ' "trailing" does not, since the mode compare is case-sensitive.
                    Dim strAvgFields() As String = pv.TextFields()
                    If strAvgFields.Length < 2 Or strAvgFields.Length > 3 Then
                        strErrors = strErrors & "Average perf var " & pv.Name & ": definition must have 2 or 3 fields." & vbCrLf
                    Else
                        ' The averaged variable must already be accepted, so an average of a table
                        ' var, or of an average not yet reached in this loop, is reported as not
                        ' defined.
                        If Not lstVarNames.Contains(strAvgFields(0)) Then
                            strErrors = strErrors & "Average perf var " & pv.Name & ": averaged variable " & strAvgFields(0) & " is not defined." & vbCrLf
                        End If
                        If Not IsNumeric(strAvgFields(1)) OrElse CDbl(strAvgFields(1)) <= 0.0 Then
                            strErrors = strErrors & "Average perf var " & pv.Name & ": averaging period must be a positive number." & vbCrLf
                        End If
                        If strAvgFields.Length = 3 Then
                            If strAvgFields(2) <> "Centered" And strAvgFields(2) <> "Trailing" Then
                                strErrors = strErrors & "Average perf var " & pv.Name & ": invalid averaging mode." & vbCrLf
                            End If
                        End If
                    End If
                End If
            Next

            'Check table perf vars
            For Each pv As clPerfVariable In dcPerfVars.Values
                If pv.CalculationType = CalculatedPerfVarType.FromTable Then
                    If Not lstVarNames.Contains(pv.Name) Then
                        lstVarNames.Add(pv.Name)
                    Else
                        strErrors = strErrors & "Table perf var " & pv.Name & " is defined more than once." & vbCrLf
                    End If
                    Dim pvTable As New clPerfVarFromTable
                    Dim strTableError As String = ""
                    If Not pvTable.FromText(pv.CalculationFormula, strTableError) Then
                        strErrors = strErrors & "Table perf var " & pv.Name & ": " & strTableError & vbCrLf
                    ElseIf IsNothing(pvTable.PredictVarNames) OrElse Not lstVarNames.Contains(pvTable.PredictVarNames(0)) Then
                        If IsNothing(pvTable.PredictVarNames) OrElse pvTable.PredictVarNames.Length < 1 Then
                            strErrors = strErrors & "Table perf var " & pv.Name & ": no predictor variable defined." & vbCrLf
                        Else
                            strErrors = strErrors & "Table perf var " & pv.Name & ": predictor variable " & pvTable.PredictVarNames(0) & " is not defined." & vbCrLf
                        End If
                    ElseIf pvTable.TableType = clPerfVarFromTable.TableTypeEnum.Table2D Then
                        If IsNothing(pvTable.PredictVarNames) OrElse pvTable.PredictVarNames.Length <= 1 OrElse Not lstVarNames.Contains(pvTable.PredictVarNames(1)) Then
                            If IsNothing(pvTable.PredictVarNames) OrElse pvTable.PredictVarNames.Length <= 1 Then
                                strErrors = strErrors & "Table perf var " & pv.Name & ": second predictor variable not defined." & vbCrLf
                            Else
                                strErrors = strErrors & "Table perf var " & pv.Name & ": predictor variable " & pvTable.PredictVarNames(1) & " is not defined." & vbCrLf
                            End If
                        End If
                    End If
                End If
            Next

            ' Trailing line breaks are trimmed so an error-free run returns exactly "".
            strErrors = strErrors.TrimEnd(ControlChars.Cr, ControlChars.Lf)
            strResult = strErrors
        Catch ex As Exception
            FileClose(1)
            strResult = ex.Message
        End Try

        Return strResult
    End Function
End Class
End Namespace
