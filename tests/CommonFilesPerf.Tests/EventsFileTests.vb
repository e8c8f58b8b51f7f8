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
        Dim e1 As New clEvent With {.DateTime = #6/15/2024 10:00:00 AM#, .EventType = EventTypeEnum.DayStart}
        d.Events.Add(e1)
        Dim e2 As New clEvent With {.DateTime = #6/15/2024 10:05:00 AM#, .EventType = EventTypeEnum.SailsUp}
        e2.Attribute = "M1,J2,,"
        d.Events.Add(e2)
        Dim ph As New clPhase(#6/15/2024 10:10:00 AM#, #6/15/2024 10:12:00 AM#, Nothing)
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
        Dim phs = d2.ReadPhasesFromXMLFile(p, err)
        Console.WriteLine("err=" & err & " n=" & If(phs Is Nothing, -1, phs.Length))
    End Sub
End Class
