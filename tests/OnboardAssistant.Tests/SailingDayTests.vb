Imports System.Reflection
Imports System.Xml.Linq
Imports AppCore
Imports CommonFilesPerf.PerformanceObjects
Imports OnboardAssistant

''' <summary>
''' The jobs of the main form, reached as the start reaches it once the licence check has passed.
''' </summary>
Public Class SailingDayTests

    Private Shared Sub Record(ByVal main As frmMain, ByVal ev As clEvent)
        ' The event dialogs hand their event to RecordEvent; the tests hand theirs in the same way.
        GetType(frmMain).GetMethod("RecordEvent", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(main, New Object() {Nothing, ev})
    End Sub

    ''' <summary>
    ''' A click as the user gives it, also on a form not shown.
    ''' </summary>
    Friend Shared Sub Click(ByVal btn As Button)
        GetType(Button).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(btn, New Object() {EventArgs.Empty})
    End Sub

    Private Shared Function NewEvent(ByVal type As EventTypeEnum, ByVal at As Date, ByVal comments As String) As clEvent
        Dim ev As New clEvent
        ev.DateTime = at
        ev.EventType = type
        ev.Comments = comments
        Return ev
    End Function

    <Fact>
    Public Sub RecordedEventsAreWrittenToTheEventsFileAndReadBack()
        Using day As New OnboardDay()
            Dim t0 As Date = Now.AddMinutes(-30)
            Dim sails As New clSailsUp With {.Mainsail = "M1", .MainsailReef = 1, .Headsail = "J2"}
            Dim up As clEvent = NewEvent(EventTypeEnum.SailsUp, t0, "first hoist")
            up.SailsUp = sails
            Record(day.Main, up)
            Record(day.Main, NewEvent(EventTypeEnum.MiscEvent, t0.AddMinutes(5), "wind shift left"))
            ' A configuration file without technical problem types leaves none.
            AppState.TechnicalProblemTypes = Nothing
            Dim tech As clEvent = NewEvent(EventTypeEnum.TechnicalProblem, t0.AddMinutes(10), "log reads low")
            tech.Attribute = "Instruments"
            Record(day.Main, tech)

            Dim back As New clData(AppState.ErrorHandler)
            Dim msg As String = ""
            Dim evs() As clEvent = back.ReadEventsFromXMLFile(AppState.Data.EventsFilePath, False, Nothing, Nothing, New List(Of String), msg)
            Assert.Equal(3, evs.Length)
            Assert.Equal(EventTypeEnum.SailsUp, evs(0).EventType)
            Assert.Equal("J2", evs(0).SailsUp.Headsail)
            Assert.Equal("wind shift left", evs(1).Comments)
            Assert.Equal("Instruments", evs(2).Attribute)
            ' A technical problem's attribute joins the list offered next time.
            Assert.Contains("Instruments", AppState.TechnicalProblemTypes)
        End Using
    End Sub

    <Fact>
    Public Sub ASavedPhaseGoesIntoTheDataAndTheEventsFile()
        Using day As New OnboardDay()
            Dim phaseForm As frmPhase = CType(GetType(frmMain).GetProperty("PhaseForm", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(day.Main), frmPhase)
            phaseForm.ResetForm(False, False, False, False, 0)
            Click(phaseForm.btnStartPhase)
            Click(phaseForm.btnStopPhase)
            Click(phaseForm.btnSave)

            Assert.Equal(1, AppState.Data.Phases.Ph.Length)
            ' Saving the phase rewrote the events file with it.
            Dim doc As XDocument = XDocument.Load(AppState.Data.EventsFilePath)
            Assert.Equal(1, doc.Root.Element("Phases").Elements("Phase").Count())
        End Using
    End Sub

End Class
