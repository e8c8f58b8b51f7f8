Imports System.Reflection
Imports AppCore
Imports CommonFilesPerf.PerformanceObjects
Imports OnboardAssistant

''' <summary>
''' Calibration, race, photo, testing and technical-problem events, the events table, Manage Sails, the
''' event buttons' labels and the sails-up favourites, from the main form as the start builds it; its
''' dialogs are answered as a user answers them.
''' </summary>
Public Class MainFormEventsTests

    ''' <summary>
    ''' Runs act on the first shown form of type T (a modal dialog) once it is up.
    ''' </summary>
    Private Shared Function WhenShown(Of T As Form)(ByVal act As Action(Of T)) As Timer
        ' A Windows Forms timer ticks on the UI thread, so it still runs while a modal dialog's
        ' own message loop blocks the test's call. It polls every 50 ms and stops itself before
        ' acting, so act runs once. Disposing the returned timer also stops it if the dialog never
        ' showed.
        Dim tmr As New Timer With {.Interval = 50}
        AddHandler tmr.Tick, Sub()
                                 ' Only a visible instance counts, so a form that is created but
                                 ' not yet shown is passed over.
                                 Dim f As T = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(x) x.Visible)
                                 If IsNothing(f) Then Exit Sub
                                 tmr.Stop()
                                 act(f)
                             End Sub
        tmr.Start()
        Return tmr
    End Function

    Private Shared Function ReadBack() As clEvent()
        Dim msg As String = ""
        ' A fresh clData reads the events file, so the tests check what was saved to disk rather
        ' than the in-memory list.
        Return New clData(AppState.ErrorHandler).ReadEventsFromXMLFile(AppState.Data.EventsFilePath, False, Nothing, Nothing, New List(Of String), msg)
    End Function

    ''' <summary>Modify Events hands an event to the main form's edit path.</summary>
    Private Shared Sub EditEvent(ByVal main As frmMain, ByVal ev As clEvent)
        ' EditEvent is private on frmMain, so it is reached by reflection, with Nothing as its
        ' first argument and the event as its second.
        GetType(frmMain).GetMethod("EditEvent", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(main, New Object() {Nothing, ev})
    End Sub

    Private Shared Function FavouriteButtons(ByVal f As frmSailsUpEvent) As List(Of Button)
        ' The buttons come in flpFavourites' control order, so index 0 is the first favourite
        ' added.
        Return f.flpFavourites.Controls.OfType(Of Button)().ToList()
    End Function

    <Fact>
    Public Sub ACalibrationIsRecordedAndOpensInItsFormAgainForEditing()
        Using day As New OnboardDay()
            Using WhenShown(Of frmCalibrationEvent)(Sub(f)
                                                        f.txtComments.Text = "BSP"
                                                        SailingDayTests.Click(f.btnOk)
                                                    End Sub)
                ' The click returns only after the dialog closes, since the watcher answers it
                ' from inside the modal loop.
                SailingDayTests.Click(day.Main.btnCalibration)
            End Using
            ' Single fails unless exactly one event was saved.
            Dim ev As clEvent = ReadBack().Single()
            Assert.Equal("Calib", ev.Attribute)
            Assert.Equal("BSP", ev.Comments)

            ' Modify Events hands the event to the main form's edit path.
            Using WhenShown(Of frmCalibrationEvent)(Sub(f)
                                                        f.txtComments.Text = "BSP table"
                                                        SailingDayTests.Click(f.btnOk)
                                                    End Sub)
                ' Ev(0) is the calibration just recorded. The edit must replace it, since Single
                ' below still finds just one event.
                EditEvent(day.Main, AppState.Data.Events.Ev(0))
            End Using
            Assert.Equal("BSP table", ReadBack().Single().Comments)
        End Using
    End Sub

    <Fact>
    Public Sub ManageSailsOpensOnADayInProgressAndOnAStoppedDay()
        Using day As New OnboardDay()
            Dim opened As Integer = 0
            ' A day start and then a day stop are added in turn, so the menu is tried once on a
            ' running day and once on a stopped one. Each time the form must show and is
            ' cancelled.
            For Each et As EventTypeEnum In {EventTypeEnum.DayStart, EventTypeEnum.DayStop}
                AppState.Data.Events.Add(New clEvent With {.DateTime = Now, .EventType = et})
                Using WhenShown(Of frmManageSails)(Sub(f)
                                                       opened += 1
                                                       SailingDayTests.Click(f.btnCancel)
                                                   End Sub)
                    day.Main.mnuManageSails.PerformClick()
                End Using
            Next
            Assert.Equal(2, opened)
        End Using
    End Sub

    <Fact>
    Public Sub ShowLabelsHidesTheEventButtonLabelsAndBringsThemBack()
        Using day As New OnboardDay()
            ' The captions are saved first so the second toggle can be checked against the exact
            ' text the buttons had.
            Dim captions As String() = {day.Main.btnCalibration.Text, day.Main.btnPhotoEvent.Text, day.Main.btnDayStartStop.Text}
            day.Main.mnuEventButtonsLabelVisible.PerformClick()
            Assert.Equal({"", "", ""}, {day.Main.btnCalibration.Text, day.Main.btnPhotoEvent.Text, day.Main.btnDayStartStop.Text})
            day.Main.mnuEventButtonsLabelVisible.PerformClick()
            Assert.Equal(captions, {day.Main.btnCalibration.Text, day.Main.btnPhotoEvent.Text, day.Main.btnDayStartStop.Text})
        End Using
    End Sub

    <Fact>
    Public Sub AFavouriteEditedInTheSailsUpFormIsSavedAndIsAButtonAfterARestart()
        Using day As New OnboardDay()
            ' The program starts with no favourites; earlier tests in this process may have left some.
            AppState.SailsUpQuickAccessList = New List(Of modModels.clSailsUpQuickAccess)
            ' edit arms a watcher for the favourite dialog, then runs open, which brings the
            ' dialog up. Leaving the Using disposes the watcher however the dialog went.
            Dim edit = Sub(f As frmSailsUpEvent, act As Action(Of dlgEditSailsUpFavourite), open As Action)
                           Using WhenShown(act)
                               open()
                           End Using
                       End Sub
            Using WhenShown(Of frmSailsUpEvent)(
                Sub(f)
                    ' Two favourites added, the first renamed, the second removed.
                    For Each strSail As String In {"J2", "A2"}
                        ' Each pass sets the form's sails up to M1 with its own headsail before
                        ' Add, so each favourite stores different sails.
                        f.SailsUp = New clSailsUp With {.Mainsail = "M1", .Headsail = strSail}
                        edit(f, Sub(d)
                                    d.txtLabel.Text = strSail
                                    SailingDayTests.Click(d.btnOk)
                                End Sub, Sub() SailingDayTests.Click(f.btnAddFavourite))
                    Next
                    ' The protected OnMouseUp is called with the right button, the right click
                    ' that opens a favourite's edit dialog.
                    Dim rightClick = Sub(b As Button) GetType(Control).GetMethod("OnMouseUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(b, New Object() {New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0)})
                    edit(f, Sub(d)
                                d.txtLabel.Text = "Upwind J2"
                                SailingDayTests.Click(d.btnOk)
                            End Sub, Sub() rightClick(FavouriteButtons(f)(0)))
                    ' After the rename, the second button, A2, is deleted, leaving only the J2
                    ' favourite labelled "Upwind J2".
                    edit(f, Sub(d) SailingDayTests.Click(d.btnDelete), Sub() rightClick(FavouriteButtons(f)(1)))
                    SailingDayTests.Click(f.btnCancel)
                End Sub)
                ' All the steps above run inside the sails-up form's modal loop, which starts with
                ' this click.
                SailingDayTests.Click(day.Main.btnSailsUp)
            End Using

            ' A restart reads the favourites back from the configuration file.
            AppState.SailsUpQuickAccessList = New List(Of modModels.clSailsUpQuickAccess)
            ' A new main form built by InitializeMainForm plays the restart. The emptied list can
            ' only be filled again from the configuration file.
            Using again As New frmMain
                again.InitializeMainForm()
                Dim shown As String() = Nothing
                Using WhenShown(Of frmSailsUpEvent)(Sub(f)
                                                        shown = FavouriteButtons(f).Select(Function(b) b.Text).ToArray()
                                                        SailingDayTests.Click(f.btnCancel)
                                                    End Sub)
                    SailingDayTests.Click(again.btnSailsUp)
                End Using
                Assert.Equal({"Upwind J2"}, shown)
                Assert.Equal("J2", AppState.SailsUpQuickAccessList.Single().SailsUp.Headsail)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub TheRaceFormOffersTheRunningRaceAfterMarkThreeAndAQuickMarkIsNoDogLeg()
        Using day As New OnboardDay()
            ' Race 2, its mark 1 rounded with a dog leg, then plain marks 2 and 3.
            Dim attrs As String() = {"2", "1", "1D", "2", "3"}
            For i As Integer = 0 To 4
                ' Events run 30 to 26 minutes back, a minute apart: the start gun of race 2, then
                ' marks 1, 1D, 2 and 3.
                AppState.Data.Events.Add(New clEvent With {.DateTime = Now.AddMinutes(i - 30), .EventType = If(i = 0, EventTypeEnum.RaceStartGun, EventTypeEnum.RaceMark), .Attribute = attrs(i)})
            Next
            Dim offered As String() = Nothing
            Using WhenShown(Of frmRaceEvent)(Sub(f)
                                                 ' The race number counts only if the form opens with
                                                 ' Race Finish chosen. Switching to Race Mark then
                                                 ' fills the next mark, which after mark 3 is "4".
                                                 Dim finish As String = If(f.rdbRaceFinish.Checked, f.cboRaceNum.Text, "")
                                                 f.rdbRaceMark.Checked = True
                                                 offered = {finish, f.cboMarkNum.Text}
                                                 SailingDayTests.Click(f.btnCancel)
                                             End Sub)
                SailingDayTests.Click(day.Main.btnRaceEvent)
            End Using
            Assert.Equal({"2", "4"}, offered)

            ' A second lap's plain mark 1 makes the form offer mark 1's dog leg; the quick Mark 1 button logs a plain mark 1.
            AppState.Data.Events.Add(New clEvent With {.DateTime = Now.AddMinutes(-20), .EventType = EventTypeEnum.RaceMark, .Attribute = "1"})
            Using WhenShown(Of frmRaceEvent)(Sub(f) SailingDayTests.Click(f.btnMark1))
                SailingDayTests.Click(day.Main.btnRaceEvent)
            End Using
            ' The quick mark is saved last, with attribute "1" and no D.
            Assert.Equal("1", ReadBack().Last().Attribute)
        End Using
    End Sub

    <Fact>
    Public Sub EditingAPhotoOfAHeadsailKeepsItsHeadsail()
        Using day As New OnboardDay()
            ' J2 is listed as a headsail, so the photo's attribute J2 names a headsail that the
            ' edit must keep.
            AppState.Data.SailList.AddSail(New clSail With {.SailName = "J2", .SailType = New clSailType With {.Group = SailGroupEnum.Headsail}})
            AppState.Data.Events.Add(New clEvent With {.DateTime = Now.AddMinutes(-10), .EventType = EventTypeEnum.SailsUp, .Attribute = "M1,J2"})
            AppState.Data.Events.Add(New clEvent With {.DateTime = Now.AddMinutes(-5), .EventType = EventTypeEnum.PhotoEvent, .Attribute = "J2"})
            Using WhenShown(Of frmPhotoEvent)(Sub(f)
                                                  f.txtComments.Text = "leech"
                                                  SailingDayTests.Click(f.btnOk)
                                              End Sub)
                EditEvent(day.Main, AppState.Data.Events.Ev(1))
            End Using
            Assert.Equal({"J2", "leech"}, ReadBack().Where(Function(e) e.EventType = EventTypeEnum.PhotoEvent).Select(Function(e) {e.Attribute, e.Comments}).Single())
        End Using
    End Sub

    <Fact>
    Public Sub AStopTestingStartsWithNoCommentsAndAnEditedStartStaysAStart()
        Using day As New OnboardDay()
            ' answer builds a watcher for the start/stop form. Passing Nothing leaves the comments
            ' box as the form fills it.
            Dim answer = Function(comments As String) WhenShown(Of frmStartStopTesting)(Sub(f)
                                                                                             If comments IsNot Nothing Then f.txtComments.Text = comments
                                                                                             SailingDayTests.Click(f.btnOk)
                                                                                         End Sub)
            Using answer("engine")
                SailingDayTests.Click(day.Main.btnStartTesting)
            End Using
            Using answer(Nothing)
                SailingDayTests.Click(day.Main.btnStopTesting)
            End Using
            ' The form was last set to stop when the start event is edited.
            Using answer("engine off")
                ' Ev(0) is the start event, and it must stay StartTesting after the edit.
                EditEvent(day.Main, AppState.Data.Events.Ev(0))
            End Using
            Dim evs As clEvent() = ReadBack()
            Assert.Equal({EventTypeEnum.StartTesting, EventTypeEnum.StopTesting}, evs.Select(Function(x) x.EventType).ToArray())
            ' The stop has empty comments, although the form held "engine" from the start just
            ' before.
            Assert.Equal({"engine off", ""}, evs.Select(Function(x) x.Comments).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub TheEventsTableKeepsTheClickedEventSelectedSoDeleteTakesThatOne()
        Using day As New OnboardDay(), table As New frmEventsTable
            For Each strComments As String In {"first", "second", "third"}
                AppState.Data.Events.Add(New clEvent With {.DateTime = Now, .EventType = EventTypeEnum.MiscEvent, .Comments = strComments})
            Next
            table.Initialize(AppState.ErrorHandler)
            table.UpdateEventsTable_ThreadSafe()
            ' The rows are newest first: the user clicks the bottom row, the first event, and the table refreshes.
            Dim args As New DataGridViewCellEventArgs(table.dgEvents.Columns("Comments").Index, 2)
            ' The protected OnCellContentClick is raised by reflection as a user's click. The
            ' refresh after it must not move the selection off that row.
            GetType(DataGridView).GetMethod("OnCellContentClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(table.dgEvents, New Object() {args})
            table.UpdateEventsTable_ThreadSafe()
            Dim deleted As clEvent = Nothing
            AddHandler table.DeleteEvent, Sub(f, ev) deleted = ev
            SailingDayTests.Click(table.btnDelete)
            Assert.Equal("first", deleted.Comments)
        End Using
    End Sub

    <Fact>
    Public Sub CancelInTheDeletePhaseQuestionKeepsThePhase()
        Using day As New OnboardDay()
            AppState.Data.Phases.Add(New clPhase(Now.AddMinutes(-10), Now.AddMinutes(-5), Nothing))
            ' Delete in the phases table hands the phase to the main form, which asks; the user presses Cancel.
            Using WhenShown(Of Form)(Sub(f) f.Controls.OfType(Of Button)().First(Function(b) b.Text = "Cancel").PerformClick())
                GetType(frmMain).GetMethod("DeletePhase", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(day.Main, New Object() {AppState.Data.Phases.Ph(0)})
            End Using
            Assert.True(AppState.Data.Phases.HasPhases)
        End Using
    End Sub

    <Fact>
    Public Sub APhaseEditedToStartAMinuteEarlierKeepsItsEnd()
        Using day As New OnboardDay()
            ' A fixed 10:00 today keeps the phase, and its start moved a minute earlier, on the
            ' same date.
            Dim t0 As Date = Today.AddHours(10)
            AppState.Data.Phases.Add(New clPhase(t0, t0.AddMinutes(5), Nothing))
            ' The phases table hands the phase to the main form; the user sets the start a minute earlier and saves.
            Using WhenShown(Of frmPhase)(Sub(f)
                                             f.dtpStartDateTime.Focus()
                                             f.dtpStartDateTime.Value = t0.AddMinutes(-1)
                                             ' The key-up is raised through the protected OnKeyUp
                                             ' after the value change, in the order they come when
                                             ' a user steps the picker with the arrow key.
                                             GetType(Control).GetMethod("OnKeyUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f.dtpStartDateTime, New Object() {New KeyEventArgs(Keys.Down)})
                                             SailingDayTests.Click(f.btnSave)
                                         End Sub)
                GetType(frmMain).GetMethod("EditPhase", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(day.Main, New Object() {AppState.Data.Phases.Ph(0)})
            End Using
            ' Only the start moved; the stop must still be five minutes after t0.
            Assert.Equal(t0.AddMinutes(5), AppState.Data.Phases.Ph(0).StopTime)
            ' The note shown over the phase form closes itself.
            OnboardDay.WaitFor(Function() Not Application.OpenForms.OfType(Of frmMessage)().Any(), 3000)
        End Using
    End Sub

    <Fact>
    Public Sub AStoppedPhaseStartedAMinuteEarlierLastsAMinuteLonger()
        Using day As New OnboardDay()
            ' PhaseForm is a private property of frmMain, read by reflection, so the test drives
            ' the main form's own phase form.
            Dim f As frmPhase = CType(GetType(frmMain).GetProperty("PhaseForm", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(day.Main), frmPhase)
            f.ResetForm(False, False, False, False, 0)
            f.Show()
            SailingDayTests.Click(f.btnStartPhase)
            ' Start and stop are clicked back to back, so the phase has almost no length, and
            ' moving its start back one minute must give a Duration of 60.
            SailingDayTests.Click(f.btnStopPhase)
            f.dtpStartDateTime.Focus()
            f.dtpStartDateTime.Value = f.dtpStartDateTime.Value.AddMinutes(-1)
            GetType(Control).GetMethod("OnKeyUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f.dtpStartDateTime, New Object() {New KeyEventArgs(Keys.Down)})
            SailingDayTests.Click(f.btnSave)
            ' The note shown over the phase form closes itself; then the form is closed.
            OnboardDay.WaitFor(Function() Not Application.OpenForms.OfType(Of frmMessage)().Any(), 3000)
            f.Locked = False
            f.Close()
            Assert.Equal(60, AppState.Data.Phases.Ph(0).Duration)
        End Using
    End Sub

    <Fact>
    Public Sub ATechnicalProblemEditedTwiceKeepsItsType()
        Using day As New OnboardDay()
            Dim strType As String = Nothing
            Using WhenShown(Of frmTechnicalProblem)(Sub(f)
                                                        ' Index 1 is chosen and its text is kept, so the two
                                                        ' later edits can be checked against it.
                                                        f.cboTechnicalProblem.SelectedIndex = 1
                                                        strType = f.cboTechnicalProblem.Text
                                                        SailingDayTests.Click(f.btnOk)
                                                    End Sub)
                SailingDayTests.Click(day.Main.btnTechnicalProblem)
            End Using
            For Each strComments As String In {"once", "twice"}
                Using WhenShown(Of frmTechnicalProblem)(Sub(f)
                                                            f.txtComments.Text = strComments
                                                            SailingDayTests.Click(f.btnOk)
                                                        End Sub)
                    ' Both passes edit the same event, Ev(0), and the type must survive each.
                    EditEvent(day.Main, AppState.Data.Events.Ev(0))
                End Using
            Next
            Assert.Equal(strType, ReadBack().Single().Attribute)
        End Using
    End Sub

    <Fact>
    Public Sub ATechnicalProblemIsEditedWhenTheConfigurationHasNoTypes()
        ' The configured types are saved and restored in Finally, so later tests get them back
        ' even if this one fails.
        Dim types As String() = AppState.TechnicalProblemTypes
        Using day As New OnboardDay()
            ' With no types configured, the form must still open for an event whose attribute is
            ' "Network" and save the new comments.
            AppState.TechnicalProblemTypes = Nothing
            AppState.Data.Events.Add(New clEvent With {.DateTime = Now, .EventType = EventTypeEnum.TechnicalProblem, .Attribute = "Network"})
            Try
                Using WhenShown(Of frmTechnicalProblem)(Sub(f)
                                                            f.txtComments.Text = "router"
                                                            SailingDayTests.Click(f.btnOk)
                                                        End Sub)
                    EditEvent(day.Main, AppState.Data.Events.Ev(0))
                End Using
            Finally
                AppState.TechnicalProblemTypes = types
            End Try
            Assert.Equal("router", ReadBack().Single().Comments)
        End Using
    End Sub

End Class
