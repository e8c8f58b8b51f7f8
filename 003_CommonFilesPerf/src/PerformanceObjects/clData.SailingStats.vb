Imports CommonFilesUtil

Imports System.Math

Namespace PerformanceObjects

    Partial Public Class clData


#Region "Sail stats"

        ''' <summary>
        ''' Returns one record per segment and sail, in time order, with main, headsail, staysail
        ''' and spinnaker order inside a segment. It returns Nothing with err set when no sails-up
        ''' events exist. It also returns Nothing with err left empty when the events give no
        ''' records, so callers must check both.
        ''' </summary>
        Public Function ComputeSailingStats(bPerSailUp As Boolean, dblMaxStatDurationSeconds As Double, cEvents As clEvents, SailList As clSailList, xo() As clCrossoverElement, dtStart As Date, dtStop As Date, ByRef err As String) As clSailStats()
            '' Computes key sail performance metrics (distance, time, speed, range, etc..)
            '' Goes through each sail-up event and compiles the stats for each sailup-tack/jibe-label in this order:
            ''   - main 'M'
            ''   - headsail 'H'
            ''   - staysail 'S'
            ''   - spinnaker 'X' 

            '' dblMaxStatDurationSeconds : used with sail name 'stats' option, this value represents the time when 
            '' a heading change will can cause the model to look/wait for up to dblMaxStatDurationSeconds until 
            '' a change to the sail-up annotation occur, no use waiting indefinitely if nothing happens - limit time before new                 
            '' event is added using the same sail-change data after dblMaxStatDurationSeconds

            '' Used to compute statistics about sail performance.

            Dim c As New clEvents, mySails() As clSailStats
            Dim d, pE As clSailStats, tw As clTackJibe
            Dim ev, end1, end2, prevEv, evAtTime As clEvent, myevs() As clEvent
            Dim tmpsails As New List(Of String), sn() As String
            Dim toff% = 60, b As Boolean, n%, i%, j%
            ' The window applies only when both dates differ from the default Date value. If
            ' either is left unset, the whole boat day from DayStart to DayStop is used.
            b = (dtStart <> #12:00:00 AM#) And (dtStop <> #12:00:00 AM#)

            err = ""
            RaiseMessage(gc("Computing sail performance stats..."), clErrorHandling.MessageTypeEnum.Messages_On_Screen)

            If bPerSailUp Then
                If Not HasEvents(EventTypeEnum.SailsUp) Then
                    err = gc("This boatday does not include any sails-up events")
                    Return Nothing
                End If
            End If

            '' first reset all crossover sailing envelop sail element stats
            If Not IsNothing(xo) Then
                ' The shape stats of all crossover elements are reset once per call, before any
                ' segment is checked against them.
                For n = 0 To UBound(xo)
                    xo(n).ResetAboveBelowTwsRangeShape()
                Next
            End If

            '' first we create a list of all sailups in the boatday? or section of the boatday?
            If bPerSailUp Then
                If b Then
                    sn = cEvents.GetAllSailsUpNames(dtStart, dtStop)
                Else
                    sn = cEvents.GetAllSailsUpNames()
                End If
                ' A Nothing name list is treated the same as having no sails-up events.
                If IsNothing(sn) = True Then
                    err = gc("This boatday does not include any sails-up events")
                    Return Nothing
                End If

                '' cycle through sailup array 
                For i = 0 To UBound(sn)

                    '' does boat have the sail in his inventory?
                    If SailInventory.HasSail(sn(i)) = False Then
                        RaiseMessage(gc("WARNING:  At ") & FirstSailsUpTimeStr(cEvents, sn(i)) & gc(", there is a SailUp event member, ") & sn(i) & gc(" that does not exist in the Current Sails Inventory. No sail stats availables for this member."), clErrorHandling.MessageTypeEnum.WarningsErrors)
                    Else
                        '' if sail is a staysail, load it with FlightHoursAsStaysail
                        If SailInventory.GetSail(sn(i)).SailType.IsStaysail = True Then
                            If Not tmpsails.Contains(sn(i)) Then tmpsails.Add(sn(i))
                        End If
                    End If
                Next
            Else
                ' not by sail up, so add name to list
                tmpsails.Add(gc("NAME"))
            End If


            c.Ev = cEvents.GetEventsOfType(EventTypeEnum.SailsUp)

            '' first get 1st segment of the boatday, start of boat day to first sailup event 
            ev = New clEvent
            ev.EventType = EventTypeEnum.SailsUp
            ev.Attribute = gc(clEvents.FirstSailsUpAtBoatDayStartDefaultAttributeName)
            ev.Comments = gc("sails up by default at start of boatday")
            ' Segments only exist between consecutive events. This start event keeps the time
            ' before the first real sail change. It takes the sails-up attribute active at
            ' dtStart, falling back to the default name when none is active.
            ev.DateTime = Me.BoatDay.DayStart
            If b Then
                ev.DateTime = dtStart
                evAtTime = c.GetSailsUpEventAtTime(dtStart)
                If IsNothing(evAtTime) Then
                    ev.Attribute = gc(clEvents.FirstSailsUpAtBoatDayStartDefaultAttributeName)
                Else
                    ev.Attribute = evAtTime.Attribute
                End If
            End If
            c.Add(ev)

            '' now simulate a sails down event at the end of the boat day
            ev = New clEvent
            ev.EventType = EventTypeEnum.SailsUp
            ev.Attribute = gc(clEvents.FirstSailsUpAtBoatDayStartDefaultAttributeName)
            ev.Comments = gc("sails down at end of boatday")
            ' Closing event, so the last real sail change gets a segment that ends at DayStop or
            ' dtStop.
            ev.DateTime = Me.BoatDay.DayStop
            If b Then
                ev.DateTime = dtStop
                evAtTime = c.GetSailsUpEventAtTime(dtStop)
                If IsNothing(evAtTime) Then
                    ev.Attribute = gc(clEvents.FirstSailsUpAtBoatDayStartDefaultAttributeName)
                Else
                    ev.Attribute = evAtTime.Attribute
                End If
            End If
            c.Add(ev)
            If b Then c.Ev = System.Array.FindAll(c.Ev, Function(x As clEvent) x.DateTime >= dtStart AndAlso x.DateTime <= dtStop)

            ' Without per sail-up stats, every boundary shares one attribute, so sail changes no
            ' longer group the segments.
            If bPerSailUp = False Then
                ' give all the sails-ups the same attribute
                For i = 0 To UBound(c.Ev)
                    c.Ev(i).Attribute = gc(ComputeSailingStatsAnnotation)
                Next
            End If

            '' second, add tack/jibe events so we can set grouping based on attribute for the subsequent part that flags each sailup state
            If HasTackJibes Then
                For i = 0 To UBound(Me.TackJibes.TJ)
                    If b Then
                        ' Tack/jibe events exactly at the window limits are skipped, since the
                        ' window bounds already split the day there.
                        If Me.TackJibes.TJ(i).DateTime <= dtStart Or Me.TackJibes.TJ(i).DateTime >= dtStop Then Continue For
                    End If
                    ev = New clEvent
                    ev.EventType = EventTypeEnum.SailsUp
                    If bPerSailUp = True Then
                        ' The inserted boundary copies the sails up at that moment, so both halves
                        ' of a split segment keep the same sails.
                        ev.SailsUp = cEvents.GetSailsUpAtTime(Me.TackJibes.TJ(i).DateTime)
                    Else
                        ev.Attribute = gc(ComputeSailingStatsAnnotation)
                    End If
                    ev.Comments = gc("Model-added event to flag tack/jibe time so stats can be computed properly")
                    ev.DateTime = Me.TackJibes.TJ(i).DateTime
                    c.Add(ev)
                Next
            End If
            ' The duration limit below compares consecutive events, so c must be sorted first.
            c.Sort()

            '' third, limit time in between sail-up events to a max value, here dblMaxStatDurationSeconds
            For i = 0 To UBound(c.Ev) - 1
                ev = c.Ev(i)
                ' dblMaxStatDurationSeconds must be positive, otherwise ev never advances and this
                ' loop never ends. Example: a 2500 s gap with a 1000 s limit adds events at +1000
                ' and +2000, and the remaining 500 s stops the loop.
                Do While DateDiff(DateInterval.Second, ev.DateTime, c.Ev(i + 1).DateTime) >= dblMaxStatDurationSeconds
                    '' simulate same sail-up state with new event every dblMaxStatDurationSeconds between two consecutive sail-up events
                    end1 = ev
                    ev = New clEvent
                    ev.EventType = EventTypeEnum.SailsUp
                    ev.SailsUp = end1.SailsUp
                    ev.Comments = gc("Model-added event to simulate periodic event along constant sail-up state in order to limit max time length between sail-changes events.")
                    ev.DateTime = end1.DateTime.AddSeconds(dblMaxStatDurationSeconds)

                    '' now check that a sail-up event with same datetime does not already exist for the member, if yes then do not add it
                    For j = 0 To UBound(c.Ev)
                        ' ev has already advanced to the new time, so a skipped duplicate still
                        ' moves the loop forward. A gap of exactly the limit lands on the next
                        ' event's time and is dropped here.
                        If c.Ev(j).DateTime = ev.DateTime Then GoTo skipa1
                    Next

                    ' New events are held back because the For bound and the indices of c.Ev are
                    ' fixed while this loop runs; adding to c now would shift them.
                    If IsNothing(myevs) Then ReDim myevs(0) Else ReDim Preserve myevs(myevs.Length)
                    myevs(UBound(myevs)) = ev

skipa1:
                Loop
            Next

            If Not IsNothing(myevs) Then
                If myevs.Length > 0 Then
                    '' add all new 'sail-up events' after they done being instantiated to avoid altering the 'for loop' count limit - which was done above
                    For i = 0 To UBound(myevs)
                        c.Add(myevs(i))
                    Next
                End If
            End If

            '' go through and compute stats for each stats
            '' get all the 'sail-up' events linked the [endtack]-->[stbtack or sailchanges] segments
            c.Sort()

            prevEv = Nothing
            For i = 0 To UBound(c.Ev) - 1
                ' prevEv is the previous event even when that segment was skipped further down. On
                ' the first segment it is Nothing, so every sail up counts as one hoist.
                If i > 0 Then prevEv = end1
                end1 = c.Ev(i)
                end2 = c.Ev(i + 1)

                d = New clSailStats

                ' Whole seconds from DateDiff, e.g. 5400 s gives 1.5 h.
                d.TotalFlightHours = DateDiff(DateInterval.Second, c.Ev(i).DateTime, c.Ev(i + 1).DateTime) / 3600

                '' need to set these as flapping and above - below will be computed later
                d.FlightHoursFlapping = 0
                d.FlightHoursAboveTwsRange = 0
                d.FlightHoursBelowTwsRange = 0
                d.RefCrossoverSail = ""

                '' sets tack of jibe by checking if there is a tack/jibe event within certain time of segment
                d.Tacks = 0
                d.Jibes = 0
                If HasTackJibes Then
                    For j = 0 To UBound(Me.TackJibes.TJ)
                        tw = Me.TackJibes.TJ(j)
                        ' A segment owns the tacks/jibes in [start, end), so a tack at a boundary
                        ' falls in the segment that starts there.
                        If tw.DateTime >= end1.DateTime And tw.DateTime < end2.DateTime Then
                            Dim bFlapping As Boolean = False
                            '' first of all, detect if a tack is 'flapping'
                            If j = 0 And UBound(Me.TackJibes.TJ) > 0 Then
                                bFlapping = Abs(DateDiff(DateInterval.Second, tw.DateTime, Me.TackJibes.TJ(j + 1).DateTime)) < toff
                            ElseIf j = UBound(Me.TackJibes.TJ) And UBound(Me.TackJibes.TJ) > 0 Then
                                bFlapping = Abs(DateDiff(DateInterval.Second, tw.DateTime, Me.TackJibes.TJ(j - 1).DateTime)) < toff
                            Else
                                If (UBound(Me.TackJibes.TJ) > 0) Then
                                    bFlapping = Abs(DateDiff(DateInterval.Second, tw.DateTime, Me.TackJibes.TJ(j + 1).DateTime)) < toff
                                    If j > 0 Then bFlapping = bFlapping Or Abs(DateDiff(DateInterval.Second, tw.DateTime, Me.TackJibes.TJ(j - 1).DateTime)) < toff
                                End If
                            End If
                            ' The last tack/jibe in TJ has no successor, so it is always counted
                            ' as a tack or jibe. Example: tacks at 10:00:00 and 10:00:40 give 40
                            ' s, about 0.011 h, of flapping, and no tack count for the first one.
                            If bFlapping = True And Not j = UBound(Me.TackJibes.TJ) Then
                                '' flapping state detected
                                Dim tw2 As clTackJibe, tt1, tt2 As Date
                                tw2 = Me.TackJibes.TJ(j + 1)
                                tt1 = tw.DateTime
                                If tw2.DateTime > end2.DateTime Then
                                    tt2 = end2.DateTime
                                Else
                                    tt2 = tw2.DateTime
                                End If
                                d.FlightHoursFlapping += DateDiff(DateInterval.Second, tt1, tt2) / 3600
                            Else
                                If tw.IsTack Then
                                    d.Tacks += 1
                                Else
                                    d.Jibes += 1
                                End If
                            End If

                        End If
                        ' This early exit assumes TJ is in time order.
                        If tw.DateTime > end2.DateTime Then Exit For
                    Next
                End If


                d.idBoatDay = BoatDay.idBoatDay
                d.FromDateTime = end1.DateTime
                d.ToDateTime = end2.DateTime

                '' set all the below GtNM stats that can in fact be 0 to infinite value
                d.DistanceNM = 0
                d.DistanceNMPort = 0
                d.DistanceNMStbd = 0
                d.FlightHoursPort = 0
                d.FlightHoursStbd = 0
                d.FlightHoursAsStaysail = 0
                d.avgTWA = Double.NaN
                d.avgTWS = Double.NaN

                '' now we compute the remaining stats using only data points
                '' first locate closest datapoint to start of segment and last point before end of segment
                ''     preferrably use crossover points, first or last points close to determined start point 

                Dim id2 As Integer = -1, id1 As Integer = -1
                Dim avgTws As New JalneRel.clAverage(JalneRel.VariableTypeEnum.PerformanceVariable), avgTwa As New JalneRel.clAverage(JalneRel.VariableTypeEnum.PerformanceVariable)
                Dim avgTwd As New JalneRel.clAverage(JalneRel.VariableTypeEnum.PerformanceVariable)

                ' Each index is -1 when no point exists. The stats below need id2 > id1, otherwise
                ' distance and hours stay 0 and the averages stay NaN.
                id1 = DataPoints.GetClosestPointIndexAfter(d.FromDateTime)
                id2 = DataPoints.GetClosestPointIndexBefore(d.ToDateTime)

                If Not id1 = -1 And Not id2 = -1 Then
                    If id2 > id1 Then
                        Dim rn, tme As Double
                        Dim useVT As Boolean
                        ' Starting at id1 + 1 lets each step pair point j with point j - 1. The
                        ' point at id1 adds distance only, not a wind sample.
                        For j = id1 + 1 To id2
                            '' prev to stats
                            avgTws.AddValue(DataPoints.TWS(j))
                            ' The absolute TWA lets port and starboard angles average together.
                            avgTwa.AddValue(Abs(DataPoints.TWA(j)))
                            avgTwd.AddValue(DataPoints.TWD(j))

                            '' to stats
                            If Not j = 0 Then
                                rn = JalneRel.LatLong.RangeBetweenPoints(DataPoints.GPS_N(j - 1), DataPoints.GPS_E(j - 1), DataPoints.GPS_N(j), DataPoints.GPS_E(j))
                                tme = DateDiff(DateInterval.Second, DataPoints.DateTime(j - 1), DataPoints.DateTime(j))
                                useVT = False
                                ' Distance over a step is rejected above 40 per hour. Example:
                                ' 0.05 over 2 s is 90. With VT at 8 that becomes 2 * 8 / 3600 =
                                ' 0.0044. A zero-second step with nonzero range gives infinity and
                                ' is replaced by 0. With zero range the test is NaN and rn stays
                                ' 0.
                                If rn * 3600 / tme > 40 Then
                                    '' value seems 'disruptive and innacurrate based on max value of 40 knots
                                    If DataPoints.HasPerfVar(gc(PerfVars.dblVT)) Then
                                        '' if VT exists, use it instead of RN to compute distance
                                        If DataPoints.Value(j, gc(PerfVars.dblVT)) <= 40 Then
                                            '' VT is 'acceptable' < 40 keep it
                                            rn = (tme * DataPoints.Value(j, gc(PerfVars.dblVT))) / 3600
                                            ' VT is accepted at exactly 40. Boat speed is accepted
                                            ' only below 40, and when both fail the step adds no
                                            ' distance.
                                            useVT = True
                                        End If
                                    End If
                                    If useVT = False Then
                                        '' try changing it for boat speed
                                        If DataPoints.Value(j, gc(PerfVars.dblBoatSpeed)) < 40 Then
                                            '' boat speed is 'acceptable' < 40 keep it
                                            rn = (tme * DataPoints.Value(j, gc(PerfVars.dblBoatSpeed))) / 3600
                                        Else
                                            '' VT and BSP seem innacurate so simply reset to 0 to prevent disruption in distance calculations
                                            rn = 0
                                        End If

                                    End If
                                End If
                                d.DistanceNM += rn
                                ' A negative value counts as port, zero or positive as starboard.
                                ' Hours are summed in seconds here and converted below.
                                If DataPoints.TWA(j) < 0 Then d.FlightHoursPort += DateDiff(DateInterval.Second, DataPoints.DateTime(j - 1), DataPoints.DateTime(j)) : d.DistanceNMPort += rn Else d.FlightHoursStbd += DateDiff(DateInterval.Second, DataPoints.DateTime(j - 1), DataPoints.DateTime(j)) : d.DistanceNMStbd += rn
                            End If
                        Next

                        If avgTws.NumPoints > 0 Then
                            d.avgTWS = avgTws.GetAverage()
                            d.minTWS = avgTws.GetMin()
                            d.maxTWS = avgTws.GetMax()
                        Else
                            d.avgTWS = Double.NaN
                            d.minTWS = Double.NaN
                            d.maxTWS = Double.NaN
                        End If

                        If avgTwa.NumPoints > 0 Then
                            d.avgTWA = avgTwa.GetAverage()
                            d.minTWA = avgTwa.GetMin()
                            d.maxTWA = avgTwa.GetMax()
                        Else
                            d.avgTWA = Double.NaN
                            d.minTWA = Double.NaN
                            d.maxTWA = Double.NaN
                        End If

                        If avgTwd.NumPoints > 0 Then
                            d.avgTWD = avgTwd.GetAverage()
                            d.minTWD = avgTwd.GetMin()
                            d.maxTWD = avgTwd.GetMax()
                        Else
                            d.avgTWD = Double.NaN
                            d.minTWD = Double.NaN
                            d.maxTWD = Double.NaN
                        End If

                        '' convert to hours
                        d.FlightHoursPort = d.FlightHoursPort / 3600
                        d.FlightHoursStbd = d.FlightHoursStbd / 3600

                        '' correct if both are greater than total
                        If d.FlightHoursPort > d.FlightHoursStbd Then
                            d.FlightHoursPort = d.TotalFlightHours - d.FlightHoursStbd
                        Else
                            d.FlightHoursStbd = d.TotalFlightHours - d.FlightHoursPort
                        End If
                        If d.DistanceNMPort > d.DistanceNMStbd Then
                            d.DistanceNMPort = d.DistanceNM - d.DistanceNMStbd
                        Else
                            d.DistanceNMStbd = d.DistanceNM - d.DistanceNMPort
                        End If
                    End If
                End If

                '' now we make sure we add computations of the stats above to 
                '' every sail up element to add sail dimension to stats
                If bPerSailUp Then
                    ' Skipped unlabeled segments still set prevEv, so the next hoist comparison
                    ' uses this event's sails.
                    If end1.SailsUp.Label = "" Then Continue For
                End If


                ' When not per sail-up, each segment yields only this record, and the headsail,
                ' staysail and spinnaker blocks are skipped.
                If Not end1.SailsUp.Mainsail = "" Or Not bPerSailUp Then
                    '' initialize mainsail stats
                    pE = d.Clone
                    pE.SailName = end1.SailsUp.Mainsail
                    If Not IsNothing(SailList) Then
                        If Not end1.SailsUp.Mainsail = "" Then
                            If SailList.HasSail(end1.SailsUp.Mainsail) Then
                                pE.SailType = SailList.GetSailType(end1.SailsUp.Mainsail).Name
                            Else
                                pE.SailType = ""
                            End If
                        Else
                            pE.SailType = ""
                        End If
                    Else
                        pE.SailType = ""
                    End If
                    pE.SailGroup = gc(clSailStats.MainSail)
                    pE.idSail = end1.SailsUp.idMainsail
                    pE.Reef = end1.SailsUp.MainsailReef
                    pE.IsStaysail = False

                    '' check if sail is actually up or just that there is only the line from the previous change 'up' in a boatday
                    If IsNothing(prevEv) OrElse Not prevEv.SailsUp.Mainsail = end1.SailsUp.Mainsail Then
                        pE.HoistCount = 1
                    Else
                        pE.HoistCount = 0
                    End If

                    ' The array grows by one for every record appended.
                    If IsNothing(mySails) Then ReDim mySails(0) Else ReDim Preserve mySails(mySails.Length)
                    mySails(UBound(mySails)) = pE
                End If

                '' head is up but only track fartner if we are using 'sailsIsUp' stats
                If bPerSailUp = True Then


                    If Not end1.SailsUp.Headsail = "" Then
                        ''initialize and add headsail stats
                        pE = d.Clone
                        pE.SailName = end1.SailsUp.Headsail
                        If Not IsNothing(SailList) Then
                            If SailList.HasSail(end1.SailsUp.Headsail) Then
                                pE.SailType = SailList.GetSailType(end1.SailsUp.Headsail).Name
                            Else
                                pE.SailType = ""
                            End If
                        Else
                            pE.SailType = ""
                        End If
                        pE.SailGroup = gc(clSailStats.HeadSail)
                        pE.idSail = end1.SailsUp.idHeadsail
                        ' A headsail flown with a spinnaker is treated as a staysail, and its
                        ' whole segment goes to FlightHoursAsStaysail.
                        pE.IsStaysail = If(end1.SailsUp.Spinnaker = "", False, True)
                        If pE.IsStaysail Then pE.FlightHoursAsStaysail = pE.TotalFlightHours
                        If IsNothing(prevEv) OrElse Not prevEv.SailsUp.Headsail = end1.SailsUp.Headsail Then
                            pE.HoistCount = 1
                        Else
                            pE.HoistCount = 0
                        End If

                        '' compare to cross over range table to see if the av wind angle and wind speed is within 
                        '' the appropriate weather profile as described in crossover profile definition file
                        '' otherwise we have either 'over powered or under powred' conditions 
                        If avgTws.NumPoints > 0 And avgTwa.NumPoints > 0 And Not IsNothing(xo) Then
                            For n = 0 To UBound(xo)
                                If xo(n).ElementName = pE.SailName OrElse xo(n).HasAlias(pE.SailName) Then
                                    pE.RefCrossoverSail = xo(n).ElementName
                                    If xo(n).IsAboveTwsRange(pE.avgTWS, pE.avgTWA) Then
                                        '' overpowered
                                        pE.FlightHoursAboveTwsRange = pE.TotalFlightHours
                                    ElseIf xo(n).IsBelowTwsRange(pE.avgTWS, pE.avgTWA) Then
                                        '' underpowered
                                        pE.FlightHoursBelowTwsRange = pE.TotalFlightHours
                                    End If
                                    Exit For
                                End If
                            Next
                        End If

                        If IsNothing(mySails) Then ReDim mySails(0) Else ReDim Preserve mySails(mySails.Length)
                        mySails(UBound(mySails)) = pE
                    End If


                    '' staysail is up - note that we will include the staysail separate from the headsail for now
                    If Not end1.SailsUp.Staysail = "" Then
                        pE = d.Clone
                        pE.SailName = end1.SailsUp.Staysail
                        If Not IsNothing(SailList) Then
                            If SailList.HasSail(end1.SailsUp.Staysail) Then
                                pE.SailType = SailList.GetSailType(end1.SailsUp.Staysail).Name
                            Else
                                pE.SailType = ""
                            End If
                        Else
                            pE.SailType = ""
                        End If
                        pE.SailGroup = gc(clSailStats.HeadSail)
                        pE.idSail = end1.SailsUp.idStaysail
                        pE.IsStaysail = True
                        pE.FlightHoursAsStaysail = pE.TotalFlightHours

                        If IsNothing(prevEv) OrElse Not prevEv.SailsUp.Staysail = end1.SailsUp.Staysail Then
                            pE.HoistCount = 1
                        Else
                            pE.HoistCount = 0
                        End If

                        '' compare to cross over range table to see if the av wind angle and wind speed is within 
                        '' the appropriate weather profile as described in crossover profile definition file
                        '' otherwise we have either 'over powered or under powred' conditions 
                        If avgTws.NumPoints > 0 And avgTwa.NumPoints > 0 And Not IsNothing(xo) Then
                            For n = 0 To UBound(xo)
                                ' Same first-match rule as the headsail, written with Continue
                                ' For.
                                If Not xo(n).ElementName = pE.SailName Then
                                    If Not xo(n).HasAlias(pE.SailName) Then Continue For
                                End If
                                pE.RefCrossoverSail = xo(n).ElementName
                                If xo(n).IsAboveTwsRange(pE.avgTWS, pE.avgTWA) Then
                                    '' overpowered
                                    pE.FlightHoursAboveTwsRange = pE.TotalFlightHours
                                ElseIf xo(n).IsBelowTwsRange(pE.avgTWS, pE.avgTWA) Then
                                    '' underpowered
                                    pE.FlightHoursBelowTwsRange = pE.TotalFlightHours
                                End If
                                Exit For
                            Next
                        End If


                        If IsNothing(mySails) Then ReDim mySails(0) Else ReDim Preserve mySails(mySails.Length)
                        mySails(UBound(mySails)) = pE
                    End If

                    '' spinnaker is up - check if we are to report spinnaker as separate from headsail
                    If Not end1.SailsUp.Spinnaker = "" Then
                        pE = d.Clone
                        pE.SailName = end1.SailsUp.Spinnaker
                        If Not IsNothing(SailList) Then
                            If SailList.HasSail(end1.SailsUp.Spinnaker) Then
                                pE.SailType = SailList.GetSailType(end1.SailsUp.Spinnaker).Name
                            Else
                                pE.SailType = ""
                            End If
                        Else
                            pE.SailType = ""
                        End If
                        pE.SailGroup = gc(clSailStats.Spinnaker)
                        pE.idSail = end1.SailsUp.idSpinnaker
                        pE.IsStaysail = False

                        If IsNothing(prevEv) OrElse Not prevEv.SailsUp.Spinnaker = end1.SailsUp.Spinnaker Then
                            pE.HoistCount = 1
                        Else
                            pE.HoistCount = 0
                        End If

                        '' compare to cross over range table to see if the av wind angle and wind speed is within 
                        '' the appropriate weather profile as described in crossover profile definition file
                        '' otherwise we have either 'over powered or under powred' conditions 
                        If avgTws.NumPoints > 0 And avgTwa.NumPoints > 0 And Not IsNothing(xo) Then
                            For n = 0 To UBound(xo)
                                If xo(n).ElementName = pE.SailName OrElse xo(n).HasAlias(pE.SailName) Then
                                    pE.RefCrossoverSail = xo(n).ElementName
                                    If xo(n).IsAboveTwsRange(pE.avgTWS, pE.avgTWA) Then
                                        '' overpowered
                                        pE.FlightHoursAboveTwsRange = pE.TotalFlightHours
                                    ElseIf xo(n).IsBelowTwsRange(pE.avgTWS, pE.avgTWA) Then
                                        '' underpowered
                                        pE.FlightHoursBelowTwsRange = pE.TotalFlightHours
                                    End If
                                    Exit For
                                End If
                            Next
                        End If

                        If IsNothing(mySails) Then ReDim mySails(0) Else ReDim Preserve mySails(mySails.Length)
                        mySails(UBound(mySails)) = pE
                    End If
                End If
            Next

            If Not IsNothing(mySails) Then
                ' sn is reused only to count unique sail names for the message; the returned
                ' records keep their duplicates.
                ReDim sn(UBound(mySails))
                If Not IsNothing(mySails) Then
                    For i = 0 To UBound(mySails)
                        sn(i) = mySails(i).SailName
                    Next
                End If
                If Not IsNothing(mySails) AndAlso Not IsNothing(sn) Then
                    sn = modUtilities.StringArray_RemoveDuplicates(sn)
                    RaiseMessage(gc("Found a total of ") & mySails.Length & gc(" sail stats, involving ") & sn.Length & gc(" unique sails in this boatday"), clErrorHandling.MessageTypeEnum.Messages_On_Screen)
                End If
            Else
                RaiseMessage(gc("No sail stats were found in boatday"), clErrorHandling.MessageTypeEnum.Messages_On_Screen)
            End If

            RaiseMessage(gc("Done computing sails stats"), clErrorHandling.MessageTypeEnum.Messages_On_Screen)
            Return mySails

        End Function

        Private Function FirstSailsUpTimeStr(cEvents As clEvents, sName As String) As String
            If IsNothing(cEvents.Ev) Then Return ""
            For Each e As clEvent In cEvents.Ev
                If e.EventType = EventTypeEnum.SailsUp AndAlso Not IsNothing(e.SailsUp) Then
                    If e.SailsUp.Mainsail = sName OrElse e.SailsUp.Headsail = sName OrElse e.SailsUp.Staysail = sName OrElse e.SailsUp.Spinnaker = sName Then Return e.DateTimeStr
                End If
            Next
            Return ""
        End Function

#End Region

    End Class


End Namespace
