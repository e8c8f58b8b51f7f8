Imports System.Globalization

''' <summary>
''' Cleans a delimited text log: a label line, then value lines. Keeps the chosen columns (under
''' new labels where mapped), drops rows outside the filters or under a minimum speed, keeps one
''' row per output interval and adds wind from a WindSourceSettings. An empty log, one without
''' value lines, or a value line whose cell count differs from the labels' is refused with an
''' InvalidDataException, and no file is written.
''' </summary>
Partial Public Class CleanerRunner
    Public Class Filter
        Public Label As String
        Public Min As Double
        Public Max As Double
    End Class

    Public InputFile As String = ""
    Public OutputFile As String = ""
    ''' <summary>1-based line of the labels, and first column holding a label.</summary>
    Public LabelsRow As Integer = 1
    Public LabelsCol As Integer = 1
    ''' <summary>1-based line of the first values.</summary>
    Public ValuesRow As Integer = 2
    ''' <summary>Column separator; empty: found from the label line.</summary>
    Public Separator As String = ""
    ''' <summary>Date and time columns; with TimeLabel empty, DateLabel holds the whole timestamp.</summary>
    Public DateLabel As String = ""
    Public TimeLabel As String = ""
    Public LatLabel As String = ""
    Public LonLabel As String = ""
    ''' <summary>Columns to keep, in output order; Nothing keeps all.</summary>
    Public SelectedLabels As List(Of String) = Nothing
    ''' <summary>Input label → output label.</summary>
    Public Renames As New Dictionary(Of String, String)
    ''' <summary>Seconds between output rows; 0 keeps every row.</summary>
    Public IntervalSeconds As Double = 0
    Public SpeedLabel As String = ""
    Public MinSpeed As Double = 0
    Public Filters As New List(Of Filter)
    Public Wind As WindSourceSettings = Nothing
    Public Cancel As Boolean = False
    Public RowsRead As Integer
    Public RowsWritten As Integer

    Public Event ProgressChanged(ByVal percent As Integer)

    Public Shared Function DetectSeparator(ByVal line As String) As Char
        Dim best As Char = ","c
        Dim bestCount As Integer = 0
        For Each c As Char In New Char() {","c, ";"c, ControlChars.Tab}
            Dim n As Integer = line.Split(c).Length - 1
            If n > bestCount Then best = c : bestCount = n
        Next
        Return best
    End Function

    ''' <summary>Labels of a log's label line (1-based), trimmed.</summary>
    Public Shared Function ReadLabels(ByVal file As String, Optional ByVal labelsRow As Integer = 1) As List(Of String)
        Dim result As New List(Of String)
        Dim i As Integer = 0
        For Each line As String In IO.File.ReadLines(file)
            i += 1
            If i = labelsRow Then
                For Each l As String In line.Split(DetectSeparator(line))
                    result.Add(l.Trim)
                Next
                Exit For
            End If
        Next
        Return result
    End Function

    ''' <summary>Date and time text to a time; Date.MinValue when it is no time.</summary>
    Public Shared Function ParseTime(ByVal dateText As String, ByVal timeText As String, Optional ByVal order As ValueFormats.Priority = ValueFormats.Priority.Auto) As Date
        Dim text As String = (dateText & " " & timeText).Trim
        Dim culture As CultureInfo = CultureInfo.InvariantCulture
        If order = ValueFormats.Priority.DayMonthYear Then culture = CultureInfo.GetCultureInfo("en-GB")
        If order = ValueFormats.Priority.MonthDayYear Then culture = CultureInfo.GetCultureInfo("en-US")
        Dim t As Date
        If Date.TryParse(text, culture, DateTimeStyles.AllowWhiteSpaces, t) Then Return t
        Return Date.MinValue
    End Function

    Private Shared Function ToNumber(ByVal text As String, ByRef value As Double) As Boolean
        Return Double.TryParse(text, NumberStyles.Float, CultureInfo.InvariantCulture, value)
    End Function

    Private Shared Function Fmt(ByVal value As Double) As String
        Return value.ToString("0.0##", CultureInfo.InvariantCulture)
    End Function

    Public Sub Run()
        Dim lines() As String = IO.File.ReadAllLines(InputFile)
        If lines.Length < LabelsRow OrElse lines(LabelsRow - 1).Trim = "" Then Throw New IO.InvalidDataException("The log has no label line: " & InputFile)
        Dim sep As Char = If(Separator = "", DetectSeparator(lines(LabelsRow - 1)), Separator(0))
        Dim labels As New List(Of String)
        For Each l As String In lines(LabelsRow - 1).Split(sep).Skip(LabelsCol - 1)
            labels.Add(l.Trim)
        Next
        If labels.Count < 2 Then Throw New IO.InvalidDataException("The label line holds no columns: " & InputFile)

        ' the rows, each checked against the labels
        Dim rows As New List(Of String())
        For i As Integer = ValuesRow - 1 To lines.Length - 1
            If lines(i).Trim = "" Then Continue For
            Dim cells() As String = lines(i).Split(sep).Skip(LabelsCol - 1).ToArray
            If cells.Length <> labels.Count Then Throw New IO.InvalidDataException("Line " & (i + 1) & " has " & cells.Length & " cells for " & labels.Count & " labels: " & InputFile)
            rows.Add(cells)
        Next
        If rows.Count = 0 Then Throw New IO.InvalidDataException("The log has no value lines: " & InputFile)
        RowsRead = rows.Count

        Dim iDate As Integer = labels.IndexOf(DateLabel)
        Dim iTime As Integer = labels.IndexOf(TimeLabel)
        Dim iLat As Integer = labels.IndexOf(LatLabel)
        Dim iLon As Integer = labels.IndexOf(LonLabel)
        Dim iSpeed As Integer = If(SpeedLabel = "", -1, labels.IndexOf(SpeedLabel))
        Dim keep As List(Of String) = If(SelectedLabels, labels)
        Dim keepIdx As New List(Of Integer)
        Dim outLabels As New List(Of String)
        For Each l As String In keep
            Dim k As Integer = labels.IndexOf(l)
            If k < 0 Then Continue For
            keepIdx.Add(k)
            outLabels.Add(If(Renames.ContainsKey(l), Renames(l), l))
        Next

        Dim addWind As Boolean = Wind IsNot Nothing AndAlso Wind.Kind <> WindSourceSettings.WindSourceKind.None
        Dim iHeading As Integer = -1
        If addWind Then
            outLabels.Add(Wind.OutputTwsLabel)
            outLabels.Add(Wind.OutputTwdLabel)
            If Wind.IncludeTwa Then
                iHeading = labels.IndexOf(Wind.HeadingVariable)
                outLabels.Add(Wind.OutputTwaLabel)
            End If
            LoadWind()
        End If

        RowsWritten = 0
        Dim lastBucket As Long = Long.MinValue
        Dim t0 As Date = Date.MinValue
        Using sw As New IO.StreamWriter(OutputFile, False)
            sw.WriteLine(String.Join(sep, outLabels))
            For r As Integer = 0 To rows.Count - 1
                If Cancel Then Exit For
                Dim cells() As String = rows(r)
                Dim v As Double
                If iSpeed >= 0 AndAlso (Not ToNumber(cells(iSpeed), v) OrElse v < MinSpeed) Then Continue For
                Dim dropped As Boolean = False
                For Each f As Filter In Filters
                    Dim k As Integer = labels.IndexOf(f.Label)
                    If k >= 0 AndAlso ToNumber(cells(k), v) AndAlso (v < f.Min OrElse v > f.Max) Then dropped = True
                Next
                If dropped Then Continue For

                Dim t As Date = Date.MinValue
                If iDate >= 0 Then t = ParseTime(cells(iDate), If(iTime >= 0, cells(iTime), ""))
                If IntervalSeconds > 0 AndAlso t <> Date.MinValue Then
                    If t0 = Date.MinValue Then t0 = t
                    Dim bucket As Long = CLng(Math.Floor((t - t0).TotalSeconds / IntervalSeconds))
                    If bucket = lastBucket Then Continue For
                    lastBucket = bucket
                End If

                Dim outCells As New List(Of String)
                For Each k As Integer In keepIdx
                    outCells.Add(cells(k))
                Next
                If addWind Then
                    Dim lat As Double = Double.NaN, lon As Double = Double.NaN
                    If iLat >= 0 Then ToNumber(cells(iLat), lat)
                    If iLon >= 0 Then ToNumber(cells(iLon), lon)
                    Dim w() As Double = WindAt(t, lat, lon)
                    If w Is Nothing Then
                        outCells.Add("") : outCells.Add("")
                        If Wind.IncludeTwa Then outCells.Add("")
                    Else
                        outCells.Add(Fmt(w(0))) : outCells.Add(Fmt(w(1)))
                        If Wind.IncludeTwa Then
                            If iHeading >= 0 AndAlso ToNumber(cells(iHeading), v) Then
                                Dim twa As Double = (w(1) - v) Mod 360
                                If twa > 180 Then twa -= 360
                                If twa < -180 Then twa += 360
                                outCells.Add(Fmt(twa))
                            Else
                                outCells.Add("")
                            End If
                        End If
                    End If
                End If
                sw.WriteLine(String.Join(sep, outCells))
                RowsWritten += 1
                If r Mod 1000 = 0 Then RaiseEvent ProgressChanged(CInt(100 * r / rows.Count))
            Next
        End Using
        RaiseEvent ProgressChanged(100)
    End Sub

#Region "Wind"
    Private windTimes As List(Of Date)
    Private windValues As List(Of Double())

    Private Sub LoadWind()
        If Wind.Kind = WindSourceSettings.WindSourceKind.Log Then
            LoadWindLog()
        ElseIf Wind.Kind = WindSourceSettings.WindSourceKind.GRIB Then
            LoadGrib()
        End If
    End Sub

    ''' <summary>Reads the wind log of a Log source; returns the number of samples.</summary>
    Public Function LoadWindLog() As Integer
        windTimes = New List(Of Date)
        windValues = New List(Of Double())
        Dim lines() As String = IO.File.ReadAllLines(Wind.LogFile)
        If lines.Length < 2 Then Throw New IO.InvalidDataException("The wind log has no value lines: " & Wind.LogFile)
        Dim sep As Char = DetectSeparator(lines(0))
        Dim labels As New List(Of String)(lines(0).Split(sep).Select(Function(x) x.Trim))
        Dim iDate As Integer = labels.IndexOf(If(Wind.LogSharedDateTime, Wind.LogDateTimeLabel, Wind.LogDateLabel))
        Dim iTime As Integer = If(Wind.LogSharedDateTime, -1, labels.IndexOf(Wind.LogTimeLabel))
        Dim iTws As Integer = labels.IndexOf(Wind.LogTwsLabel)
        Dim iTwd As Integer = labels.IndexOf(Wind.LogTwdLabel)
        If iDate < 0 OrElse iTws < 0 OrElse iTwd < 0 Then Throw New IO.InvalidDataException("The wind log lacks the time, TWS or TWD label: " & Wind.LogFile)
        For i As Integer = 1 To lines.Length - 1
            Dim cells() As String = lines(i).Split(sep)
            If cells.Length < labels.Count Then Continue For
            Dim t As Date = ParseTime(cells(iDate), If(iTime >= 0, cells(iTime), ""), Wind.LogTimestampOrder)
            Dim tws, twd As Double
            If t = Date.MinValue OrElse Not ToNumber(cells(iTws), tws) OrElse Not ToNumber(cells(iTwd), twd) Then Continue For
            windTimes.Add(t.AddSeconds(Wind.LogTimeShift))
            windValues.Add(New Double() {tws, twd})
        Next
        Return windTimes.Count
    End Function

    ''' <summary>{TWS, TWD} at a time and place, or Nothing where the source has none.</summary>
    Public Function WindAt(ByVal t As Date, ByVal lat As Double, ByVal lon As Double) As Double()
        Select Case Wind.Kind
            Case WindSourceSettings.WindSourceKind.Constant
                Return New Double() {Wind.ConstantTws, Wind.ConstantTwd}
            Case WindSourceSettings.WindSourceKind.Log
                If t = Date.MinValue OrElse windTimes.Count = 0 Then Return Nothing
                Dim i As Integer = windTimes.BinarySearch(t)
                If i >= 0 Then Return windValues(i)
                i = Not i
                If i = 0 Then Return windValues(0)
                If i >= windTimes.Count Then Return windValues(windTimes.Count - 1)
                ' linear between the samples around t, the direction the short way round
                Dim f As Double = (t - windTimes(i - 1)).TotalSeconds / (windTimes(i) - windTimes(i - 1)).TotalSeconds
                Dim a() As Double = windValues(i - 1), b() As Double = windValues(i)
                Dim dd As Double = b(1) - a(1)
                If dd > 180 Then dd -= 360
                If dd < -180 Then dd += 360
                Return New Double() {a(0) + f * (b(0) - a(0)), (a(1) + f * dd + 360) Mod 360}
            Case WindSourceSettings.WindSourceKind.GRIB
                Return GribWindAt(t, lat, lon)
        End Select
        Return Nothing
    End Function
#End Region
End Class
