Imports System.Globalization

''' <summary>
''' Cleans a delimited text log: a label line, then value lines. Keeps the chosen columns (under
''' new labels where mapped), trims a slow start and end, drops rows outside the filters or under
''' a minimum speed, keeps one row per output interval, adds text → number and calculated
''' variables and the wind of a WindSourceSettings, and writes the time and position as asked. An
''' empty log, one without value lines, or a value line whose cell count differs from the labels'
''' is refused with an InvalidDataException, and no file is written.
''' </summary>
Partial Public Class CleanerRunner
    Public Class Filter
        Public Label As String
        Public Min As Double
        Public Max As Double
        ''' <summary>True: keep the rows between Min and Max; False: remove them.</summary>
        Public Keep As Boolean = True
        ''' <summary>True: applied to the output rows, after the resampling.</summary>
        Public After As Boolean = False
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
    ''' <summary>Formats of the date and time text ("" or "Auto": any the culture reads).</summary>
    Public DateFormat As String = ""
    Public TimeFormat As String = ""
    ''' <summary>When set, the timestamp column holds seconds since this time.</summary>
    Public SecondsSince As Date = Date.MinValue
    Public LatLabel As String = ""
    Public LonLabel As String = ""
    ''' <summary>Lat and lon in one column, separated by a space.</summary>
    Public LatLonLabel As String = ""
    ''' <summary>Positions written as DDMM.mmmm (NMEA) rather than decimal degrees.</summary>
    Public PositionDdmm As Boolean = False
    ''' <summary>Columns to keep, in output order; Nothing keeps all.</summary>
    Public SelectedLabels As List(Of String) = Nothing
    ''' <summary>Input label → output label.</summary>
    Public Renames As New Dictionary(Of String, String)
    ''' <summary>Seconds between output rows; 0 keeps every row.</summary>
    Public IntervalSeconds As Double = 0
    ''' <summary>Gaps up to this many seconds are filled by interpolation; 0 fills none.</summary>
    Public InterpolateSeconds As Double = 0
    Public SpeedLabel As String = ""
    Public MinSpeed As Double = 0
    ''' <summary>Rows at the start and the end with TrimSpeedLabel under TrimSpeed are left out.</summary>
    Public TrimSpeedLabel As String = ""
    Public TrimSpeed As Double = 0
    Public Filters As New List(Of Filter)
    ''' <summary>Text → number variables: Caption the new column, Unit the text column, BaseValue for unlisted text.</summary>
    Public TextToNumber As New List(Of DataSeries)
    ''' <summary>Calculated variables: Prefix the name, Suffix the formula with [label] for a column's value.</summary>
    Public Calculated As New List(Of ValueFormat)
    ''' <summary>Output time: a format ("" keeps the input's cells), one or two columns, a shift.</summary>
    Public OutputTimeFormat As String = ""
    Public OutputTimeSeparate As Boolean = True
    Public OutputDateLabel As String = "Date"
    Public OutputTimeLabel As String = "Time"
    Public ShiftSeconds As Integer = 0
    ''' <summary>Output position, moved to the bow by BowOffsetFt along the heading in BowHeadingLabel.</summary>
    Public OutputPositionDdmm As Boolean = False
    Public OutputPositionSingle As Boolean = False
    Public OutputLatLabel As String = ""
    Public OutputLonLabel As String = ""
    Public BowOffsetFt As Double = 0
    Public BowHeadingLabel As String = ""
    Public Wind As WindSourceSettings = Nothing
    Public Cancel As Boolean = False
    Public RowsRead As Integer
    Public RowsWritten As Integer
    ''' <summary>Per variable, the number of cells that could not be read as a number where one was needed.</summary>
    Public VariableErrors As New Dictionary(Of String, Integer)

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

    Private Shared Function Known(ByVal format As String) As Boolean
        Return format <> "" AndAlso format <> "Auto"
    End Function

    ''' <summary>The time of a row by the date/time settings.</summary>
    Public Function RowTime(ByVal dateText As String, ByVal timeText As String) As Date
        Dim v As Double
        If SecondsSince <> Date.MinValue Then Return If(ToNumber(dateText, v), SecondsSince.AddSeconds(v), Date.MinValue)
        If Known(DateFormat) OrElse Known(TimeFormat) Then
            Dim t As Date
            Dim format As String = (If(Known(DateFormat), DateFormat, "") & " " & If(Known(TimeFormat), TimeFormat, "")).Trim
            If Date.TryParseExact((dateText & " " & timeText).Trim, format, CultureInfo.InvariantCulture, DateTimeStyles.None, t) Then Return t
        End If
        Return ParseTime(dateText, timeText)
    End Function

    ''' <summary>Degrees from decimal degrees or DDMM.mmmm.</summary>
    Private Shared Function ToDegrees(ByVal value As Double, ByVal ddmm As Boolean) As Double
        If Not ddmm Then Return value
        Dim a As Double = Math.Abs(value)
        Return Math.Sign(value) * (Math.Floor(a / 100) + (a Mod 100) / 60)
    End Function

    Private Shared Function FromDegrees(ByVal value As Double, ByVal ddmm As Boolean) As String
        If Not ddmm Then Return value.ToString("0.000000", CultureInfo.InvariantCulture)
        Dim a As Double = Math.Abs(value)
        Return (Math.Sign(value) * (Math.Floor(a) * 100 + (a - Math.Floor(a)) * 60)).ToString("0.0000", CultureInfo.InvariantCulture)
    End Function

    Private Class Row
        Public Cells() As String
        Public Time As Date
        Public Lat As Double = Double.NaN
        Public Lon As Double = Double.NaN
    End Class

    Private Function Passes(ByVal labels As List(Of String), ByVal r As Row, ByVal after As Boolean) As Boolean
        Dim v As Double
        For Each f As Filter In Filters
            If f.After <> after Then Continue For
            Dim k As Integer = labels.IndexOf(f.Label)
            If k < 0 OrElse Not ToNumber(r.Cells(k), v) Then Continue For
            Dim inside As Boolean = v >= f.Min AndAlso v <= f.Max
            If inside <> f.Keep Then Return False
        Next
        Return True
    End Function

    Private Sub CountError(ByVal label As String)
        VariableErrors(label) = If(VariableErrors.ContainsKey(label), VariableErrors(label), 0) + 1
    End Sub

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
        Dim iDate As Integer = labels.IndexOf(DateLabel)
        Dim iTime As Integer = If(TimeLabel = "", -1, labels.IndexOf(TimeLabel))
        Dim iLat As Integer = labels.IndexOf(LatLabel)
        Dim iLon As Integer = labels.IndexOf(LonLabel)
        Dim iLatLon As Integer = If(LatLonLabel = "", -1, labels.IndexOf(LatLonLabel))
        Dim rows As New List(Of Row)
        Dim v As Double
        For i As Integer = ValuesRow - 1 To lines.Length - 1
            If lines(i).Trim = "" Then Continue For
            Dim r As New Row
            r.Cells = lines(i).Split(sep).Skip(LabelsCol - 1).ToArray
            If r.Cells.Length <> labels.Count Then Throw New IO.InvalidDataException("Line " & (i + 1) & " has " & r.Cells.Length & " cells for " & labels.Count & " labels: " & InputFile)
            r.Time = If(iDate >= 0, RowTime(r.Cells(iDate), If(iTime >= 0, r.Cells(iTime), "")), Date.MinValue)
            If iLatLon >= 0 Then
                Dim parts() As String = r.Cells(iLatLon).Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
                If parts.Length = 2 AndAlso ToNumber(parts(0), r.Lat) AndAlso ToNumber(parts(1), r.Lon) Then
                    r.Lat = ToDegrees(r.Lat, PositionDdmm) : r.Lon = ToDegrees(r.Lon, PositionDdmm)
                Else
                    r.Lat = Double.NaN : r.Lon = Double.NaN
                End If
            ElseIf iLat >= 0 AndAlso iLon >= 0 Then
                If ToNumber(r.Cells(iLat), v) Then r.Lat = ToDegrees(v, PositionDdmm)
                If ToNumber(r.Cells(iLon), v) Then r.Lon = ToDegrees(v, PositionDdmm)
            End If
            rows.Add(r)
        Next
        If rows.Count = 0 Then Throw New IO.InvalidDataException("The log has no value lines: " & InputFile)
        RowsRead = rows.Count

        ' the boat moving: trim the slow start and end
        Dim iTrim As Integer = If(TrimSpeedLabel = "", -1, labels.IndexOf(TrimSpeedLabel))
        If iTrim >= 0 Then
            Dim moving = Function(r As Row) ToNumber(r.Cells(iTrim), v) AndAlso v >= TrimSpeed
            Dim first As Integer = rows.FindIndex(Function(r) moving(r))
            Dim last As Integer = rows.FindLastIndex(Function(r) moving(r))
            rows = If(first < 0, New List(Of Row), rows.GetRange(first, last - first + 1))
        End If

        ' minimum speed, filters before the clean, one row per interval, filters after it
        Dim iSpeed As Integer = If(SpeedLabel = "", -1, labels.IndexOf(SpeedLabel))
        Dim kept As New List(Of Row)
        Dim lastBucket As Long = Long.MinValue
        Dim t0 As Date = Date.MinValue
        For Each r As Row In rows
            If iSpeed >= 0 AndAlso (Not ToNumber(r.Cells(iSpeed), v) OrElse v < MinSpeed) Then Continue For
            If Not Passes(labels, r, False) Then Continue For
            If IntervalSeconds > 0 AndAlso r.Time <> Date.MinValue Then
                If t0 = Date.MinValue Then t0 = r.Time
                Dim bucket As Long = CLng(Math.Floor((r.Time - t0).TotalSeconds / IntervalSeconds))
                If bucket = lastBucket Then Continue For
                lastBucket = bucket
            End If
            If Not Passes(labels, r, True) Then Continue For
            kept.Add(r)
        Next

        If InterpolateSeconds > 0 AndAlso IntervalSeconds > 0 Then kept = Interpolate(kept, labels, iDate, iTime)

        ' output columns: the kept ones, the time and position ones rewritten where asked
        Dim keep As List(Of String) = If(SelectedLabels, labels)
        Dim writeTime As Boolean = Known(OutputTimeFormat) OrElse ShiftSeconds <> 0
        Dim writePosition As Boolean = OutputPositionDdmm <> PositionDdmm OrElse OutputPositionSingle OrElse BowOffsetFt <> 0 OrElse OutputLatLabel <> "" OrElse iLatLon >= 0
        writePosition = writePosition AndAlso (iLatLon >= 0 OrElse (iLat >= 0 AndAlso iLon >= 0))
        Dim keepIdx As New List(Of Integer)
        Dim outLabels As New List(Of String)
        If writeTime Then
            outLabels.Add(OutputDateLabel)
            If OutputTimeSeparate Then outLabels.Add(OutputTimeLabel)
        End If
        If writePosition Then
            outLabels.Add(If(OutputLatLabel = "", If(iLatLon >= 0 AndAlso Not OutputPositionSingle, "Lat", If(iLatLon >= 0, LatLonLabel, LatLabel)), OutputLatLabel))
            If Not OutputPositionSingle Then outLabels.Add(If(OutputLonLabel = "", If(iLatLon >= 0, "Lon", LonLabel), OutputLonLabel))
        End If
        For Each l As String In keep
            Dim k As Integer = labels.IndexOf(l)
            If k < 0 Then Continue For
            If writeTime AndAlso (k = iDate OrElse k = iTime) Then Continue For
            If writePosition AndAlso (k = iLat OrElse k = iLon OrElse k = iLatLon) Then Continue For
            keepIdx.Add(k)
            outLabels.Add(If(Renames.ContainsKey(l), Renames(l), l))
        Next
        For Each t As DataSeries In TextToNumber
            outLabels.Add(t.Caption)
        Next
        For Each c As ValueFormat In Calculated
            outLabels.Add(c.Prefix)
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
        Dim iBow As Integer = labels.IndexOf(BowHeadingLabel)
        Dim dateFormat As String = "", timeFormat As String = ""
        If writeTime Then
            Dim f As String = If(Known(OutputTimeFormat), OutputTimeFormat, ValueFormats.TimestampFormat)
            Dim sp As Integer = f.IndexOf(" "c)
            dateFormat = If(OutputTimeSeparate AndAlso sp > 0, f.Substring(0, sp), f)
            timeFormat = If(sp > 0, f.Substring(sp + 1), "")
        End If

        RowsWritten = 0
        Using sw As New IO.StreamWriter(OutputFile, False)
            sw.WriteLine(String.Join(sep, outLabels))
            For n As Integer = 0 To kept.Count - 1
                If Cancel Then Exit For
                Dim r As Row = kept(n)
                Dim outCells As New List(Of String)
                If writeTime Then
                    Dim t As Date = r.Time.AddSeconds(ShiftSeconds)
                    outCells.Add(If(r.Time = Date.MinValue, "", t.ToString(dateFormat, CultureInfo.InvariantCulture)))
                    If OutputTimeSeparate Then outCells.Add(If(r.Time = Date.MinValue OrElse timeFormat = "", "", t.ToString(timeFormat, CultureInfo.InvariantCulture)))
                End If
                Dim lat As Double = r.Lat, lon As Double = r.Lon
                If BowOffsetFt <> 0 AndAlso iBow >= 0 AndAlso ToNumber(r.Cells(iBow), v) AndAlso Not Double.IsNaN(lat) Then
                    ' metres along the heading, on a sphere of 1852 m per minute of latitude
                    Dim m As Double = BowOffsetFt * 0.3048
                    lat += m * Math.Cos(v * Math.PI / 180) / 111120
                    lon += m * Math.Sin(v * Math.PI / 180) / (111120 * Math.Cos(lat * Math.PI / 180))
                End If
                If writePosition Then
                    If Double.IsNaN(lat) OrElse Double.IsNaN(lon) Then
                        outCells.Add("")
                        If Not OutputPositionSingle Then outCells.Add("")
                    ElseIf OutputPositionSingle Then
                        outCells.Add(FromDegrees(lat, OutputPositionDdmm) & " " & FromDegrees(lon, OutputPositionDdmm))
                    Else
                        outCells.Add(FromDegrees(lat, OutputPositionDdmm))
                        outCells.Add(FromDegrees(lon, OutputPositionDdmm))
                    End If
                End If
                For Each k As Integer In keepIdx
                    outCells.Add(r.Cells(k))
                Next
                For Each t As DataSeries In TextToNumber
                    Dim k As Integer = labels.IndexOf(t.Unit)
                    Dim text As String = If(k >= 0, r.Cells(k).Trim, "")
                    outCells.Add(Fmt(If(t.Values.ContainsKey(text), t.Values(text), t.BaseValue)))
                Next
                For Each c As ValueFormat In Calculated
                    outCells.Add(Calculate(c, labels, r.Cells))
                Next
                If addWind Then
                    Dim w() As Double = WindAt(r.Time, lat, lon)
                    If w Is Nothing Then
                        outCells.Add("") : outCells.Add("")
                        If Wind.IncludeTwa Then outCells.Add("")
                    Else
                        outCells.Add(Fmt(w(0))) : outCells.Add(Fmt(w(1)))
                        If Wind.IncludeTwa Then
                            If iHeading >= 0 AndAlso ToNumber(r.Cells(iHeading), v) Then
                                Dim twa As Double = (w(1) - v) Mod 360
                                If twa > 180 Then twa -= 360
                                If twa < -180 Then twa += 360
                                outCells.Add(Fmt(twa))
                            Else
                                CountError(Wind.HeadingVariable)
                                outCells.Add("")
                            End If
                        End If
                    End If
                End If
                sw.WriteLine(String.Join(sep, outCells))
                RowsWritten += 1
                If n Mod 1000 = 0 Then RaiseEvent ProgressChanged(CInt(100 * n / kept.Count))
            Next
        End Using
        RaiseEvent ProgressChanged(100)
    End Sub

    ''' <summary>
    ''' Fills a gap between two output rows of at most InterpolateSeconds with a row per interval:
    ''' numbers linear between the two rows, text as in the first, the time written in the input's
    ''' formats.
    ''' </summary>
    Private Function Interpolate(ByVal kept As List(Of Row), ByVal labels As List(Of String), ByVal iDate As Integer, ByVal iTime As Integer) As List(Of Row)
        Dim result As New List(Of Row)
        For n As Integer = 0 To kept.Count - 1
            result.Add(kept(n))
            If n = kept.Count - 1 Then Exit For
            Dim a As Row = kept(n), b As Row = kept(n + 1)
            If a.Time = Date.MinValue OrElse b.Time = Date.MinValue Then Continue For
            Dim gap As Double = (b.Time - a.Time).TotalSeconds
            If gap <= IntervalSeconds OrElse gap > InterpolateSeconds Then Continue For
            Dim k As Integer = 1
            Do While k * IntervalSeconds < gap - 0.0005
                Dim f As Double = k * IntervalSeconds / gap
                Dim r As New Row With {.Time = a.Time.AddSeconds(k * IntervalSeconds), .Cells = CType(a.Cells.Clone, String()),
                                       .Lat = a.Lat + f * (b.Lat - a.Lat), .Lon = a.Lon + f * (b.Lon - a.Lon)}
                For c As Integer = 0 To labels.Count - 1
                    Dim va, vb As Double
                    If c <> iDate AndAlso c <> iTime AndAlso ToNumber(a.Cells(c), va) AndAlso ToNumber(b.Cells(c), vb) Then r.Cells(c) = (va + f * (vb - va)).ToString(CultureInfo.InvariantCulture)
                Next
                If SecondsSince <> Date.MinValue Then
                    r.Cells(iDate) = (r.Time - SecondsSince).TotalSeconds.ToString(CultureInfo.InvariantCulture)
                ElseIf iTime >= 0 Then
                    r.Cells(iDate) = r.Time.ToString(If(Known(DateFormat), DateFormat, "yyyy-MM-dd"), CultureInfo.InvariantCulture)
                    r.Cells(iTime) = r.Time.ToString(If(Known(TimeFormat), TimeFormat, "HH:mm:ss.fff"), CultureInfo.InvariantCulture)
                Else
                    r.Cells(iDate) = r.Time.ToString(If(Known(DateFormat), DateFormat, "yyyy-MM-dd HH:mm:ss.fff"), CultureInfo.InvariantCulture)
                End If
                result.Add(r)
                k += 1
            Loop
        Next
        Return result
    End Function

    Private Shared ReadOnly calculator As New DataTable

    ''' <summary>A calculated variable's formula with each [label] replaced by the row's value;
    ''' empty where a value or the formula can't be read.</summary>
    Private Function Calculate(ByVal c As ValueFormat, ByVal labels As List(Of String), ByVal cells() As String) As String
        Dim formula As String = c.Suffix
        For k As Integer = 0 To labels.Count - 1
            If Not formula.Contains("[" & labels(k) & "]") Then Continue For
            Dim v As Double
            If Not ToNumber(cells(k), v) Then
                CountError(labels(k))
                Return ""
            End If
            formula = formula.Replace("[" & labels(k) & "]", "(" & v.ToString("R", CultureInfo.InvariantCulture) & ")")
        Next
        Try
            Dim result As Double = Convert.ToDouble(calculator.Compute(formula, ""), CultureInfo.InvariantCulture)
            If c.Style = ValueFormats.DisplayMode.Angle360 Then result = ((result Mod 360) + 360) Mod 360
            If c.Style = ValueFormats.DisplayMode.Angle180 Then result = ((result Mod 360) + 540) Mod 360 - 180
            Return result.ToString("F" & c.DecimalPlaces, CultureInfo.InvariantCulture)
        Catch ex As Exception
            CountError(c.Prefix)
            Return ""
        End Try
    End Function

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
