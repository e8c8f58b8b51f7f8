' Collects satellite position reports for a list of boats from a web service and writes them to a
' dated .rep file of $PISAF lines. The constructor stores the boats, the base URL and the output
' folder. GetBoatData clears each boat's position, then fills lat, lon and timestamp from one bulk
' reply when the URL contains "latestposition", or otherwise from one request per boat. It then
' converts each boat with parseable values into degrees and hundredths of minutes. btnGet_Click
' runs it with messages on and reports the file path or the error, and while Locked is set,
' closing only hides the form so its state survives.
Imports System.ComponentModel
Imports System.IO
Imports System.Net
Imports AppCore
Imports CommonFilesUtil.clErrorHandling
Imports OnboardAssistant.modModels

Public Class frmAIS_Sat

#Region "Attributes"

    ''' <summary>
    ''' Stays Nothing when the constructor gets no boats, and GetBoatData then returns at once.
    ''' </summary>
    Private boats As List(Of PosReportBoat)


    Private mBaseUrl As String = ""
    ''' <summary>
    ''' Joined to the file name by plain concatenation, so it must end with a path separator.
    ''' </summary>
    Private mOutputDir As String = ""

#End Region '/Attributeien
    Public Sub New(ByVal boats_ As List(Of PosReportBoat), ByVal baseUrl_ As String, ByVal outputDir_ As String, ByVal autoRun As Boolean, ByVal autoRunMinutes As Integer)
        ' Dieser Aufruf ist für den Designer erforderlich.
        Me.InitializeComponent()

        mBaseUrl = baseUrl_
        mOutputDir = outputDir_
        chkAutoRun.Checked = autoRun
        ' The numeric control throws when the value lies outside its Minimum..Maximum, and the
        ' designer value is then kept.
        Try
            numAutoRunMinutes.Value = autoRunMinutes
        Catch ex As Exception
            'doNothing
        End Try
        ' Setting Checked raises CheckedChanged only when the value changes, so this line also
        ' syncs the minutes box when autoRun equals the designer default.
        numAutoRunMinutes.Enabled = chkAutoRun.Checked

        ' A missing or empty list disables the Get button and leaves boats as Nothing.
        If IsNothing(boats_) OrElse boats_.Count = 0 Then
            btnGet.Enabled = False
        Else
            boats = boats_
        End If
    End Sub
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' While Locked is set, FormClosing turns this close into a hide.
        Me.Close()
    End Sub
    ''' <summary>
    ''' Returns Success True also when nothing was found (no boats, a "sorry" reply, no IMEI lines
    ''' or no complete position), and in those cases Message holds no file path. Success False comes
    ''' only from an exception, with its text in Message. With showMessages False, only the
    ''' Technical start message is written.
    ''' </summary>
    Public Async Function GetBoatData(ByVal showMessages As Boolean) As Task(Of Result)

        Try


            If showMessages Then AppState.ErrorHandler.Clear(MessageTypeEnum.Managers)
            If showMessages Then AppState.ErrorHandler.Message("Starting to collect boat data...", MessageTypeEnum.Managers)
            If IsNothing(boats) OrElse boats.Count = 0 Then
                If showMessages Then AppState.ErrorHandler.Message("No boats selected. Dialog will be closed in 5 seconds..", MessageTypeEnum.Errors)

                ' Success without a file path, so btnGet_Click still reports "Boat data
                ' collected".
                Return New Result() With {.Success = True}
            End If
            AppState.ErrorHandler.Message("Starting to collect boat data...", MessageTypeEnum.Technical)
            'first remove data from all boats.
            For Each boat In boats
                ' Clearing first means a boat with no reply this run is skipped when the file is
                ' written, rather than reported with an older position.
                boat.lat = ""
                boat.lon = ""
                boat.timestamp = ""
            Next

            'When url contains "latestposition", we only need to fetch that url once and disassemble the data for each boat.
            Dim isLatestPosition As Boolean = mBaseUrl.Contains("latestposition")
            ' Set once any boat gets all three values, and without it no file is written.
            Dim anySuccess As Boolean = False

            ' In this branch a failed request or read ends the whole call through the outer Catch.
            If isLatestPosition Then
                Dim url As String = mBaseUrl
                Dim request As WebRequest = WebRequest.Create(url)
                Dim response As WebResponse = Await request.GetResponseAsync()
                Dim responseStream As Stream = response.GetResponseStream()
                Dim reader As New StreamReader(responseStream)
                Dim res As String = reader.ReadToEnd()
                ' A reply containing "sorry" in any casing counts as no data, not as an error.
                If res.ToLower.Contains("sorry") Then
                    If showMessages Then AppState.ErrorHandler.Message("No data available at this time.", MessageTypeEnum.Errors)
                    Return New Result() With {.Success = True}
                End If

                ' Example Data:
                '
                ' IMEI:               <imei>,
                ' MOMSN:              1,
                ' Transmit Time:      23-05-21 18:06:39 UTC,
                ' IridiumLatitude:    <latitude>,
                ' IridiumLongitude:   <longitude>,
                ' IridiumCEP:         22,
                ' Altitude:          -1,
                ' Speed:             0.0,
                ' Course:            0,
                ' LatitudeMinutes:   <latitude>,
                ' LongitudeMinutes:  <longitude>,
                ' \n
                ' IMEI:<imei>,


                Dim lines() As String = Split(res, vbLf)

                ' Only lines starting with "imei:" are kept, so a boat's other fields are read
                ' only if they sit on that same line, and all other lines are dropped.
                Dim IMEIs As New List(Of String)
                For i = 0 To UBound(lines)
                    'add imei data to selected boat items.
                    If lines(i).ToLower.StartsWith("imei:") Then
                        IMEIs.Add(lines(i))
                    End If
                Next
                If IMEIs.Count = 0 Then
                    If showMessages Then AppState.ErrorHandler.Message("No data available at this time.", MessageTypeEnum.Errors)
                    Return New Result() With {.Success = True}
                End If

                For Each dataset In IMEIs
                    Dim ds As String = dataset
                    ' Spaces are removed in pairs, so a run of three leaves one: "IMEI:   123"
                    ' becomes "IMEI: 123", which Long.TryParse still accepts.
                    While ds.Contains("  ")
                        ds = ds.Replace("  ", "")
                    End While

                    If ds.Contains(":") = False Then Continue For

                    ds = ds.Replace(vbLf, ",")
                    ds = ds.Replace("\n", ":")

                    ' Reuses lines, whose outer loop has already finished.
                    lines = Split(ds, ",")
                    Dim imei As Long = -1
                    Dim ok As Boolean
                    ' Takes the text after the first colon of the first field starting with
                    ' "imei". If no such field exists, ok stays False and the dataset is skipped.
                    For i = 0 To UBound(lines)
                        If Not lines(i).ToLower.StartsWith("imei") Then Continue For
                        ok = Long.TryParse(Split(lines(i), ":")(1), imei)
                        Exit For
                    Next
                    If Not ok Then Continue For
                    ' Parsed IDs below 5 are skipped.
                    If imei < 5 Then Continue For

                    'we have a validId

                    For Each boat In boats
                        ' MMSI is compared with the IMEI, so every boat whose MMSI equals it gets
                        ' the values, and boats without a match keep empty fields.
                        If boat.MMSI <> imei Then Continue For

                        Try
                            For i = 0 To UBound(lines)
                                If String.IsNullOrWhiteSpace(lines(i)) Then Continue For
                                ' Splitting at the first colon only keeps the time's own colons,
                                ' so "Transmit Time:… 18:06:39 UTC" gives key "transmit time" and
                                ' the whole time as value. Keys are not trimmed here, so a space
                                ' left before a key stops it matching.
                                Dim parts() As String = Split(lines(i), ":", 2)
                                If parts.Length < 0 Then Continue For
                                Dim key As String = parts(0).ToLower
                                Select Case key
                                    Case "iridiumlatitude"
                                        boat.lat = parts(1)
                                    Case "iridiumlongitude"
                                        boat.lon = parts(1)
                                    Case "transmit time"
                                        boat.timestamp = parts(1)

                                End Select
                            Next
                            ' This Continue For moves on to the next boat; a boat missing any of
                            ' the three values gets no message and does not count as a success.
                            If String.IsNullOrEmpty(boat.lat) OrElse String.IsNullOrEmpty(boat.lon) OrElse String.IsNullOrEmpty(boat.timestamp) Then Continue For
                            If showMessages Then AppState.ErrorHandler.Message($"{boat.timestamp} - {boat.BoatName}: {boat.lat}/{boat.lon}", MessageTypeEnum.Errors)
                            anySuccess = True
                        Catch ex As Exception
                            If showMessages Then AppState.ErrorHandler.Message("Reading position failed for boat " & boat.BoatName & " -> " & ex.Message, MessageTypeEnum.Errors)
                        End Try
                    Next

                Next


            Else
                'This part requests data for each boat separately
                For Each boat In boats

                    ' Each boat has its own Try, so a failed request or an odd reply only skips
                    ' that boat.
                    Try

                        ' The IMEI is appended as a further query parameter, so mBaseUrl must
                        ' already contain a "?".
                        Dim url As String = mBaseUrl & "&imei=" & boat.MMSI
                        Dim request As WebRequest = WebRequest.Create(url)
                        Dim response As WebResponse = Await request.GetResponseAsync()
                        Dim responseStream As Stream = response.GetResponseStream()
                        Dim reader As New StreamReader(responseStream)
                        Dim res As String = reader.ReadToEnd()
                        If res.ToLower.Contains("sorry") Then
                            If showMessages Then AppState.ErrorHandler.Message("No data available for " & boat.BoatName & ".", MessageTypeEnum.Errors)
                            Continue For
                        End If

                        ' Example Data:
                        '
                        'IMEI:               <imei>,
                        'MOMSN:              1,
                        'Transmit Time:      23-05-21 18:06:39 UTC,
                        'IridiumLatitude:    <latitude>,
                        'IridiumLongitude:   <longitude>,
                        'IridiumCEP:         22,
                        'Altitude:          -1,
                        'Speed:             0.0,
                        'Course:            0,
                        'LatitudeMinutes:   <latitude>,
                        'LongitudeMinutes:  <longitude>,
                        '<BR><PRE>


                        res = Split(res, "<PRE>")(1)
                        ' Together with the line above, this keeps the text between the first
                        ' "<PRE>" and the next "<BR>". A reply without "<PRE>" has no element (1),
                        ' and the exception goes to this boat's Catch.
                        res = Split(res, "<BR>")(0)
                        ' The padding after a key's colon is dropped first, so only the two spaces
                        ' that part fields become a comma and each value stays with its key.
                        res = System.Text.RegularExpressions.Regex.Replace(res, ":\s+", ":").Replace("  ", ",")
                        ' For example, "IMEI:   123  IridiumLatitude:   47.5" becomes
                        ' "IMEI:123,IridiumLatitude:47.5" and splits into two fields.
                        Dim lines() As String = Split(res, ",")
                        For i = 0 To UBound(lines)
                            If Not lines(i).Contains(":") Then Continue For
                            Dim parts() As String = Split(lines(i), ":", 2)
                            If parts.Length < 0 Then Continue For
                            ' Trim drops the line breaks and spaces left around keys, and each
                            ' value loses its line feeds below.
                            Dim key As String = parts(0).Trim.ToLower
                            Select Case key
                                Case "iridiumlatitude"
                                    boat.lat = parts(1).Replace(vbLf, "")
                                Case "iridiumlongitude"
                                    boat.lon = parts(1).Replace(vbLf, "")
                                Case "transmit time"
                                    boat.timestamp = parts(1).Replace(vbLf, "")

                            End Select
                        Next

                        ' A reply lacking any of the three fields counts as no data for this boat.
                        If String.IsNullOrEmpty(boat.lat) OrElse String.IsNullOrEmpty(boat.lon) OrElse String.IsNullOrEmpty(boat.timestamp) Then
                            If showMessages Then AppState.ErrorHandler.Message("No data available for " & boat.BoatName & ".", MessageTypeEnum.Errors)
                            Continue For
                        End If
                        If showMessages Then AppState.ErrorHandler.Message($"{boat.timestamp} - {boat.BoatName}: {boat.lat}/{boat.lon}", MessageTypeEnum.Errors)
                        anySuccess = True
                    Catch ex As Exception
                        If showMessages Then AppState.ErrorHandler.Message("Import Track failed for boat " & boat.BoatName & " -> " & ex.Message, MessageTypeEnum.Errors)
                    End Try


                Next
            End If

            ' Without any complete position, no file is written or deleted, and the call still
            ' reports success.
            If anySuccess = False Then
                If showMessages Then AppState.ErrorHandler.Message("No data available for any boat right now.", MessageTypeEnum.Errors)
                Return New Result() With {.Success = True}
            End If
            Try
                ' The name holds only the local date, so a later run on the same day replaces that
                ' day's file.
                Dim fn As String = mOutputDir & "__AIS_wip_64bit\SatTracker_data[" & Now.ToString("yyyy-MM-dd") & "].rep"
                If File.Exists(fn) Then File.Delete(fn)

                ' The header ends in a line feed and each record below starts with one, so a blank
                ' line separates the header from the first record.
                Dim res = "$PISAF," & "SystemMetadataAvailable" & "=" & "true" & "," & "ChannelID" & "=" & "SAMPLEUSER_0001" & "," & "RepPeriod" & "=600," & "MetaData" & "=true" & vbLf
                Dim i As Integer = 0
                For Each boat In boats
                    ' A boat is written only when lat and lon parse as invariant-culture numbers
                    ' and a timestamp exists, so "47,5" fails and that boat is dropped.
                    If String.IsNullOrEmpty(boat.lat) OrElse Not Double.TryParse(boat.lat, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, Nothing) OrElse String.IsNullOrEmpty(boat.lon) OrElse Not Double.TryParse(boat.lon, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, Nothing) OrElse String.IsNullOrEmpty(boat.timestamp) Then Continue For
                    ' i counts written boats only, so ObjectID runs 1, 2, 3… with no gaps for
                    ' skipped boats.
                    i += 1

                    Dim lat As Double = Double.Parse(boat.lat, Globalization.CultureInfo.InvariantCulture)
                    Dim latDir As String = IIf(lat >= 0, "N", "S")
                    lat = Math.Abs(lat)
                    Dim latDeg As Integer = Math.Floor(lat)
                    ' The fraction of a degree times 6000 gives minutes in hundredths, cut off
                    ' rather than rounded. For 47.5, 0.5 × 6000 = 3000 (30.00 minutes), written
                    ' "473000" with N. Padding keeps four digits, so 0.01° gives 60 → "0060". The
                    ' sign only picks N or S, so -33.25 gives "331500" with S.
                    Dim latMin As Integer = Math.Floor((lat - latDeg) * 6000)
                    Dim latMinS As String = latMin
                    While latMinS.Length < 4 : latMinS = "0" & latMinS : End While

                    Dim lon As Double = Double.Parse(boat.lon, Globalization.CultureInfo.InvariantCulture)
                    Dim lonDir As String = IIf(lon >= 0, "E", "W")
                    lon = Math.Abs(lon)
                    Dim lonDeg As Integer = Math.Floor(lon)
                    ' Longitude degrees get three digits, so 8.125 gives 0.125 × 6000 = 750 →
                    ' "0080750" with E.
                    Dim lonMin As Integer = Math.Floor((lon - lonDeg) * 6000)
                    Dim lonMinS As String = lonMin
                    While lonMinS.Length < 4 : lonMinS = "0" & lonMinS : End While

                    ' The service writes its transmit time as "yy-MM-dd HH:mm:ss UTC", which
                    ' DateTime.Parse reads in no culture; other forms still go to DateTime.Parse.
                    Dim dt As DateTime
                    ' A timestamp that neither parse reads throws here, and the Catch below then
                    ' returns failure without writing the file.
                    If Not DateTime.TryParseExact(boat.timestamp.Trim, "yy-MM-dd HH:mm:ss 'UTC'", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dt) Then dt = DateTime.Parse(boat.timestamp)

                    ' ReportTime writes the parsed time unchanged, followed by a literal Z, with
                    ' no time zone conversion. Designator comes from AdrenaId.
                    res = $"{res}{vbLf}$PISAF,ObjectID={i}, Designator={boat.AdrenaId}, ObjectType=2, ObjectSubType=81,{latDeg.ToString("D2")}{latMinS},{latDir},{lonDeg.ToString("D3")}{lonMinS},{lonDir},ReportTime={dt.ToString("yyyy-MM-ddTHH:mm:ssZ")}"

                Next

                ' The file is written only after every boat converted; because the old file was
                ' deleted first, an exception above leaves no file for the day.
                File.WriteAllText(fn, res)
                ' Message carries the file path, which btnGet_Click shows as a link.
                Return New Result() With {.Success = True, .Message = fn}
            Catch ex As Exception
                Return New Result() With {.Success = False, .Message = ex.Message}
            End Try

        Catch ex As Exception
            ' Catches failures of the bulk request and any other exception outside the
            ' file-writing block.
            Return New Result() With {.Success = False, .Message = ex.Message}
        End Try
    End Function

    ''' <summary>
    ''' Runs the collection with messages on and reports either the file link or a hint together
    ''' with the error text.
    ''' </summary>
    Private Async Sub btnGet_Click(sender As Object, e As EventArgs) Handles btnGet.Click
        Dim dataResult = Await GetBoatData(True)
        If dataResult.Success Then
            AppState.ErrorHandler.Message($"Boat data collected.{vbLf}{vbLf}Output file:{vbLf}<a href=""{dataResult.Message}"">clicking this will open the rep file.</a>", MessageTypeEnum.Errors)
        Else
            AppState.ErrorHandler.Message($"Please check url and output directory in the options and make sure they are correct.{vbLf}Searching for ""SorryNoRawInHere"" in the api reply will be positive, if your connection works properly, but no data is in the system.{vbLf}{vbLf}Error Message: {dataResult.Message}", MessageTypeEnum.Errors)
        End If
    End Sub
#Region "Data Aggregation"

#End Region '/Data Aggregationen

    ''' <summary>
    ''' Cancelling and hiding keeps the form, its boats and its settings alive while Locked is True;
    ''' otherwise the close goes ahead.
    ''' </summary>
    Private Sub frmAIS_Sat_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        If Locked Then
            e.Cancel = True
            Me.Hide()
        Else
            'NoLock
        End If
    End Sub
    ''' <summary>
    ''' Set from outside this form and read only in FormClosing.
    ''' </summary>
    Public Locked As Boolean = False

    ''' <summary>
    ''' Keeps the minutes box enabled only while auto run is ticked.
    ''' </summary>
    Private Sub chkAutoRun_CheckedChanged(sender As Object, e As EventArgs) Handles chkAutoRun.CheckedChanged
        numAutoRunMinutes.Enabled = chkAutoRun.Checked
    End Sub
End Class
