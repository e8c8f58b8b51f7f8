Imports System.IO
Imports CommonFilesPerf.PerformanceObjects

Public Class EventsFileTests
    <Fact>
    Public Sub Explore()
        Dim eh As New CommonFilesUtil.clErrorHandling
        Dim d As New clData(eh)
        d.BoatDay.BoatName = "Boat1"
        d.BoatDay.dtDate = #6/15/2024#
        d.BoatDay.DailyComments = New clDailyComments
        d.BoatDay.DailyComments.DayGoals = "goals"
        d.BoatDay.DailyComments.WeatherComments = "wind & rain"
        For Each t In {(#6/15/2024 11:00:00 AM#, EventTypeEnum.RaceStartGun, "1"), (#6/15/2024 10:00:00 AM#, EventTypeEnum.DayStart, ""), (#6/15/2024 10:05:00 AM#, EventTypeEnum.SailsUp, "M1:2R,J2,,"),
                       (#6/15/2024 10:20:00 AM#, EventTypeEnum.ManualEntry, "TWS:12.5,"), (#6/15/2024 11:20:00 AM#, EventTypeEnum.RaceMark, "1"), (#6/15/2024 12:00:00 PM#, EventTypeEnum.RaceFinish, "1"), (#6/15/2024 5:00:00 PM#, EventTypeEnum.DayStop, "")}
            Dim e As New clEvent With {.DateTime = t.Item1, .EventType = t.Item2}
            e.Attribute = t.Item3
            e.Comments = "c " & t.Item2.ToString
            d.Events.Add(e)
        Next
        Dim ph As New clPhase(#6/15/2024 10:10:00 AM#, #6/15/2024 10:12:00 AM#, Nothing)
        ph.Comments = "first"
        d.Phases.Add(ph)
        Dim p = Path.Combine(Path.GetTempPath(), "ev_explore.xml")
        If File.Exists(p) Then File.Delete(p)
        Dim ok = d.SaveEventsFileXML(p)
        Console.WriteLine("save " & ok)
        Console.WriteLine(File.ReadAllText(p))
        Dim d2 As New clData(eh)
        d2.BoatDay.dtDate = #6/15/2024#
        Dim err As String = ""
        Dim evs = d2.ReadEventsFromXMLFile(p, Nothing, err)
        Console.WriteLine("err=" & err & " n=" & If(evs Is Nothing, -1, evs.Length))
        For Each e In evs : Console.WriteLine(e.LabelWithAttr & " | " & e.Comments) : Next
        Dim phs = d2.ReadPhasesFromXMLFile(p, err)
        Console.WriteLine("err=" & err & " n=" & If(phs Is Nothing, -1, phs.Length))
        Dim dc = d2.ReadDailyCommentsFromXMLFile(p, err)
        Console.WriteLine("err=" & err & " goals=" & dc.DayGoals & " w=" & dc.WeatherComments)
        Dim bd = d2.ReadBoatDayParametersFromXMLFile(p, err)
        Console.WriteLine("err=" & err & " bd=" & If(bd Is Nothing, "-", bd.BoatName & " " & bd.DayStart & " " & bd.DayStop))
    End Sub
End Class
