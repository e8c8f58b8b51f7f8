Imports AppCore
Imports CommonFilesPerf.PerformanceObjects
Imports OnboardAssistant

''' <summary>
''' The links of the main form against their stand-in peers on 127.0.0.1.
''' </summary>
Public Class LinkTests

    ' The link forms take ports from 1000 to 10000, so the peers listen on fixed ones.
    <Fact>
    Public Sub TheAdrenaLinkAnswersTheConnectionTestAndSendsTheSailsUp()
        ' Port 7410 is fixed, inside the 1000 to 10000 range the link forms take. The sails-up
        ' event is dated five minutes back, so it lies before the moment the main form's timer
        ' looks up the sails to send.
        Using peer As New AdrenaPeer.AdrenaPeer(7410), day As New OnboardDay()
            Dim sails As New clEvent With {.DateTime = Now.AddMinutes(-5), .EventType = EventTypeEnum.SailsUp}
            sails.SailsUp = New clSailsUp With {.Mainsail = "M1", .Headsail = "J2"}
            AppState.Data.Events.Add(sails)

            Dim adrena As frmUDPtoAdrena = AppState.frmUDP_ADRN
            ' Reading Handle makes the window handle exist without showing the form. Calls
            ' marshalled onto the UI thread through this form need that handle.
            Dim h As IntPtr = adrena.Handle
            adrena.chkEnabled.Checked = True
            adrena.SendIP = "127.0.0.1"
            adrena.SendPort = peer.Port
            adrena.txtRcvIP.Text = "127.0.0.1"
            Dim err As String = ""
            ' ResetUDP reports a failure through the ByRef err string, which then becomes the
            ' assertion's message.
            Assert.True(adrena.ResetUDP(err), err)
            SailingDayTests.Click(adrena.btnTestConx)
            ' The reset text shows up in txtMessage some time after the click returns, so the test
            ' polls for it. The peer must have got the request that names the form's own receive
            ' port.
            Assert.True(OnboardDay.WaitFor(Function() adrena.txtMessage.Text.Contains("RESET SUCCESSFUL"), 5000), adrena.txtMessage.Text)
            Assert.Contains("Test Connection: Please Send 127.0.0.1:" & adrena.RcvPort, peer.Received)

            ' The main form's Adrena timer sends the sails up now.
            day.Main.tmrAdrena.Interval = 50
            ' A 50 ms interval makes the timer fire almost at once. For mainsail M1 and headsail
            ' J2, the message after the Adrena prefix must read "M1,0,J2,,".
            day.Main.tmrAdrena.Start()
            Assert.True(OnboardDay.WaitFor(Function() peer.Received.Any(Function(m) m.StartsWith(gstrAdrenaUDP_Prefix)), 5000))
            Assert.Contains(gstrAdrenaUDP_Prefix & "M1,0,J2,,", peer.Received)
            ' The link is closed before the port test so that its own socket no longer holds
            ' RcvPort; otherwise the exclusive bind below would fail.
            adrena.CloseConx()

            ' A receive port another program holds fails the reset.
            Using taken As New Net.Sockets.UdpClient() With {.ExclusiveAddressUse = True}
                ' The exclusive bind on loopback at RcvPort holds the port as another program
                ' would. ResetUDP must then return False; an exception would fail the test.
                taken.Client.Bind(New Net.IPEndPoint(Net.IPAddress.Loopback, adrena.RcvPort))
                Assert.False(adrena.ResetUDP(err))
            End Using
            ' CloseConx runs again after the failed reset, so no socket of the form outlives the
            ' test.
            adrena.CloseConx()
        End Using
    End Sub

    <Fact>
    Public Sub TheBravoLinkDeliversItsPerformanceValues()
        ' These are the values the Bravo peer serves. The event must hand them over in the order
        ' AWA, heel, BSP.
        Dim vars As New Dictionary(Of String, Double) From {{"AWA", 31.5}, {"HEEL", 18.2}, {"BSP", 7.4}}
        Using peer As New BravoPeer.BravoPeer(False, 7420, vars), day As New OnboardDay()
            ' As the main form's Bravo menu does.
            Dim bravo As New frmUDPtoBravo
            AppState.frmUDP_BRAVO = bravo
            bravo.Locked = True
            bravo.InitializeForm(AppState.LastSentMessage & StringTable.fv(34211))
            Dim got As Double() = Nothing
            ' The handler keeps the last three values as one array. The wait below ends as soon as
            ' it has run once.
            AddHandler bravo.BravoPerfDataArrived, Sub(awa As Double, heel As Double, bsp As Double) got = {awa, heel, bsp}
            Dim h As IntPtr = bravo.Handle
            bravo.SendIP = "127.0.0.1"
            bravo.SendPort = peer.Port
            ' The performance-data switch and all three variable boxes are ticked, so all three
            ' values are asked for. This wait allows 8000 ms, longer than the 5000 ms the other
            ' links get.
            bravo.chkPerfDataVspars.Checked = True
            bravo.chkAWA.Checked = True
            bravo.chkHEEL.Checked = True
            bravo.chkBSP.Checked = True
            Dim err As String = ""
            Assert.True(bravo.ResetUDP(err), err)
            Assert.True(OnboardDay.WaitFor(Function() got IsNot Nothing, 8000))
            ' Assert.Equal compares the arrays element by element with exact Double equality, so
            ' the values must come through unrounded.
            Assert.Equal({31.5, 18.2, 7.4}, got)
            bravo.CloseConx()
        End Using
    End Sub

    <Fact>
    Public Sub ASailsUpButtonCodeOverUdpRecordsItsSailsUp()
        Using day As New OnboardDay(), sender As New Net.Sockets.UdpClient()
            ' A day start an hour back opens the day. The quick-access list is emptied, so only
            ' code 2110, mapped to M1 and J3, can match.
            AppState.Data.Events.Add(New clEvent With {.DateTime = Now.AddHours(-1), .EventType = EventTypeEnum.DayStart})
            AppState.SailsUpQuickAccessList.Clear()
            AppState.SailsUpQuickAccessList.Add(New modModels.clSailsUpQuickAccess With {.Code = 2110, .SailsUp = New clSailsUp With {.Mainsail = "M1", .Headsail = "J3"}})

            ' The link the start created; its events go to the main form's recording.
            Dim link As frmSailsUpFromUDP = AppState.frmUDP_SailsUp
            ' Forcing the main form's handle gives the link's receive thread a window to marshal
            ' onto when it records the event.
            Dim h As IntPtr = day.Main.Handle
            ' The listen port is set before ResetUDP, which opens the socket on it. It is fixed at
            ' 7430, as the other peers' ports are.
            link.numListenPort.Value = 7430
            Dim err As String = ""
            Assert.True(link.ResetUDP(err), err)
            ' The message carries code 2110, the favourite added above, as ASCII bytes.
            Dim msg As Byte() = Text.Encoding.ASCII.GetBytes("#1,2110*")
            sender.Send(msg, msg.Length, "127.0.0.1", 7430)

            ' The event is recorded on the link's thread: added, then saved to the events file.
            Dim path As String = AppState.Data.EventsFilePath
            ' Waiting on the file's text, not on the in-memory list, proves the event was both
            ' added and saved. Then the sails up at the present moment must have J3 as headsail.
            Assert.True(OnboardDay.WaitFor(Function() File.Exists(path) AndAlso File.ReadAllText(path).Contains("J3"), 5000))
            Assert.Equal("J3", AppState.Data.Events.GetSailsUpAtTime(Now).Headsail)
            link.CloseConx()
        End Using
    End Sub

    <Fact>
    Public Sub TheTrackerLinkReadsEveryBoatOfALatestPositionReply()
        Using day As New OnboardDay()
            ' A base URL with "latestposition" gets all boats in one reply: a record a line, its
            ' fields split by commas. The reply is read from a local file.
            Dim reply As String = Path.Combine(day.Folder, "latestposition.txt")
            ' Worked example: latitude -12.5 is 12 degrees 30.00 minutes south, written
            ' "123000,S". Longitude 7.25 is 7 degrees 15.00 minutes east, written "0071500,E" with
            ' three degree digits. Likewise 43.25 gives "431500,N" and -1.5 gives "0013000,W".
            File.WriteAllText(reply,
                "IMEI:               123456,MOMSN:              4,Transmit Time:      2023-05-21 18:06:39,IridiumLatitude:    -12.5,IridiumLongitude:   7.25," & vbLf &
                "IMEI:               234567,MOMSN:              9,Transmit Time:      2023-05-21 18:10:02,IridiumLatitude:    43.25,IridiumLongitude:   -1.5," & vbLf &
                "IMEI:               300234010753370,MOMSN:              2,Transmit Time:      2023-05-21 18:12:00,IridiumLatitude:    50.5,IridiumLongitude:   1.25," & vbLf)
            Directory.CreateDirectory(Path.Combine(day.Folder, "__AIS_wip_64bit"))
            Dim boats As New List(Of modModels.PosReportBoat) From {
                New modModels.PosReportBoat With {.MMSI = "123456", .BoatName = "Alpha", .AdrenaId = "A1"},
                New modModels.PosReportBoat With {.MMSI = "234567", .BoatName = "Bravo", .AdrenaId = "B2"},
                New modModels.PosReportBoat With {.MMSI = "300234010753370", .BoatName = "Charlie", .AdrenaId = "C3"}}

            Using ais As New frmAIS_Sat(boats, New Uri(reply).AbsoluteUri, AppState.LastSentMessage, False, 10)
                ' GetBoatData returns a task whose Result.Message names the report file on
                ' success. On failure, Message carries the reason, which the assert prints.
                Dim fetch As Task(Of modModels.Result) = ais.GetBoatData(False)
                Assert.True(OnboardDay.WaitFor(Function() fetch.IsCompleted, 5000))
                Assert.True(fetch.Result.Success, fetch.Result.Message)
                Dim report As String = File.ReadAllText(fetch.Result.Message)
                Assert.Contains("Designator=A1, ObjectType=2, ObjectSubType=81,123000,S,0071500,E,ReportTime=2023-05-21T18:06:39Z", report)
                Assert.Contains("Designator=B2, ObjectType=2, ObjectSubType=81,431500,N,0013000,W,ReportTime=2023-05-21T18:10:02Z", report)
                ' A tracker ID as the service gives it, fifteen digits, is matched too.
                Assert.Contains("Designator=C3, ObjectType=2, ObjectSubType=81,503000,N,0011500,E,ReportTime=2023-05-21T18:12:00Z", report)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' The full-year timestamp and the two-digit-year one with a UTC suffix must both give
    ''' ReportTime 2023-05-21T18:06:39Z.
    ''' </summary>
    <Theory>
    <InlineData("2023-05-21 18:06:39")>
    <InlineData("23-05-21 18:06:39 UTC")>
    Public Sub TheTrackerLinkReadsAPerBoatReplyInTheServicesForm(time As String)
        Using day As New OnboardDay()
            ' Any other base URL gets each boat by itself, "&imei=<id>" appended: a record in a <PRE>
            ' block, a field a line, its value padded off its key.
            Dim reply As String = Path.Combine(day.Folder, "position")
            ' The file's name ends in "&imei=123456", the suffix the link appends to the base URL.
            ' That way the per-boat request for boat 123456 reads this file.
            File.WriteAllText(reply & "&imei=123456", "<PRE>IMEI:               123456," & vbLf & "Transmit Time:      " & time & "," & vbLf &
                "IridiumLatitude:    -12.5," & vbLf & "IridiumLongitude:   7.25," & vbLf & "<BR><PRE>")
            Directory.CreateDirectory(Path.Combine(day.Folder, "__AIS_wip_64bit"))
            Dim boats As New List(Of modModels.PosReportBoat) From {New modModels.PosReportBoat With {.MMSI = "123456", .AdrenaId = "A1"}}
            Using ais As New frmAIS_Sat(boats, New Uri(reply).AbsoluteUri, AppState.LastSentMessage, False, 10)
                Dim fetch As Task(Of modModels.Result) = ais.GetBoatData(False)
                Assert.True(OnboardDay.WaitFor(Function() fetch.IsCompleted, 5000))
                Assert.True(fetch.Result.Success, fetch.Result.Message)
                Assert.Contains("Designator=A1, ObjectType=2, ObjectSubType=81,123000,S,0071500,E,ReportTime=2023-05-21T18:06:39Z", File.ReadAllText(fetch.Result.Message))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub TheTrackerLinkReadsThePositionsUnderACommaCulture()
        ' The thread's culture is saved here and restored in Finally after each pass. A failing
        ' assert then leaves no comma culture behind for the later tests, which share the one UI
        ' thread.
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Using day As New OnboardDay()
            Dim reply As String = Path.Combine(day.Folder, "latestposition.txt")
            File.WriteAllText(reply, "IMEI:               123456,Transmit Time:      2023-05-21 18:06:39,IridiumLatitude:    -12.5,IridiumLongitude:   7.25," & vbLf)
            Directory.CreateDirectory(Path.Combine(day.Folder, "__AIS_wip_64bit"))
            Dim boats As New List(Of modModels.PosReportBoat) From {New modModels.PosReportBoat With {.MMSI = "123456", .AdrenaId = "A1"}}
            Using ais As New frmAIS_Sat(boats, New Uri(reply).AbsoluteUri, AppState.LastSentMessage, False, 10)
                ' Both cultures write the comma as the decimal separator. -12.5 must still come
                ' out as 12 degrees 30 minutes south.
                For Each name In {"de-DE", "fr-FR"}
                    Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo(name)
                    Try
                        Dim fetch As Task(Of modModels.Result) = ais.GetBoatData(False)
                        Assert.True(OnboardDay.WaitFor(Function() fetch.IsCompleted, 5000))
                        Assert.Contains("Designator=A1, ObjectType=2, ObjectSubType=81,123000,S,0071500,E,", File.ReadAllText(fetch.Result.Message))
                    Finally
                        Threading.Thread.CurrentThread.CurrentCulture = culture
                    End Try
                Next
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub TheVSparsStreamWritesDecimalsWithAPointUnderACommaCulture()
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' The peer binds loopback on port 0, so the system picks a free port, which is then copied
        ' into numSendPort.
        Using day As New OnboardDay(), peer As New Net.Sockets.UdpClient(New Net.IPEndPoint(Net.IPAddress.Loopback, 0)), vsp As New frmUDPtoVSpars
            ' InitializeForm stops here at the string table's stand-in, which names the mapping
            ' grid's columns; the form gets the column that Start reads. The stream sends a rake
            ' of 2.5 entered by hand.
            vsp.dgVarMapping.Columns.Add(StringTable.GetString(82854), "")
            vsp.txtSendIP.Text = "127.0.0.1"
            vsp.numSendPort.Value = CType(peer.Client.LocalEndPoint, Net.IPEndPoint).Port
            vsp.rdbSendNMEA_VSPARS.Checked = True
            ' Under de-DE the value 2.5 would be formatted as "2,5", so it shows whether the
            ' stream formats with the thread's culture.
            vsp.numSailingRake.Value = 2.5D
            ' The receive is started before the stream begins, so the first datagram is not
            ' missed.
            Dim got As Task(Of Net.Sockets.UdpReceiveResult) = peer.ReceiveAsync()
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
            Try
                SailingDayTests.Click(vsp.btnStartStream)
                Assert.True(OnboardDay.WaitFor(Function() got.IsCompleted, 5000))
            Finally
                Threading.Thread.CurrentThread.CurrentCulture = culture
                ' Stop is clicked in Finally, so the stream never keeps sending past the test,
                ' even when the wait times out.
                SailingDayTests.Click(vsp.btnStopStream)
            End Try
            ' The separator comes from the string table. The rake must appear between two
            ' separators, written with a point.
            Dim sep As String = StringTable.GetString(19329)
            Assert.Contains(sep & "2.5" & sep, Text.Encoding.ASCII.GetString(got.Result.Buffer))
        End Using
    End Sub

End Class
