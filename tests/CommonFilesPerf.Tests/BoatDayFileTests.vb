Imports System.IO
Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesUtil

''' <summary>
''' The boat day of an events file, read back by ReadBoatDayParametersFromXMLFile from the file
''' that SaveEventsFileXML writes.
''' </summary>
Public Class BoatDayFileTests

    ''' <summary>
    ''' The day's fields come back as written; a day that was stopped but never started gets the
    ''' default start (10:00) with a message, and keeps its stop.
    ''' </summary>
    <Fact>
    Public Sub TheWrittenBoatDayIsReadBack()
        Dim d As New clData(New clErrorHandling)
        d.BoatDay.BoatName = "Boat1"
        d.BoatDay.dtDate = #6/15/2024#
        d.BoatDay.ConfigNum = 3
        d.BoatDay.DayType = DayTypeEnum.Racing Or DayTypeEnum.Offshore
        d.BoatDay.Location = "Bay"
        d.BoatDay.CrewWeight = 820.5
        d.BoatDay.BoatDayDescription = "light & shifty"
        d.Events.Add(New clEvent With {.DateTime = #6/15/2024 5:30:00 PM#, .EventType = EventTypeEnum.DayStop})
        Dim p = Path.Combine(Path.GetTempPath(), "CommonFilesPerfTests_boatday.xml")
        Assert.True(d.SaveEventsFileXML(p))

        Dim err As String = ""
        Dim bd = New clData(New clErrorHandling).ReadBoatDayParametersFromXMLFile(p, err)
        Assert.Equal({"Boat1", "3", "Bay", "820.5", "light & shifty"},
                     {bd.BoatName, bd.ConfigNum.ToString, bd.Location, bd.CrewWeight.ToString, bd.BoatDayDescription})
        Assert.Equal(#6/15/2024#, bd.dtDate)
        Assert.Equal(DayTypeEnum.Racing Or DayTypeEnum.Offshore, bd.DayType)
        Assert.Equal(#6/15/2024 10:00:00 AM#, bd.DayStart)
        Assert.Contains("no daystart", err)
        Assert.Equal(#6/15/2024 5:30:00 PM#, bd.DayStop)
    End Sub

    ''' <summary>
    ''' A mark written and read back under a culture with a decimal comma keeps its position.
    ''' </summary>
    <Fact>
    Public Sub MarkKeepsItsPositionUnderADecimalComma()
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        Try
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
            Dim m As New clMark With {.Name = "Top", .gps = New JalneRel.LatLong.PointLatLon(50.123456, -1.5)}
            Dim r As New clMark
            r.FromXML(m.ToXML())
            Assert.Equal({50.123456, -1.5}, {r.gps.Lat, r.gps.Lon})
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    ''' <summary>
    ''' Saving an empty boat-day configuration to the events file removes the one saved before.
    ''' </summary>
    <Fact>
    Public Sub EmptyBoatDayConfigRemovesTheSavedOne()
        Dim d As New clData(New clErrorHandling)
        d.BoatDay.BoatName = "Boat1"
        d.BoatDay.dtDate = #6/15/2024#
        Dim p = Path.Combine(Path.GetTempPath(), "CommonFilesPerfTests_boatdaycfg.xml")
        Assert.True(d.SaveEventsFileXML(p))
        Dim err As String = ""
        Assert.True(d.SaveBoatDayConfigToEventFile(p, New Dictionary(Of String, String) From {{"Keel", "Deep"}}, err), err)
        Assert.Equal("Deep", d.ReadBoatDayConfigsFromEventFile(p, Nothing, err)("Keel"))
        Assert.True(d.SaveBoatDayConfigToEventFile(p, New Dictionary(Of String, String), err), err)
        Assert.False(d.ReadBoatDayConfigsFromEventFile(p, Nothing, err).ContainsKey("Keel"))
    End Sub
End Class
