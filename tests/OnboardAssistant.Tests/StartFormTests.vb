Imports System.Reflection
Imports System.Xml.Linq
Imports AppCore
Imports CommonFilesPerf
Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesUtil
Imports OnboardAssistant

''' <summary>
''' The start form as the start builds it (modMain), behind the licence check: its Load, which
''' holds the check, does not run, so each test gives the form what Load reads and sets.
''' </summary>
Public Class StartFormTests
    Implements IDisposable

    Private ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "oba_" & Guid.NewGuid().ToString("N"))
    Private ReadOnly ConfigFile As String = Path.Combine(Folder, "boat.xml")
    ' Done sets the technical problem types from the configuration file (none here); the other
    ' tests start from the program's own.
    Private ReadOnly ProblemTypes() As String = AppState.TechnicalProblemTypes

    Public Sub New()
        Directory.CreateDirectory(Folder)
        ' A configuration file with no variables and the sails M1, M2, M3, J2 and Code 0.
        Call New clPerfVarSettings().SavePerfVarSettingsConfigFile(ConfigFile, True, True, True, True, True, True, True, True, True, True)
        Dim types() As clSailType = GetSailTypes()
        Call New clConfigFile().SaveSailInventoryToConfigFile(ConfigFile, {
            New clSail With {.SailName = "M1", .SailType = types.First(Function(t) t.Name = "Main")},
            New clSail With {.SailName = "M2", .SailType = types.First(Function(t) t.Name = "Main")},
            New clSail With {.SailName = "M3", .SailType = types.First(Function(t) t.Name = "Main")},
            New clSail With {.SailName = "J2", .SailType = types.First(Function(t) t.Name = "Jib")},
            New clSail With {.SailName = "Code 0", .SailType = types.First(Function(t) t.Name = "Jib")}}, "")
    End Sub

    ''' <summary>
    ''' Built as modMain builds it, with the choices Load reads from the settings file. The boat's
    ''' name is made of characters that the stand-in of the valid-characters string holds.
    ''' </summary>
    Private Function NewStartForm() As frmStartup
        AppState.LastSentMessage = Folder & Path.DirectorySeparatorChar
        AppState.LogFilePath = Path.Combine(Folder, "OnboardAssistant.log")
        Dim frm As New frmStartup
        AppState.ErrorHandler.Initialize("Onboard Assistant", frm.txtMessage, ErrorLogFilePath:=AppState.LogFilePath)
        frm.Data = New clData(AppState.ErrorHandler)
        frm.ErrorHandler = AppState.ErrorHandler
        frm.eh = AppState.ErrorHandler
        frm.txtEventFileDir.Text = Folder
        frm.txtConfigFilePath.Text = ConfigFile
        frm.txtBoatName.Text = "S24"
        frm.Data.BoatDay.BoatName = "S24"
        frm.Data.EventsFilePath = Path.Combine(Folder, "S24__" & Today.ToString("yyyyMMdd") & "__0.xml")
        frm.Data.SailInventory.ReadSailInventoryFromXMLFile(ConfigFile, False, frm.Data.SailTypes, "")
        Return frm
    End Function

    ''' <summary>
    ''' Answers the modal dialogs in the order they open; any other one is closed.
    ''' </summary>
    Private Class DialogDriver
        Implements IDisposable
        Private ReadOnly answers As New Queue(Of Action(Of Form))
        Private ReadOnly seen As New List(Of Form)
        Private WithEvents tmr As New Timer With {.Interval = 100, .Enabled = True}

        Public Sub New(ParamArray a() As Action(Of Form))
            Array.ForEach(a, AddressOf answers.Enqueue)
        End Sub

        Private Sub Tick(sender As Object, e As EventArgs) Handles tmr.Tick
            For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray
                If Not f.Modal OrElse seen.Contains(f) OrElse Not f.Visible Then Continue For
                seen.Add(f)
                Dim a As Action(Of Form) = If(answers.Count > 0, answers.Dequeue(), Sub(x) x.Close())
                f.BeginInvoke(New Action(Sub() a(f)))
            Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            tmr.Dispose()
        End Sub
    End Class

    Private Shared Function Ctl(Of T As Control)(f As Form, name As String) As T
        Return DirectCast(f.Controls.Find(name, True)(0), T)
    End Function

    Private Shared Function Press(text As String) As Action(Of Form)
        Return Sub(f) AllControls(f).OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = text).PerformClick()
    End Function

    Private Shared Function AllControls(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(AllControls(x)))
    End Function

    ''' <summary>
    ''' Done, with the dialogs it opens answered. The main window it opens closes at once here
    ''' (its Load sets the culture from a string-table token, which Mono refuses): asked to confirm,
    ''' the test says No, and the window stays for the test to end.
    ''' </summary>
    Private Shared Sub Done(frm As frmStartup, ParamArray answers() As Action(Of Form))
        Using New DialogDriver(answers.Concat({Press("No")}).ToArray)
            SailingDayTests.Click(frm.btnDone)
        End Using
        If Not IsNothing(AppState.frmMain) Then AppState.frmMain.tmrLicenseCheck.Stop()
    End Sub

    Private Shared Function DayTypes(ParamArray boxes() As String) As Action(Of Form)
        Return Sub(f)
                   For Each b In boxes
                       Ctl(Of CheckBox)(f, b).Checked = True
                   Next
                   Press("OK")(f)
                   If f.Visible Then f.Close() ' refused: the day goes on without them
               End Sub
    End Function

    <Fact>
    Public Sub DoneAcceptsTheTickedDayTypesAndRefusesNone()
        Dim frm = NewStartForm()
        Dim refused As Boolean
        Done(frm, Press("Yes"), ' no sails chosen: start anyway
             Sub(f)
                 Press("OK")(f)
                 refused = f.Visible AndAlso frm.txtMessage.Text.Contains("Please select a Day Type.")
                 DayTypes("chkWinLee", "chkOffshore")(f)
             End Sub)
        Assert.True(refused)
        Dim written = XDocument.Load(AppState.Data.EventsFilePath).Root.Element("BoatDayType").Attribute("Data").Value
        Assert.Equal(CInt(DayTypeEnum.WinLee Or DayTypeEnum.Offshore).ToString, written)
    End Sub

    <Fact>
    Public Sub CarryOnReadsTheDayBackFromItsEventsFile()
        Done(NewStartForm(), Press("Yes"), Sub(f)
                                               Ctl(Of TextBox)(f, "txtBoatDayDescription").Text = "light air"
                                               DayTypes("chkRacing", "chkCoastal")(f)
                                           End Sub)
        ' The day's events, saved as the main window saves each one.
        Dim t0 As Date = Today.AddHours(10)
        For Each ev In {New clEvent With {.DateTime = t0, .EventType = EventTypeEnum.DayStart},
                        New clEvent With {.DateTime = t0.AddHours(1), .EventType = EventTypeEnum.MiscEvent, .Comments = "wind shift"},
                        New clEvent With {.DateTime = t0.AddHours(6), .EventType = EventTypeEnum.DayStop}}
            AppState.Data.Events.Add(ev)
        Next
        Assert.True(AppState.bWriteDataToXML(Nothing, False))
        Dim first As clData = AppState.Data
        EndProgram()

        ' The next start finds the file and carries on with it.
        Done(NewStartForm(), Press("Yes"), Press("OK"))
        Assert.NotSame(first, AppState.Data)
        Dim day As clBoatDay = AppState.Data.BoatDay
        Assert.Equal({"S24", Today.ToString, "0", CInt(DayTypeEnum.Racing Or DayTypeEnum.Coastal).ToString, "light air", t0.ToString},
                     {day.BoatName, day.dtDate.ToString, day.ConfigNum.ToString, CInt(day.DayType).ToString, day.BoatDayDescription, day.DayStart.ToString})
        Assert.Equal({EventTypeEnum.DayStart, EventTypeEnum.MiscEvent, EventTypeEnum.DayStop}, AppState.Data.Events.Ev.Select(Function(e) e.EventType).ToArray)
        Assert.Equal("wind shift", AppState.Data.Events.Ev(1).Comments)
    End Sub

    <Fact>
    Public Sub SailListLoadsFromTheProgramsEventsFile()
        Dim frm = NewStartForm()
        Dim day As New clData(AppState.ErrorHandler)
        day.BoatDay.BoatName = "S24"
        day.BoatDay.dtDate = Today
        day.SailList.AddSail(frm.Data.SailInventory.GetSail("J2"))
        Dim evFile = Path.Combine(Folder, "S24_day.xml")
        Assert.True(day.SaveEventsFileXML(evFile))

        Using New DialogDriver(Sub(f)
                                   AllControls(f).OfType(Of ComboBox).First(Function(c) c.Text = "").Text = evFile
                                   Press("Open")(f)
                               End Sub)
            frm.mnuLoadSailListFromEventFile.PerformClick()
        End Using
        ' The file's sails are selected in the lists and make the day's sail list.
        Assert.Equal({"J2"}, frm.Data.SailList.AllSailNames)
        Assert.Equal("J2", frm.txtSelectedSails.Text)
    End Sub

    <Fact>
    Public Sub AConfigurationFileThatCannotBeReadIsMarked()
        Dim frm = NewStartForm()
        frm.txtConfigFilePath.Text = Path.Combine(Folder, "gone.xml")
        Using New DialogDriver(Press("Yes")) ' no sails chosen: start anyway; the alert is closed
            SailingDayTests.Click(frm.btnDone)
        End Using
        Assert.Contains("gone.xml", frm.epErrorProvider.GetError(frm.lblConfigFile))
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub ManageSailsOpensOnADayWithoutAStart()
        Dim frm = NewStartForm()
        ' A day with a stop and no start (a day without a stop is mended with frmMain's Manage sails).
        frm.Data.Events.Add(New clEvent With {.DateTime = Now, .EventType = EventTypeEnum.DayStop})
        Dim shown As String = ""
        Using New DialogDriver(Sub(f)
                                   shown = f.Text
                                   Press("Cancel")(f)
                               End Sub)
            SailingDayTests.Click(frm.btnManageSails)
        End Using
        Assert.Equal("Manage sails - S24", shown)
    End Sub

    ''' <summary>
    ''' The controls Load files under their names, reads from the settings file (after its rewrite
    ''' of the section name) and SaveSettings writes.
    ''' </summary>
    Private Function Restart() As frmStartup
        Dim frm = NewStartForm()
        Dim table = CType(GetType(frmStartup).GetField("_tagTable", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm), Hashtable)
        For Each c As Control In {frm.txtBoatName, frm.txtConfigFilePath, frm.txtEventFileDir, frm.txtSelectedSails, frm.chkO_AutomaticallyCheckForUpdates}
            table.Add(c.Name, c)
        Next
        Dim settings As String = AppState.LastSentMessage & gsConfigFile
        If File.Exists(settings) Then File.WriteAllText(settings, File.ReadAllText(settings).Replace("zenroBex", "zenrobex"))
        modUtilities.ReadFormControlsFromXML(settings, table, "zenroBex", "")
        Return frm
    End Function

    <Fact>
    Public Sub TheChoicesComeBackAtTheNextStart()
        For Each choice In {"A1", "B2"}
            Dim frm = Restart()
            frm.txtBoatName.Text = "S" & choice
            frm.txtConfigFilePath.Text = Path.Combine(Folder, choice & ".xml")
            frm.txtEventFileDir.Text = Path.Combine(Folder, choice)
            frm.chkO_AutomaticallyCheckForUpdates.Checked = (choice = "A1")
            ' Closed as the user closes it (Done closes it the same way).
            CloseBox(frm)

            Dim back = Restart()
            Assert.Equal({"S" & choice, Path.Combine(Folder, choice & ".xml"), Path.Combine(Folder, choice)},
                         {back.txtBoatName.Text, back.txtConfigFilePath.Text, back.txtEventFileDir.Text})
            Assert.Equal(choice = "A1", back.chkO_AutomaticallyCheckForUpdates.Checked)
            back.Dispose()
        Next
    End Sub

    ''' <summary>
    ''' As Load lists the inventory and selects the sails named by its split of the saved text.
    ''' </summary>
    Private Shared Sub SelectSails(frm As frmStartup, names() As String)
        For Each m In {"DisplaySailInventory", "ReadSelectedSailsFromEventFile"}
            Dim mi = GetType(frmStartup).GetMethod(m, BindingFlags.NonPublic Or BindingFlags.Instance)
            mi.Invoke(frm, If(mi.GetParameters.Length = 0, Nothing, {names, ""}))
        Next
    End Sub

    ''' <summary>
    ''' A start as Load leaves it (the saved sails selected), then shown.
    ''' </summary>
    Private Function Started() As frmStartup
        Dim frm = Restart()
        SelectSails(frm, Split(frm.txtSelectedSails.Text, gsSailDelimiter))
        GetType(Form).GetMethod("OnShown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, {EventArgs.Empty})
        Return frm
    End Function

    Private Shared Function Chosen(frm As frmStartup) As String()
        Return frm.lsbMainsails.SelectedItems.Cast(Of String).Concat(frm.lsbHeadsails.SelectedItems.Cast(Of String)).ToArray
    End Function

    Private Shared Sub CloseBox(frm As frmStartup)
        GetType(Form).GetMethod("OnFormClosing", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, {New FormClosingEventArgs(CloseReason.UserClosing, False)})
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' Kept by Done; by Manage sails (Cancel, then OK) and the close box; by clicks and the close box.
    ''' </summary>
    <Fact>
    Public Sub TheChosenSailsAreSelectedAtTheNextStart()
        Dim four = {"M1", "M3", "J2", "Code 0"}
        Dim frm = Restart()
        SelectSails(frm, four)
        Done(frm, DayTypes("chkRacing"))
        CloseBox(frm)
        For Each answer In {"Cancel", "OK"}
            frm = Started()
            Assert.Equal(four, Chosen(frm))
            Using New DialogDriver(Press(answer))
                SailingDayTests.Click(frm.btnManageSails)
            End Using
            CloseBox(frm)
        Next

        frm = Started()
        Assert.Equal(four, Chosen(frm))
        frm.lsbMainsails.SetSelected(frm.lsbMainsails.Items.IndexOf("M3"), False)
        frm.lsbHeadsails.SetSelected(frm.lsbHeadsails.Items.IndexOf("Code 0"), False)
        frm.lsbMainsails.SetSelected(frm.lsbMainsails.Items.IndexOf("M2"), True)
        CloseBox(frm)
        frm = Started()
        Assert.Equal({"M1", "M2", "J2"}, Chosen(frm))
        frm.Dispose()
    End Sub

    Private Shared Sub EndProgram()
        If IsNothing(AppState.frmMain) Then Exit Sub
        AppState.frmMain.Dispose()
        AppState.frmMain = Nothing
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        EndProgram()
        AppState.TechnicalProblemTypes = ProblemTypes
        Try
            Directory.Delete(Folder, True)
        Catch ex As Exception
        End Try
    End Sub
End Class
