Imports CommonFilesUtil

Namespace PerformanceObjects
''' <summary>
''' The events of a boat day and the look-ups made on them. Ev holds them; Add appends without
''' sorting, Sort puts them in time order (events at the same time keep their order). The look-ups
''' that scan up to a time expect Ev in time order.
''' </summary>
Public Class clEvents
    Public Ev() As clEvent
    Public Event ehMessage(ByVal msg As String, ByVal msgType As CommonFilesUtil.clErrorHandling.MessageTypeEnum)

    ''' <summary>
    ''' Key of the sails-up attribute given to the segment before the first sails-up event.
    ''' </summary>
    Public Const FirstSailsUpAtBoatDayStartDefaultAttributeName As String = "FirstSailsUpAtBoatDayStart"

    Public ReadOnly Property HasEvents() As Boolean
        Get
            If IsNothing(Ev) Then Return False
            Return Ev.Length > 0
        End Get
    End Property

    Public ReadOnly Property HasEvents(ByVal et As EventTypeEnum) As Boolean
        Get
            Return Not IsNothing(GetEventsOfType(et))
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal et As EventTypeEnum) As Boolean
        Get
            Return HasEvents(et)
        End Get
    End Property

    Public ReadOnly Property HasEvent(ByVal dt As Date, ByVal et As EventTypeEnum) As Boolean
        Get
            If Not HasEvents Then Return False
            For i = 0 To UBound(Ev)
                If Ev(i).DateTime = dt And Ev(i).EventType = et Then Return True
            Next
            Return False
        End Get
    End Property

    ''' <summary>
    ''' The first event at exactly dt, or Nothing.
    ''' </summary>
    Public Function HasEventAtTime(ByVal dt As Date) As clEvent
        If Not HasEvents Then Return Nothing
        For i = 0 To UBound(Ev)
            If Ev(i).DateTime = dt Then Return Ev(i)
        Next
        Return Nothing
    End Function

    Public ReadOnly Property HasDayStartEvent() As Boolean
        Get
            Return HasEvents(EventTypeEnum.DayStart)
        End Get
    End Property

    Public ReadOnly Property HasSailsUpEvent() As Boolean
        Get
            Return HasEvents(EventTypeEnum.SailsUp)
        End Get
    End Property

    Public Sub Add(ByVal e As clEvent)
        AppendToArray(Ev, e)
    End Sub

    Public Sub Add(ByVal e() As clEvent)
        If IsNothing(e) Then Exit Sub
        For i = 0 To UBound(e)
            Add(e(i))
        Next
    End Sub

    Public Sub Sort()
        If IsNothing(Ev) OrElse Ev.Length < 2 Then Exit Sub
        Try
            Ev = Ev.OrderBy(Function(x) x.DateTime).ToArray
        Catch ex As Exception
            RaiseEvent ehMessage("clEvents.Sort()" & vbCrLf & "  - " & ex.Message, clErrorHandling.MessageTypeEnum.ErrorException)
        End Try
    End Sub

    Public Sub Reset()
        Ev = Nothing
    End Sub

    ''' <summary>
    ''' Removes every event at dt of type et.
    ''' </summary>
    Public Sub RemoveEvent(ByVal dt As Date, ByVal et As EventTypeEnum)
        If Not HasEvents Then Exit Sub
        Dim kept = Ev.Where(Function(x) Not (x.DateTime = dt And x.EventType = et)).ToArray
        Ev = IIf(kept.Length = 0, Nothing, kept)
    End Sub

    ''' <summary>
    ''' The events of type et (every event for All), in their order in Ev; Nothing when none.
    ''' </summary>
    Public Function GetEventsOfType(ByVal et As EventTypeEnum) As clEvent()
        If Not HasEvents Then Return Nothing
        Dim l = Ev.Where(Function(x) x.EventType = et OrElse et = EventTypeEnum.All).ToArray
        If l.Length = 0 Then Return Nothing
        Return l
    End Function

    Public Function GetRaceEvents() As clEvent()
        If Not HasEvents Then Return Nothing
        Dim l = Ev.Where(Function(x) x.IsRaceEvent).ToArray
        If l.Length = 0 Then Return Nothing
        Return l
    End Function

    ''' <summary>
    ''' Time of the first DayStart event; Nothing when the day has not started.
    ''' </summary>
    Public Function GetDayStartTime() As Date
        Dim starts() As clEvent = GetEventsOfType(EventTypeEnum.DayStart)
        Return If(IsNothing(starts), Nothing, starts.First.DateTime)
    End Function

    ''' <summary>
    ''' Time of the last DayStop event; Nothing when the day is still in progress.
    ''' </summary>
    Public Function GetDayStopTime() As Date
        Dim stops() As clEvent = GetEventsOfType(EventTypeEnum.DayStop)
        Return If(IsNothing(stops), Nothing, stops.Last.DateTime)
    End Function

    ''' <summary>
    ''' The last sails-up event at or before dt, or Nothing.
    ''' </summary>
    Public Function GetSailsUpEventAtTime(ByVal dt As Date) As clEvent
        If Not HasEvents Then Return Nothing
        Dim found As clEvent = Nothing
        For i = 0 To UBound(Ev)
            If Ev(i).DateTime > dt Then Exit For
            If Ev(i).IsSailsUpEvent Then found = Ev(i)
        Next
        Return found
    End Function

    ''' <summary>
    ''' The sails up at dt; empty when no sails-up event comes at or before dt.
    ''' </summary>
    Public Function GetSailsUpAtTime(ByVal dt As Date) As clSailsUp
        Dim e = GetSailsUpEventAtTime(dt)
        If IsNothing(e) Then Return New clSailsUp
        Return e.SailsUp.Copy
    End Function

    ''' <summary>
    ''' The distinct sail names of the sails-up events, in order of first use; Nothing when none.
    ''' </summary>
    Public Function GetAllSailsUpNames() As String()
        Return GetAllSailsUpNames(Date.MinValue, Date.MaxValue)
    End Function

    ''' <summary>
    ''' As above, over the sails up at dtStart and the sails-up events up to dtStop.
    ''' </summary>
    Public Function GetAllSailsUpNames(ByVal dtStart As Date, ByVal dtStop As Date) As String()
        Dim names As New List(Of String)
        Dim evs = GetEventsOfType(EventTypeEnum.SailsUp)
        If IsNothing(evs) Then Return Nothing
        Dim l As New List(Of clSailsUp)
        If dtStart > Date.MinValue Then l.Add(GetSailsUpAtTime(dtStart))
        For Each e In evs
            If e.DateTime >= dtStart And e.DateTime <= dtStop Then l.Add(e.SailsUp)
        Next
        For Each su In l
            For Each s In {su.Mainsail, su.Headsail, su.Staysail, su.Spinnaker}
                If s <> "" AndAlso Not names.Contains(s) Then names.Add(s)
            Next
        Next
        If names.Count = 0 Then Return Nothing
        Return names.ToArray
    End Function

    Public Function GetAllSailsString() As String
        Dim s = GetAllSailsUpNames()
        If IsNothing(s) Then Return ""
        Return String.Join(", ", s)
    End Function

    ''' <summary>
    ''' The manual entry values in force at dt: those of every manual entry event up to dt, a later
    ''' value replacing an earlier one. Nothing when no manual entry event comes at or before dt.
    ''' arrPvFromList names the variables whose values are list ids (see clEvent).
    ''' </summary>
    Public Function GetManualEntryValuesAtDateTime(ByVal dt As Date, Optional ByVal arrPvFromList As List(Of String) = Nothing) As clManualEntryValues
        If Not HasEvents Then Return Nothing
        Dim vals As clManualEntryValues = Nothing
        For i = 0 To UBound(Ev)
            If Ev(i).DateTime > dt Then Exit For
            If Not Ev(i).IsManualEntryEvent Then Continue For
            Dim e As clEvent = Ev(i)
            If Not IsNothing(arrPvFromList) Then
                e = New clEvent(arrPvFromList)
                e.EventType = EventTypeEnum.ManualEntry
                e.Attribute = Ev(i).Attribute
            End If
            If IsNothing(vals) Then vals = New clManualEntryValues
            Dim me_ = e.ManualEntryVars
            Dim vars() As String = me_.GetVariables
            If IsNothing(vars) Then Continue For
            For Each v In vars
                If me_.IsNumericValue(v) Then
                    vals(v) = me_(v)
                Else
                    vals.RemoveVariable(v)
                    vals.ValueFromList(v) = CStr(me_(v))
                End If
            Next
        Next
        Return vals
    End Function

    ''' <summary>
    ''' Race number at dt: that of the last start gun at or before dt, -1 before it and after a
    ''' finish.
    ''' </summary>
    Public Function GetRaceNumAtTime(ByVal dt As Date) As Integer
        Dim race, leg As Integer, dog As Boolean
        RaceLegAtTime(dt, race, leg, dog)
        Return race
    End Function

    ''' <summary>
    ''' Leg at dt: 1 after a start gun, n + 1 after mark n (n when the next event is the dog leg of
    ''' mark n), -1 outside a race.
    ''' </summary>
    Public Function GetLegAtTime(ByVal dt As Date) As Integer
        Dim race, leg As Integer, dog As Boolean
        RaceLegAtTime(dt, race, leg, dog)
        Return leg
    End Function

    Public Function IsDogLegAtTime(ByVal dt As Date) As Boolean
        Dim race, leg As Integer, dog As Boolean
        RaceLegAtTime(dt, race, leg, dog)
        Return dog
    End Function

    Private Sub RaceLegAtTime(ByVal dt As Date, ByRef race As Integer, ByRef leg As Integer, ByRef dog As Boolean)
        race = -1
        leg = -1
        dog = False
        If Not HasEvents Then Exit Sub
        For k = 0 To UBound(Ev)
            If Ev(k).DateTime > dt Then Exit For
            Select Case Ev(k).EventType
                Case EventTypeEnum.RaceStartGun
                    race = Ev(k).RaceOrMarkNum
                    leg = 1
                    dog = False
                Case EventTypeEnum.RaceMark
                    leg = Ev(k).RaceOrMarkNum + 1
                    dog = False
                    If UBound(Ev) > k Then
                        If Ev(k + 1).RaceOrMarkNum = Ev(k).RaceOrMarkNum And Ev(k + 1).IsDogLeg Then
                            leg = Ev(k).RaceOrMarkNum
                            dog = True
                        End If
                    End If
                Case EventTypeEnum.RaceFinish
                    race = -1
                    leg = -1
                    dog = False
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Drops each sails-up event that sets the sails already up.
    ''' </summary>
    Public Sub RemoveConsecutiveSameSailsUp()
        If Not HasEvents Then Exit Sub
        Dim kept As New List(Of clEvent), prev As clEvent = Nothing
        For Each e In Ev
            If e.IsSailsUpEvent Then
                If Not IsNothing(prev) AndAlso prev.SailsUp.IsEqualTo(e.SailsUp) Then Continue For
                prev = e
            End If
            kept.Add(e)
        Next
        Ev = kept.ToArray
    End Sub

    ''' <summary>
    ''' Drops each manual entry event that repeats the values of the one before.
    ''' </summary>
    Public Sub RemoveConsecutiveSameManEntry()
        If Not HasEvents Then Exit Sub
        Dim kept As New List(Of clEvent), prev As clEvent = Nothing
        For Each e In Ev
            If e.IsManualEntryEvent Then
                If Not IsNothing(prev) AndAlso prev.ManualEntryVars.EqualTo(e.ManualEntryVars) Then Continue For
                prev = e
            End If
            kept.Add(e)
        Next
        Ev = kept.ToArray
    End Sub
End Class
End Namespace
