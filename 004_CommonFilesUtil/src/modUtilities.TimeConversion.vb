' Converts timestamps and durations between text, OLE Automation day numbers, Unix epoch seconds
' and Date values. GetFormattedDateTime is the main parser. It sends numeric epoch input to
' ExpeditionUtcToDate and compact digit text to its own slicing. All other text goes through AM/PM
' stripping, GetFormattedDate and CDate. Duration helpers split a second count into hours, minutes
' and seconds, and SimplifyHourMinuteSecondsString can shorten their text. The date parsers signal
' failure by setting the ByRef err and returning New Date(); the duration parsers return
' GLOBALS.NO_DATA_NUM, so callers must check for these.
Option Explicit On

Imports Newtonsoft.Json
Imports System.Windows.Forms.DataVisualization.Charting
Imports TenTec.Windows.iGridLib
Imports System.Drawing.Drawing2D
Imports System.Security.Cryptography
Imports System.Runtime.InteropServices

Partial Public Module modUtilities


    ''' <summary>
    ''' On failure err receives a message and New Date() is returned, so callers must test err or
    ''' compare with New Date(). A real value of midnight, 1 January of year 1, cannot be told apart
    ''' from failure.
    ''' </summary>
    Public Function GetFormattedDateTime(ByVal strDateTime As String, ByVal strFormat As String, ByRef err As String) As Date
        strDateTime = CleanupDate(strDateTime)

        ' Epoch format: the whole string is an OLE Automation day count, rounded to the second by
        ' ExpeditionUtcToDate.
        If strFormat = GLOBALS.DATETIME_FORMAT_EPOCH_NUM2 Then
            Try
                If strDateTime = "" Then
                    err = "Error: date empty"
                    Return New Date()
                End If
                If Not IsNumeric(strDateTime) Then
                    err = "Error: date value isn't numeric"
                    Return New Date()
                End If

                Return modUtilities.ExpeditionUtcToDate(CDbl(strDateTime))

            Catch ex As Exception
                err = "Error loading date: " + ex.Message
                Return New Date()
            End Try
        ElseIf strFormat = GLOBALS.DATETIME_FORMAT_EPOCH_NUM3 Then
            Try
                ' Compact format "yymmdd hhmmss" or "yyyymmdd hhmmss". Without a time part, index
                ' 1 throws and the Catch turns that into err. Example: "180101 2030" pads the time
                ' to "002030" and the date to "20180101", giving 2018-01-01 00:20:30.
                Dim strDate As String = Split(strDateTime, " ")(0)
                Dim strTime As String = Split(strDateTime, " ")(1)
                ' Anything after DECIMAL_SYMBOL is discarded, so this format drops fractional
                ' seconds.
                If strDate.Contains(GLOBALS.DECIMAL_SYMBOL) Then
                    strDate = Split(strDate, GLOBALS.DECIMAL_SYMBOL)(0)
                End If
                If strTime.Contains(GLOBALS.DECIMAL_SYMBOL) Then
                    strTime = Split(strTime, GLOBALS.DECIMAL_SYMBOL)(0)
                End If
                Do While strTime.Length < 6
                    strTime = "0" + strTime
                Loop
                If strDate.Length = 6 Then
                    strDate = "20" + strDate
                End If

                Dim sYr As String = Mid(strDate, 1, 4)
                Dim sMo As String = Mid(strDate, 5, 2)
                Dim sDa As String = Mid(strDate, 7, 2)

                Dim sHr As String = Mid(strTime, 1, 2)
                Dim sMi As String = Mid(strTime, 3, 2)
                Dim sSe As String = Mid(strTime, 5, 2)

                ' Only the time pieces are checked here; a bad year, month or day shows up when
                ' CDate throws below.
                If Not IsNumeric(sHr) OrElse
                        Not IsNumeric(sMi) OrElse
                        Not IsNumeric(sSe) Then
                    Throw New Exception("time value isn't numeric")
                End If

                Return CDate(sYr & "-" & sMo & "-" & sDa & " " & sHr & ":" & sMi & ":" & sSe)

            Catch ex As Exception
                err = "Error loading date: " + ex.Message
                Return New Date()
            End Try
        End If

        ' Free-form text needs a ':' here and a space below (checked after AM/PM removal);
        ' otherwise it is rejected without trying to parse.
        If Not strDateTime.Contains(":") Then
            err = "Error: invalid date format '" & strDateTime & "' for format " & strFormat
            Return New Date()
        End If
        ' AM/PM is detected case-insensitively and remembered before the markers are removed. The
        ' time is parsed without them, and the 12-hour shift is applied by hand at the end.
        Dim foundPM As Boolean = False
        Dim foundAM As Boolean = False
        If strDateTime.ToLower.Contains(GLOBALS.TIME_ZONE_PM) Then
            foundPM = True
        End If
        If strDateTime.ToLower.Contains(GLOBALS.TIME_ZONE_AM) Then
            foundAM = True
        End If
        If strDateTime.ToLower.Contains(GLOBALS.TIME_ZONE_PM) OrElse
            strDateTime.ToLower.Contains(GLOBALS.TIME_ZONE_AM) Then
            strDateTime = strDateTime.Replace(GLOBALS.TIME_ZONE_PM, "")
            strDateTime = strDateTime.Replace(GLOBALS.LOCAL_TIME_ZONE_PM, "")
            strDateTime = strDateTime.Replace(GLOBALS.LOCAL_TIME_ZONE_STD_PM, "")

            strDateTime = strDateTime.Replace(GLOBALS.TIME_ZONE_AM, "")
            strDateTime = strDateTime.Replace(GLOBALS.LOCAL_TIME_ZONE_AM, "")
            strDateTime = strDateTime.Replace(GLOBALS.LOCAL_TIME_ZONE_STD_AM, "")
        End If

        If Not strDateTime.Contains(" ") Then
            err = "Error: invalid date format '" & strDateTime & "' for format " & strFormat
            Return New Date()
        End If
        Dim sDate As String
        Dim sTime As String
        Try
            ' Only the first two space-separated pieces are used, date then time; the Try blocks
            ' guard the indexing.
            sDate = Split(strDateTime, " ")(0)
        Catch ex As Exception
            err = "Error: invalid date format '" & strDateTime & "' for format " & strFormat
            Return New Date()
        End Try
        Try
            sTime = Split(strDateTime, " ")(1)
        Catch ex As Exception
            err = "Error: invalid date format - time not recognized '" & strDateTime & "' for format " & strFormat
            Return New Date()
        End Try
        Dim dblSubSeconds As Double = 0
        ' A fraction of a second becomes a whole-second correction. For "12:30:15.7", CDbl("0.7")
        ' rounds to 1 and one second is added at the end. 0.5 rounds to 0 under banker's rounding.
        ' A malformed fraction leaves sTime unchanged.
        If sTime.Contains(":") AndAlso sTime.Contains(GLOBALS.DECIMAL_SYMBOL) Then
            Try
                Dim dbsubseconds2 As Double = CDbl("0." & Split(sTime, GLOBALS.DECIMAL_SYMBOL)(1))
                dblSubSeconds = Math.Round(dbsubseconds2)
                sTime = Split(sTime, GLOBALS.DECIMAL_SYMBOL)(0)
            Catch ex As Exception
            End Try
        End If
        If Not IsDate(sTime) Then
            err = "Error: invalid date format - time not recognized '" & strDateTime & "' for format " & strFormat
            Return New Date()
        End If

        ' The date piece is parsed with the same format. A default Date result counts as failure,
        ' and err is replaced by a message naming the whole input.
        Dim dDate As Date = GetFormattedDate(sDate, strFormat, err)
        If dDate = New Date() Then
            err = "Error: invalid date format '" & strDateTime & "' for format " & strFormat
            Return New Date()
        End If
        Try
            ' Date and time are rejoined as "yyyy-MM-dd time", so CDate sees an ISO date whatever
            ' layout the original date piece had.
            dDate = CDate(dDate.ToString("yyyy-MM-dd") + " " + sTime)
        Catch ex As Exception
            err = "Error: invalid date format '" & strDateTime & "' for format " & strFormat
            Return New Date()
        End Try
        ' 12-hour correction: 3:15 with PM becomes 15:15, 12:xx with PM is left alone, and 12:xx
        ' with AM becomes 00:xx.
        If foundPM AndAlso dDate.Hour <> 12 Then
            dDate = dDate.AddHours(12)
        ElseIf foundAM AndAlso
            dDate.Hour = 12 Then
            dDate = dDate.AddHours(-12)
        End If
        Return dDate.AddSeconds(dblSubSeconds)
    End Function
    ''' <summary>
    ''' Matching uses only the first three letters, case-insensitively, so "Sept", "SEP" and
    ''' "September" all give 9. Unmatched text gives -1, and Nothing throws on ToLower.
    ''' </summary>
    Public Function MonthNameToNumber(ByVal val As String) As Integer
        If val.ToLower.StartsWith("jan") Then Return 1
        If val.ToLower.StartsWith("feb") Then Return 2
        If val.ToLower.StartsWith("mar") Then Return 3
        If val.ToLower.StartsWith("apr") Then Return 4
        If val.ToLower.StartsWith("may") Then Return 5
        If val.ToLower.StartsWith("jun") Then Return 6
        If val.ToLower.StartsWith("jul") Then Return 7
        If val.ToLower.StartsWith("aug") Then Return 8
        If val.ToLower.StartsWith("sep") Then Return 9
        If val.ToLower.StartsWith("oct") Then Return 10
        If val.ToLower.StartsWith("nov") Then Return 11
        If val.ToLower.StartsWith("dec") Then Return 12
        Return -1
    End Function

    ''' <summary>
    ''' example input: strDate "180101",strTime "2030" 
    ''' </summary>
    Public Function GetBravoDateTime(ByVal strDate As String, ByVal strTime As String, ByVal bShowMilliSec As Boolean, ByRef err As String) As Date
        ' Uses the same slicing as the compact branch of GetFormattedDateTime, but can keep the
        ' fraction of the time. With bShowMilliSec, "2030.5" becomes 00:20:30 followed by
        ' DECIMAL_SYMBOL and "5" before CDate. The date's fraction is always dropped.
        strTime = CleanupDate(strTime)
        Dim subSeconds As String = ""
        Try
            If strDate.Contains(GLOBALS.DECIMAL_SYMBOL) Then
                strDate = Split(strDate, GLOBALS.DECIMAL_SYMBOL)(0)
            End If
            strDate = CleanupDate(strDate)
            ' A six-digit date is taken as 2000s: "180101" becomes "20180101".
            If strDate.Length = 6 Then strDate = "20" + strDate
            If strTime.Contains(GLOBALS.DECIMAL_SYMBOL) Then
                If bShowMilliSec Then
                    subSeconds = GLOBALS.DECIMAL_SYMBOL + Split(strTime, GLOBALS.DECIMAL_SYMBOL)(1)
                End If
                strTime = Split(strTime, GLOBALS.DECIMAL_SYMBOL)(0)
            End If

            Do While strTime.Length < 6
                strTime = "0" + strTime
            Loop

            Dim sYr As String = Mid(strDate, 1, 4)
            Dim sMo As String = Mid(strDate, 5, 2)
            Dim sDa As String = Mid(strDate, 7, 2)

            Dim sHr As String = Mid(strTime, 1, 2)
            Dim sMi As String = Mid(strTime, 3, 2)
            Dim sSe As String = Mid(strTime, 5, 2)

            Return CDate(sYr & "-" & sMo & "-" & sDa & " " & sHr & ":" & sMi & ":" & sSe & subSeconds)

        Catch ex As Exception
            ' Any slicing or CDate failure ends here with err set and the default Date returned.
            err = "Error loading date: " + ex.Message
            Return New Date()
        End Try
    End Function

    ''' <summary>
    ''' FromOADate reads days since 30 December 1899, with the time as the fractional day. The
    ''' result is then rounded to the nearest second: 12:00:00.700 gains a second and loses its 700
    ''' ms, giving 12:00:01.000, while exactly 500 ms rounds down.
    ''' </summary>
    Public Function ExpeditionUtcToDate(ByVal utc As Double) As Date
        Dim ret As Date = Date.FromOADate(utc)

        If ret.Millisecond > 500 Then
            ret = ret.AddSeconds(1)
        End If

        ret = ret.AddMilliseconds(-ret.Millisecond)

        Return ret
    End Function
    ''' <summary>
    ''' Inverse of ExpeditionUtcToDate without rounding, so sub-second parts stay in the fractional
    ''' day.
    ''' </summary>
    Public Function DateToExpeditionUtc(ByVal dt As Date) As Double
        Return dt.ToOADate
    End Function
    ''' <summary>
    ''' ' MM.ss -> seconds
    ''' performance min values are expressed as MM.ss for example 1 min 30 sec = 1.30. This function corrects the expression
    ''' </summary>
    Public Function PerfMinutesToSeconds(ByVal value As String) As Double
        Dim min As Double
        Dim sec As Double
        ' The number before the DATETIME_SECONDS marker is read as MMSS digits. For "130", min =
        ' 130 and sec = 130 \ 100 = 1, giving 1*60 + 130 - 100 = 90 seconds.
        If InStr(LCase(value), GLOBALS.DATETIME_SECONDS) > 0 Then
            min = CDbl(Split(value, GLOBALS.DATETIME_SECONDS)(0))
            sec = CLng(min) \ 100
            Return (sec * 60 + min - sec * 100)
        ElseIf InStr(LCase(value), GLOBALS.DATETIME_MINUTES) > 0 Then
            min = CDbl(Split(value, GLOBALS.DATETIME_MINUTES)(0))
            sec = CLng(min) \ 100
            Return (sec * 60 * 60 + (min - sec * 100) * 60)
        End If
        Return 0
    End Function
    ''' <summary>
    ''' ' seconds -> MM.ss
    ''' performance min values are expressed as MM.ss for example 1 min 30 sec = 1.30. This function converts the expression from seconds
    ''' </summary>
    Public Function SecondsToPerfMinutes(ByVal value As Double) As String
        ' Writes "MMSS" plus DATETIME_SECONDS, the layout PerfMinutesToSeconds reads: 90 gives
        ' "0130" plus the marker. CLng rounds the input first, and minutes above 99 simply widen.
        If Double.IsNaN(value) Then Return GLOBALS.NONE
        Dim m As Double = CLng(value) \ 60
        Dim s As Double = CLng(value) - (m * 60)
        Return Format(m, "00") + Format(s, "00") + GLOBALS.DATETIME_SECONDS
    End Function
    Public Function SecondsToMinuteSecondsString(ByVal value As Double) As String
        Return SecondsToMinuteSecondsString(value, False)
    End Function
    Public Function SecondsToMinuteSecondsString(ByVal value As Double, ByVal bTrim As Boolean) As String
        If Double.IsNaN(value) Then Return GLOBALS.NONE

        ' Minutes are not capped and no hours field exists: 3725 gives "62:05". The magnitude is
        ' formatted and the sign added after, so -90 gives "-01:30", or "-1:30" when trimmed.
        Dim m As Double = CLng(Math.Abs(value)) \ 60
        Dim s As Double = CLng(Math.Abs(value)) - (m * 60)
        Dim a As String = Format(m, "00") + ":" + Format(s, "00")
        If bTrim Then a = SimplifyHourMinuteSecondsString(a)
        Return IIf(value < 0, "-", "") + a
    End Function
    ''' <summary>
    ''' Converts hh:mm:ss to seconds
    ''' </summary>
    Public Function HourMinuteSecondsStringToSeconds(ByVal time As String) As Integer
        ' Nothing and empty return 0, while unparsable text returns GLOBALS.NO_DATA_NUM, so
        ' missing and bad input differ.
        If IsNothing(time) Then Return 0
        If time.Length = 0 Then Return 0

        Try
            ' A leading '-' negates the result, and every '-' is removed before splitting.
            ' Example: "-01:02:03" gives -(3600 + 120 + 3) = -3723.
            Dim multi As Integer = CInt(IIf(Mid(time, 1, 1) = "-", -1, 1))
            Dim arr() As String = Split(time.Replace("-", ""), ":")
            Dim a As Integer = 0

            ' The number of ':' pieces picks the layout; for a count not listed, only the first
            ' piece is read, as seconds.
            Select Case UBound(arr)
                Case 2 ' hh:nn:ss
                    a = CInt(arr(0)) * 3600 + CInt(arr(1)) * 60 + CInt(arr(2))
                Case 1 ' nn:ss
                    a = CInt(arr(0)) * 60 + CInt(arr(1))
                Case Else ' ss
                    a = CInt(arr(0))
            End Select

            Return multi * a
        Catch ex As Exception
            Return GLOBALS.NO_DATA_NUM
        End Try
    End Function
    ''' <summary>
    ''' Converts hh:mm to minutes 
    ''' </summary>
    Public Function HourMinutesStringToMinutes(ByVal time As String) As Integer
        If IsNothing(time) Then Return 0
        If time.Length = 0 Then Return 0

        ' Sign handling matches HourMinuteSecondsStringToSeconds: "1:30" gives 90 and "-1:30"
        ' gives -90. A lone number is taken as minutes, and conversion failures give
        ' GLOBALS.NO_DATA_NUM.
        Dim multi As Integer = CInt(IIf(Mid(time, 1, 1) = "-", -1, 1))
        Dim arr() As String = Split(time.Replace("-", ""), ":")

        Try
            Dim a As Integer
            Select Case UBound(arr)

                Case 1 ' hh:nn
                    a = CInt(arr(0)) * 60 + CInt(arr(1))

                Case Else
                    a = CInt(arr(0))
            End Select
            Return multi * a
        Catch ex As Exception
            Return GLOBALS.NO_DATA_NUM
        End Try
    End Function

    Public Function SecondsToHourMinuteSeconds(ByVal value As Integer) As String
        Return SecondsToHourMinuteSeconds(value, False)
    End Function
    ''' <summary>
    ''' also accepts negative values where '(-)h:mm:ss'
    ''' </summary>
    Public Function SecondsToHourMinuteSeconds(ByVal value As Integer, ByVal bTrim As Boolean) As String
        If Double.IsNaN(value) Then Return GLOBALS.NONE

        Dim a As Integer
        Dim b As Integer
        Dim c As Integer
        ' Hours are not folded into days and widen past two digits: 3725 gives "01:02:05" and
        ' 360000 gives "100:00:00". The sign goes on the formatted magnitude, so -65 gives
        ' "-00:01:05", or "-1:05" with bTrim.
        Dim reminder As Integer = Math.Abs(value)
        a = reminder \ 3600
        reminder = reminder - (a * 3600)
        b = reminder \ 60
        reminder = reminder - (b * 60)
        c = reminder

        Dim s As String = Format(a, "00") + ":" + Format(b, "00") + ":" + Format(c, "00")
        If bTrim Then s = SimplifyHourMinuteSecondsString(s)
        Return IIf(value < 0, "-", "") + s
    End Function
    Public Function SecondsToHourMinuteSecondsArray(ByVal value As Integer) As Integer()
        If Double.IsNaN(value) Then Return New Integer(2) {}

        ' Holds hours, minutes and seconds of the magnitude only, so 3725 and -3725 both give {1,
        ' 2, 5}.
        Dim a(2) As Integer ' hh:mm:ss
        Dim reminder As Integer = Math.Abs(value)
        Dim t As Integer
        t = reminder \ 3600
        a(0) = t
        reminder = reminder - (t * 3600)
        t = reminder \ 60
        a(1) = t
        a(2) = reminder - (t * 60)

        Return a
    End Function
    Public Function SecondsToHourMinuteSecondsDate(ByVal value As Integer) As Date
        Dim arr() As Integer = Nothing
        arr = SecondsToHourMinuteSecondsArray(value)
        ' CDate reads the "h:m:s" text as a time of day on the default date, so the magnitude must
        ' stay under 86400 seconds. The sign is dropped by the array helper.
        Return CDate(CStr(arr(0)) & ":" & CStr(arr(1)) & ":" & CStr(arr(2)))
    End Function
    ''' <summary>
    ''' also accepts negative values where '(-)hh:mm:ss'
    ''' </summary>
    Public Function SecondsToHourMinuteSecondsString(ByVal value As Integer) As String
        Return SecondsToHourMinuteSecondsString(value, False)
    End Function
    Public Function SecondsToHourMinuteSecondsString(ByVal value As Integer, ByVal bTrim As Boolean) As String
        Dim a As Integer
        Dim b As Integer
        Dim c As Integer
        ' Same arithmetic and output as SecondsToHourMinuteSeconds, without its NaN check.
        Dim reminder As Integer = Math.Abs(value)
        Dim t As Integer
        t = reminder \ 3600
        a = t
        reminder = reminder - (t * 3600)
        t = reminder \ 60
        b = t
        c = reminder - (t * 60)

        Dim s As String = Format(a, "00") + ":" + Format(b, "00") + ":" + Format(c, "00")
        If bTrim Then s = SimplifyHourMinuteSecondsString(s)
        Return IIf(value < 0, "-", "") + s
    End Function
    Public Function SecondsToDaysHourMinuteSecondsString(ByVal value As Integer) As String
        Dim a As Integer
        Dim b As Integer
        Dim c As Integer
        Dim d As Integer
        ' Hours of 24 or more move into a days prefix, and a zero seconds field is left out. For
        ' example, 90061 gives "1 days 01:01:01", 3600 gives "01:00" and 45 gives "00:00:45".
        Dim r As Integer = Math.Abs(value)
        Dim t As Integer
        t = r \ 3600
        b = t
        r = r - (t * 3600)
        t = r \ 60
        If b >= 24 Then
            a = b \ 24
            b = b - (a * 24)
        End If
        c = t
        d = r - (t * 60)

        Dim s As String = Format(b, "00") + ":" + Format(c, "00") + IIf(d > 0, ":" + Format(d, "00"), "")

        If a > 0 Then s = CStr(a) + " days " + s

        Return IIf(value < 0, "-", "") + s
    End Function
    Public Function SimplifyHourMinuteSecondsString(ByVal val As String) As String
        If IsNothing(val) OrElse val = "" Then
            Return ""
        End If

        ' Leading zeros and colons are stripped by recursion, so "00:02:05" becomes "2:05" and
        ' "00:00:00" becomes "0". A leading '-' is set aside and restored. Text starting with any
        ' other character is returned as is, which ends the recursion.
        Select Case Mid(val, 1, 1) ' check first char
            Case "-" ' found
                Return "-" + SimplifyHourMinuteSecondsString(Mid(val, 2))
            Case "0", ":" ' found
                ' keep going before doing stuff
            Case Else
                Return val
        End Select

        ' A lone "0" or ":" collapses to "0", as does text that trims to nothing below.
        If val.Length = 1 Then Return CStr(0)

        Dim trimmed As String = val.TrimStart("0"c).TrimStart(":"c)
        If trimmed = "" Then Return CStr(0)
        Return SimplifyHourMinuteSecondsString(trimmed)
    End Function
    Public Function HoursToDayHoursMinuteSecondsArr(ByVal value As Double) As Double()
        ' Returns {days, hours, minutes, seconds, sign} for the magnitude, with sign 1 or -1. Days
        ' and hours are removed by repeated subtraction, so the loop count grows with the value.
        ' Example: 25.5 gives 1 day, 1 hour and 0.5 h = 1800 s, which is 30 minutes and 0 seconds.
        Dim sign As Integer
        If value >= 0 Then
            sign = 1
        Else
            value = -value
            sign = -1
        End If
        Dim a As Double = 0  ' days
        Dim b As Double = 0  ' hours
        Dim c As Double = 0  ' minutes
        Dim d As Double = 0  ' seconds

        If value >= 24 Then
            Do While value >= 24
                a += 1
                value -= 24
            Loop
        End If
        If value >= 1 Then
            Do While value >= 1
                b += 1
                value -= 1
            Loop
        End If
        ' The leftover fraction of an hour becomes seconds, and the seconds part goes through
        ' JalneRel.Misc.MathRound with zero digits.
        value *= 3600
        c = CLng(Math.Abs(value)) \ 60
        d = Math.Abs(value) - CLng(c * 60)
        d = JalneRel.Misc.MathRound(d, 0)
        Return {a, b, c, d, sign}
    End Function
    Public Function HoursToDayHoursMinuteSecondsString(ByVal value As Double) As String
        Dim a As Double ' days
        Dim b As Double ' hours
        Dim c As Double ' minutes
        Dim d As Double ' seconds
        Dim e As Integer ' sign
        Dim result As Double() = HoursToDayHoursMinuteSecondsArr(value)
        a = result(0)
        b = result(1)
        c = result(2)
        d = result(3)
        e = CInt(result(4))

        ' Hours are unpadded while minutes and seconds have two digits, and days appear only when
        ' non-zero: 25.5 gives "1 days 1:30:00" and -1.5 gives "-1:30:00".
        Dim s As String = IIf(a > 0, CStr(a) & " days ", "") & Format(b, "0") + ":" +
            Format(c, "00") + ":" + Format(d, "00")
        Return IIf(e < 0, "-", "") + s
    End Function 'HoursToDayHoursMinuteSecondsString

    Public Function SplitEqual(ByVal InputString As String,
                               ByVal SeparationSize As Integer) _
                               As String()
        ' The piece count is the length divided by the size, rounded up, and the last piece holds
        ' the remainder: "abcdefg" with size 3 gives "abc", "def" and "g". Empty or Nothing input
        ' returns Nothing, not an empty array.
        Dim a As Integer = Len(InputString) \ SeparationSize
        If Len(InputString) Mod SeparationSize > 0 Then a += 1

        If a = 0 Then
            Return Nothing
        End If

        Dim Substrings(a - 1) As String

        For index = 0 To a - 1
            Substrings(index) = Mid$(InputString, index * SeparationSize + 1,
                                     SeparationSize)
        Next index
        Return Substrings
    End Function
    Public Function TimeStampStringToSeconds(ByVal ts As String) As Integer
        ts = ts.ToLower
        ' Empty text and conversion errors such as a CInt overflow give 60, while text without
        ' digits or with value zero gives 10.
        If ts = "" Then Return 60
        Try
            Dim s As String = RemoveIllegalCharacters(ts, "0123456789")
            If s = "" Then
                Return 10
            Else
                Dim a As Integer = CInt(s)
                If a = 0 Then
                    Return 10
                Else
                    ' Markers are tested on the lower-cased text: DATETIME_SECONDS multiplies by
                    ' 60 and DATETIME_MINUTES by 3600, and both apply if both are present. Plain
                    ' "45" returns 45.
                    If ts.Contains(GLOBALS.DATETIME_SECONDS) Then a = a * 60
                    If ts.Contains(GLOBALS.DATETIME_MINUTES) Then a = a * 60 * 60

                    Return a
                End If
            End If
        Catch
            Return 60
        End Try
    End Function
    Public Function SecondsToTimeStampString(ByVal sec As Integer) As String
        Dim ts As String = ""
        Dim bNeg As Boolean = False
        If sec < 0 Then
            bNeg = True
            sec = Math.Abs(sec)
        End If

        ' Hours get DATETIME_MINUTES, minutes get DATETIME_SECONDS and seconds get LABEL_SECONDS,
        ' with zero fields left out. Example: 3725 gives "1", DATETIME_MINUTES, "2",
        ' DATETIME_SECONDS, "5", LABEL_SECONDS.
        Dim arr() As Integer = SecondsToHourMinuteSecondsArray(sec)
        If arr(0) > 0 Then
            ' Only more than 24 hours splits into days, so 86400 seconds stays as 24 hours, while
            ' 90000 gives "1 days " and 1 hour.
            If arr(0) > 24 Then
                ts += (CStr(arr(0) \ 24) + " days ")
                arr(0) = arr(0) Mod 24
            End If
            If arr(0) > 0 Then
                ts += CStr(arr(0)) + GLOBALS.DATETIME_MINUTES
            End If
        End If

        If arr(1) > 0 Then
            ts += CStr(arr(1)) + GLOBALS.DATETIME_SECONDS
        End If
        If arr(2) > 0 Then
            ts += CStr(arr(2)) + GLOBALS.LABEL_SECONDS
        End If
        ' Zero gives "0" plus LABEL_SECONDS with no sign; '-' is added only to non-empty text.
        If ts = "" Then
            ts = "0" + GLOBALS.LABEL_SECONDS
        Else
            If bNeg Then
                ts = "-" + ts
            End If
        End If
        Return ts
    End Function

    Public Function TimeSegmentsIntersect(ByVal dtStart1 As Date, ByVal dtStop1 As Date,
                                          ByVal dtStart2 As Date, ByVal dtStop2 As Date) As Boolean
        ' Uses a zero threshold, so any overlap longer than zero whole seconds counts.
        Return TimeSegmentsIntersect(dtStart1, dtStop1,
                                          dtStart2, dtStop2,
                                          0)
    End Function
    Public Function TimeSegmentsIntersect(ByVal dtStart1 As Date, ByVal dtStop1 As Date,
                                              ByVal dtStart2 As Date, ByVal dtStop2 As Date,
                                              ByVal minIntersectionTimeSeconds As Integer) As Boolean
        ' A segment whose start is after its stop never intersects. Otherwise the overlap runs
        ' from the later start to DateMin of the two stops, in whole seconds by DateDiff, and must
        ' be strictly greater than minIntersectionTimeSeconds. Example: 10:00-11:00 and
        ' 10:20-11:00 share 2400 seconds.
        If dtStart1 > dtStop1 Then Return False
        If dtStart2 > dtStop2 Then Return False

        ' The earlier start decides which start begins the overlap; if the earlier segment ends
        ' before the other begins, there is none.
        If dtStart1 < dtStart2 Then
            If dtStop1 < dtStart2 Then
                Return False
            Else
                Return DateDiff(DateInterval.Second, dtStart2, DateMin(dtStop1, dtStop2)) > minIntersectionTimeSeconds
            End If
        Else
            If dtStart1 > dtStop2 Then Return False
            Return DateDiff(DateInterval.Second, dtStart1, DateMin(dtStop1, dtStop2)) > minIntersectionTimeSeconds
        End If
    End Function

    <System.Runtime.CompilerServices.Extension>
    Public Function ToUnixEpoch(ByVal dt As Date) As Double
        ' Counts whole seconds from 1970-01-01 00:00 with DateDiff and applies no time-zone
        ' conversion to dt. "1/1/1970" reads as 1 January whether the culture puts month or day
        ' first.
        Return DateDiff(DateInterval.Second, CDate("1/1/1970"), dt)
    End Function
    Public Function FromUnixEpoch(ByVal epoch As Double) As Date
        ' Inverse of ToUnixEpoch. AddSeconds keeps the fraction of epoch, and no time-zone
        ' conversion is applied.
        Return CDate("1/1/1970").AddSeconds(epoch)
    End Function
End Module
