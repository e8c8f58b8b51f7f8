' Provides string and date helpers: listing or testing characters outside an allowed set, counting
' one character in a file, building numeric format masks, replacing accented letters, tidying log
' text, ordering mixed numeric and text lists, and rounding, splitting and comparing DateTime
' values. Date parsing runs in a fixed order. CleanupDate reduces the input to digits, separators,
' '·' and spaces. IsValidDate checks the result against a named format, and GetFormattedDate
' reorders the parts to year-month-day before converting. DetectDateFormat guesses a format name
' from a sample. The rounding helpers format a value to a coarser string, parse it back and add
' the rounded amount.
Imports System
Imports System.IO
Imports System.Data.SqlClient
Imports System.Windows.Forms

Partial Public Module modUtilities

    ''' <summary>
    ''' Returns every character of str that is absent from validChars, in order and with repeats
    ''' kept. For example, "a#b#" with validChars "ab" gives "##". A null or empty str gives "".
    ''' </summary>
    Public Function GetIllegalCharacters(ByVal str As String, ByVal validChars As String) As String
        Dim s As String = ""
        If IsNothing(str) OrElse str.Length = 0 Then Return ""
        ' Mid is 1-based, so the loop runs from 1 to Length rather than from 0.
        For i As Integer = 1 To str.Length
            If Not validChars.Contains(Mid(str, i, 1)) Then
                s &= Mid(str, i, 1)
            End If
        Next
        Return s
    End Function

    ''' <summary>
    ''' Collects the characters not in validChars into a '·'-separated list for display, swapping a
    ''' few characters for printable text first. For example, "a#b$" with validChars "ab" gives
    ''' "#·$".
    ''' </summary>
    Public Function GetIllegalCharactersForDisplay(ByVal str As String, ByVal validChars As String) As String
        Dim s As String = ""
        Dim cc As String
        If IsNothing(str) OrElse str.Length = 0 Then Return ""
        For i As Integer = 1 To str.Length
            cc = Mid(str, i, 1)
            If Not validChars.Contains(cc) Then
                If cc = "·" Then cc = "'""'"
                If cc = "Δ" Then cc = "Δ"
                If cc = "’" Then cc = "''"
                If cc = "‘" Then cc = "`"
                ' The separator is added only once s is non-empty, so the list has no leading '·'.
                s &= IIf(s = "", "", "·") & cc
            End If
        Next
        Return s
    End Function

    ''' <summary>
    ''' Works like GetIllegalCharactersForDisplay with the test inverted: it lists the characters of
    ''' str that do appear in illegalChars.
    ''' </summary>
    Public Function GetIllegalCharactersForDisplay2(ByVal str As String, ByVal illegalChars As String) As String
        Dim s As String = ""
        Dim cc As String
        If IsNothing(str) OrElse str.Length = 0 Then Return ""
        For i As Integer = 1 To str.Length
            cc = Mid(str, i, 1)
            If illegalChars.Contains(cc) Then
                If cc = "·" Then cc = "'""'"
                If cc = "Δ" Then cc = "Δ"
                If cc = "’" Then cc = "''"
                If cc = "‘" Then cc = "`"
                s &= IIf(s = "", "", "·") & cc
            End If
        Next
        Return s
    End Function

    ''' <summary>
    ''' Stops at the first character missing from validChars. A null or empty str counts as having
    ''' none and returns False.
    ''' </summary>
    Public Function HasIllegalCharacter(ByVal str As String, ByVal validChars As String) As Boolean
        If IsNothing(str) OrElse str.Length = 0 Then Return False
        For i As Integer = 1 To str.Length
            If Not validChars.Contains(Mid(str, i, 1)) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Reads the file in blocks of 32768 characters (arr(32767) has that many elements) and stops
    ''' after maxReads blocks, so only the start of a large file is counted.
    ''' </summary>
    Public Function CountCharactersInFile(ByVal file_name As String, ByVal character As String, ByVal maxReads As Integer) As Integer
        Dim re = New StreamReader(file_name)
        Dim arr(32767) As Char
        ' The count starts at 1, so a file with no matches returns 1 and a file with n matches
        ' returns n + 1.
        Dim iCount = 1
        Dim ii = 0
        Dim nReadChars As Integer
        nReadChars = re.Read(arr, 0, arr.Length)
        ' The loop needs both tests true, so a maxReads of 0 or less reads nothing beyond the
        ' first block.
        While nReadChars > 0 And ii < maxReads
            For i As Integer = 0 To nReadChars - 1
                If arr(i) = character Then iCount += 1
            Next i
            ii += 1
            nReadChars = re.Read(arr, 0, arr.Length)
        End While
        re.Close()
        Threading.Thread.Sleep(100)
        re.Dispose()
        Return iCount
    End Function

    ''' <summary>
    ''' Builds a numeric format mask with dec zero decimals. For example, 3 gives "0.000", and 0 or
    ''' a negative value gives "0".
    ''' </summary>
    Public Function DecimalsToDefaultFormat(ByVal dec As Integer) As String
        If dec <= 0 Then Return "0"
        Dim rtn As String = "0."
        For i As Integer = 1 To dec
            rtn &= "0"
        Next
        Return rtn
    End Function

    ''' <summary>
    ''' Replaces each character in strFrom with the character at the same index in strTo, so the two
    ''' literals must keep the same length (51 each). Letter case is left as it is.
    ''' </summary>
    Public Function RemoveAccentLowerCase(ByVal aString As String) As String
        Dim strFrom As Char() = "ÀÁÂÃÄÇÈÉÊËÌÍÎÏÑÒÓÔÕÖÙÚÛÜàáâãäçèéêëìíîïñòóôõöùúûüýÿ·".ToCharArray()
        Dim strTo As Char() = "AAAAACEEEEIIIINOOOOOUUUUaaaaaceeeeiiiinooooouuuuyy-".ToCharArray()
        For i As Integer = 0 To strFrom.GetUpperBound(0)
            If strFrom(i) = "·" Then Continue For 'This letter may be in the name of characters, therefore, must not be replaced
            aString = aString.Replace(strFrom(i), strTo(i))
        Next
        Return aString

    End Function

    ''' <summary>
    ''' Normalises a value for a log line. Null becomes "", and blank becomes "Not set" when
    ''' NullToNotSet is set. Line breaks are removed, then spaces are trimmed, then underscores.
    ''' </summary>
    Public Function CheckAndFormatLogTextValue(ByVal val_ As String, ByVal NullToNotSet As Boolean, ByVal AddEllipseIfLongerThen As Integer) As String
        If IsNothing(val_) Then val_ = ""
        If NullToNotSet AndAlso String.IsNullOrWhiteSpace(val_) Then val_ = "Not set"
        ' vbCrLf is removed before lone vbCr; a lone vbLf is not removed.
        val_ = val_.Replace(vbCrLf, "")
        val_ = val_.Replace(vbCr, "")
        ' Spaces are trimmed before underscores, so "_x_ " becomes "x" but " _x_" keeps no space
        ' and "_ x _" keeps its inner spaces as " x ".
        val_ = val_.Trim(" "c)
        val_ = val_.Trim("_"c)
        ' With a limit of 5, "abcdefgh" becomes "abcde...". A limit of 0 or less turns truncation
        ' off.
        If AddEllipseIfLongerThen > 0 AndAlso val_.Length > AddEllipseIfLongerThen Then
            val_ = Mid(val_, 1, AddEllipseIfLongerThen) & "..."
        End If
        Return val_
    End Function

    ''' <summary>
    ''' Puts the numeric entries first in ascending numeric order, then the other entries sorted as
    ''' text. A null list gives an empty list.
    ''' </summary>
    Public Function SortStringListNumerically(ByVal lst As List(Of String)) As List(Of String)
        If IsNothing(lst) Then Return New List(Of String)
        Dim lstDouble = New List(Of Double)
        Dim lstString = New List(Of String)
        For Each s As String In lst
            If IsNumeric(s) Then
                lstDouble.Add(CDbl(s))
            Else
                lstString.Add(s)
            End If
        Next
        lstDouble.Sort()
        lstString.Sort()
        Dim rtn = New List(Of String)
        For Each d As Double In lstDouble
            ' Numeric entries are rebuilt from the Double, so the original spelling is not kept:
            ' "01.50" comes back as "1.5".
            rtn.Add(d.ToString)
        Next
        For Each s As String In lstString
            rtn.Add(s)
        Next
        Return rtn
    End Function

    ''' <summary>
    ''' Rounds the millisecond part to a multiple of roundToMillisec. A step of 0 returns dt
    ''' unchanged.
    ''' </summary>
    Public Function RoundMillisec(ByVal dt As DateTime, ByVal roundToMillisec As Integer) As DateTime
        If roundToMillisec = 0 Then Return dt

        ' The milliseconds are divided by the step, passed to MathRound with 0 digits, and
        ' multiplied back by the step.
        Dim msec = CInt(JalneRel.Misc.MathRound(dt.Millisecond / roundToMillisec, 0) * roundToMillisec)

        ' Formatting to whole seconds drops the old milliseconds before the rounded amount is
        ' added. A result of 1000 carries into the next second.
        Return CDate(dt.ToString("yyyy-MM-dd HH:mm:ss")).AddMilliseconds(msec)
    End Function

    ''' <summary>
    ''' Rounds the time of day to a multiple of roundToSeconds. A step of 0 returns dt unchanged,
    ''' and a step of 1 only drops the fraction of a second through the string round trip.
    ''' </summary>
    Public Function RoundSeconds(ByVal dt As DateTime, ByVal roundToSeconds As Integer) As DateTime
        If roundToSeconds = 0 Then Return dt
        If roundToSeconds = 1 Then Return CDate(dt.ToString("yyyy-MM-dd HH:mm:ss"))

        ' Seconds since midnight are divided by the step, rounded and scaled back. For example,
        ' 23:59:50 has 86390 seconds; if that rounds up to 86400 for a step of 60, the result
        ' lands on the next day's midnight.
        Dim sec = CInt(JalneRel.Misc.MathRound((dt.Second + dt.Minute * 60 + dt.Hour * 3600) / roundToSeconds, 0) * roundToSeconds)

        Return CDate(dt.ToString("yyyy-MM-dd")).AddSeconds(sec)
    End Function

    ''' <summary>
    ''' Rounds to whole minutes first. Steps of 1 or less stop there; larger steps round the minute
    ''' within its hour.
    ''' </summary>
    Public Function RoundMinutes(ByVal dt As DateTime, ByVal roundToMinutes As Integer) As DateTime
        dt = RoundSeconds(dt, 60)
        If roundToMinutes <= 1 Then Return dt

        Dim min As Integer = CInt(JalneRel.Misc.MathRound(dt.Minute / roundToMinutes, 0) * roundToMinutes)

        ' The rounded minutes are added to the start of the hour, so 60 carries into the next
        ' hour.
        Return CDate(dt.ToString("yyyy-MM-dd HH:00:00")).AddMinutes(min)
    End Function

    Public Function ToTimeOnly(ByVal dt As DateTime) As DateTime
        ' Drops the date by parsing back the long time string, which uses the current culture's
        ' time pattern.
        Return CDate(dt.ToLongTimeString)
    End Function

    Public Function ToDateOnly(ByVal dt As DateTime) As DateTime
        ' Drops the time part by parsing back the "yyyy-MM-dd" string.
        Return CDate(dt.ToString("yyyy-MM-dd"))
    End Function

    Public Function ToDateTime(ByVal dtDate As DateTime, ByVal dtTime As DateTime) As DateTime
        ' Joins the date part of dtDate with the time of day of dtTime, to whole seconds.
        Return CDate(dtDate.ToString("yyyy-MM-dd") & " " & dtTime.ToLongTimeString)
    End Function

    Public Function DateToString(ByVal dt As DateTime) As String
        ' Only month and day are zero-padded; the year is written as the number itself.
        Return dt.Year & "-" & Format(dt.Month, "00") & "-" & Format(dt.Day, "00")
    End Function

    Public Function TimeToString(ByVal dt As DateTime) As String
        ' The hour is not padded, so 9:05 gives "9:05". Seconds are left out.
        Return dt.Hour & ":" & Format(dt.Minute, "00")
    End Function

    Public Function DateMax(ByVal dt1 As DateTime, ByVal dt2 As DateTime) As DateTime
        ' When the two are equal, dt1 is returned.
        If Date.Compare(dt1, dt2) < 0 Then Return dt2
        Return dt1
    End Function

    Public Function DateMin(ByVal dt1 As DateTime, ByVal dt2 As DateTime) As DateTime
        ' When the two are equal, dt1 is returned.
        If Date.Compare(dt1, dt2) > 0 Then Return dt2
        Return dt1
    End Function

    ''' <summary>Check that string contains a valid date in expected format.</summary>
    ''' <param name="strDate">string to be checked.</param>
    ''' <param name="strFormat">Expected format.</param>
    ''' <returns>True if the string is in the expected format.</returns>
    Public Function IsValidDate(ByVal strDate As String, ByVal strFormat As String) As Boolean
        ' Any exception, such as a null strFormat, makes the check return False.
        Try
            strDate = CleanupDate(strDate)
            Dim dateOK = True
            Dim dateStr As String = strDate
            ' The part after "·" is the time and is checked alone. The part before it is kept as
            ' the date. A string without "·" that holds a ":" is checked whole as a time.
            If strDate.Contains("·") Then ' contains both date and time so check each
                dateStr = Split(strDate, "·", , CompareMethod.Binary)(1)
                If Not IsDate(dateStr) Then Return False
                strDate = Split(strDate, "·", , CompareMethod.Binary)(0)
            End If
            ' After the split, strDate holds only the date part.
            If strDate.Contains(":") Then Return IsDate(dateStr)
            ' Only the five named layouts and "expedition" are accepted, in any letter case. Any
            ' other format name returns False.
            Select Case strFormat.ToLower
                Case "yyyy-mm-dd"
                    Dim dateVec As String() = Split(strDate, "-")
                    If IsNothing(dateVec) OrElse dateVec.Length <> 3 Then Return False
                    'IsDate allows format like "2018-1-1" which we do not want!
                    If dateVec(0).Length <> 4 Then Return False
                    Return IsDate(strDate)
                Case "dd/mm/yyyy"
                    Dim dateVec As String() = Split(strDate, "/")
                    If IsNothing(dateVec) OrElse dateVec.Length <> 3 Then Return False
                    If dateVec(2).Length <> 2 Then Return False
                    ' The two-digit year gets a "20" prefix, and the parts are reordered to
                    ' year-month-day before IsDate checks them.
                    Return IsDate("20" & dateVec(2) & "-" & dateVec(1) & "-" & dateVec(0))
                Case "yyyy/mm/dd"
                    Dim dateVec As String() = Split(strDate, "/")
                    If IsNothing(dateVec) OrElse dateVec.Length <> 3 Then Return False
                    If dateVec(2).Length <> 4 Then Return False
                    Return IsDate(dateVec(2) & "-" & dateVec(1) & "-" & dateVec(0))
                Case "dd/yyyy/mm"
                    Dim dateVec As String() = Split(strDate, "/")
                    If IsNothing(dateVec) OrElse dateVec.Length <> 3 Then Return False
                    If dateVec(2).Length <> 2 Then Return False
                    Return IsDate("20" & dateVec(2) & "-" & dateVec(0) & "-" & dateVec(1))
                Case "yyyy/dd/mm"
                    Dim dateVec As String() = Split(strDate, "/")
                    If IsNothing(dateVec) OrElse dateVec.Length <> 3 Then Return False
                    If dateVec(2).Length <> 4 Then Return False
                    Return IsDate(dateVec(2) & "-" & dateVec(0) & "-" & dateVec(1))
                Case "expedition"
                    ' Expedition values are plain numbers, so only numeric content is checked.
                    Return IsNumeric(strDate)
                Case Else
                    Return False
            End Select
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>Remove illegal characters and trim strDate.</summary>
    ''' <param name="strDate">String to be cleaned.</param>
    ''' <returns>Cleaned string.</returns>
    Public Function CleanupDate(ByVal strDate As String) As String
        ' An empty or null strDate returns "" before any Replace is attempted.
        If strDate = "" Then Return ""
        ' A 'Δ' marks the same date and time split as '·', so both are unified before filtering.
        strDate = strDate.Replace("Δ", "·")
        strDate = strDate.TrimStart(" "c)
        strDate = strDate.TrimEnd(" "c)
        ' Only digits, '-', '/', ':', '·' and space are kept.
        strDate = RemoveIllegalCharacters(strDate, "0123456789-/:· ")
        ' Collapses runs of '·', for example "··" or "···", to one, so later splits on '·' put the
        ' time at index 1.
        Do Until Not (strDate.Contains("··"))
            strDate = strDate.Replace("··", "·")
        Loop
        Return strDate
    End Function

    ''' <summary>Determines the format form string strDate. It is assumed that days and months are expressed with two digits (e.g. 06) and years with 2 or 4 digits</summary>
    ''' <param name="strDate">string with date</param>
    ''' <param name="bDateTimeInSameField">Should be true if date and time are in the same field.</param>
    ''' <param name="bDateTimeExpedition">Should be true if date and time are in Expedition format.</param>
    ''' <param name="bAmericanDate">Set true if month is in the first number. OK to set false is date is not determined. Else excpetion is raised.</param>
    Public Function DetectDateFormat(ByVal strDate As String, ByVal bDateTimeInSameField As Boolean, ByVal bDateTimeExpedition As Boolean, ByVal bDateTimeBravo As Boolean, ByVal bAmericanDate As Boolean) As String
        ' The Expedition flag is checked first, then Bravo. Either one short-circuits all parsing.
        If bDateTimeExpedition Then Return "expedition"
        If bDateTimeBravo Then Return "DateTimeBravo"
        strDate = CleanupDate(strDate)
        ' When date and time share a field, only the part before '·' is examined.
        If bDateTimeInSameField And strDate.Contains("·") And Not bDateTimeExpedition Then strDate = Split(strDate, "·", , CompareMethod.Binary)(0)
        ' Any '-' is taken as year-month-day, whatever the order of the parts.
        If strDate.Contains("-") Then
            Return "yyyy-MM-dd"
        ElseIf strDate.Contains("/") Then
            Dim v As String() = Split(strDate, "/", , CompareMethod.Binary)
            ' Anything other than three parts gives "", meaning the format is unknown.
            If v.Length <> 3 Then Return ""
            ' The third part decides the year width: "01/02/03" gives "dd/mm/yy", or "mm/dd/yy"
            ' when bAmericanDate is set.
            If v(2).Length = 2 Then
                Return IIf(bAmericanDate, "mm/dd/yy", "dd/mm/yy")
            Else
                Return IIf(bAmericanDate, "mm/dd/yyyy", "dd/mm/yyyy")
            End If
        ElseIf strDate.Contains(":") Then
            Dim v As String() = Split(strDate, ":", , CompareMethod.Binary)
            If v.Length <> 3 Then Return ""
            If v(2).Length = 2 Then
                Return IIf(bAmericanDate, "mm:dd:yy", "dd:mm:yy")
            Else
                Return IIf(bAmericanDate, "mm:dd:yyyy", "dd:mm:yyyy")
            End If
        Else
            Return ""
        End If
    End Function

    ''' <summary>Returns a date from a string given that it has a fixed format. The following formats are recognized: yyyy-mm-dd, dd/mm/yyyy, yyyy/mm/dd, dd/yyyy/mm, yyyy/dd/mm, Expedition(number of seconds after 2000-01-01)
    ''' </summary>
    ''' <param name="strDate">Date string.</param>
    ''' <param name="strFormat">Date format</param>
    ''' <param name="err">error string.</param>
    ''' <returns>A Date.</returns>
    Public Function GetFormattedDate(ByVal strDate As String, ByVal strFormat As String, ByRef err As String) As Date
        Dim v As String()

        strDate = CleanupDate(strDate)
        ' An invalid string returns Nothing, which for a Date is its default value, with the
        ' reason in err.
        If Not IsValidDate(strDate, strFormat) Then
            err = "Could not convert '" & strDate & "' to a date using the format '" & strFormat
            Return Nothing
        End If
        ' The time after '·' is discarded, so the result always has midnight as its time.
        If strDate.Contains("·") Then strDate = Split(strDate, "·", , CompareMethod.Binary)(0)
        err = ""
        Try
            Select Case strFormat.ToLower
                Case "yyyy-mm-dd"
                    Return CDate(strDate)
                Case "dd/mm/yyyy"
                    v = Split(strDate, "/", , CompareMethod.Binary)
                    ' As in IsValidDate, the third part gets a "20" prefix and the parts are
                    ' reordered to year-month-day.
                    Return CDate("20" & v(2) & "-" & v(1) & "-" & v(0))
                Case "yyyy/mm/dd"
                    v = Split(strDate, "/", , CompareMethod.Binary)
                    Return CDate(v(2) & "-" & v(1) & "-" & v(0))
                Case "yyyy/dd/mm"
                    v = Split(strDate, "/", , CompareMethod.Binary)
                    Return CDate(v(2) & "-" & v(0) & "-" & v(1))
                Case "dd/yyyy/mm"
                    v = Split(strDate, "/", , CompareMethod.Binary)
                    Return CDate("20" & v(2) & "-" & v(0) & "-" & v(1))
                Case "expedition"
                    Try
                        ' The cleaned string is converted to a Double and passed to
                        ' ExpeditionUtcToDate; a failure is reported in err.
                        Return ExpeditionUtcToDate(CDbl(strDate))
                    Catch ex As Exception
                        err = "GetFormattedDate: " & ex.Message
                        Return Nothing
                    End Try
                Case Else
                    ' Unknown formats cannot arrive here, because IsValidDate has already returned
                    ' False for them.
                    Return Nothing
            End Select
        Catch ex As Exception
            err = ex.Message
            Return Nothing
        End Try

    End Function

End Module
