Imports System.IO
Imports System.Windows.Forms
Imports CommonFilesUtil
Imports CommonFilesPerf.PerformanceObjects

''' <summary>
''' The configuration screens the onboard assistant opens: frmConfigFileManager and
''' dlgBoatDaySettings, built and fed as 010's start-up form does (frmStartup.BoatDaySetup).
''' </summary>
Public Class ConfigScreensTests
    ''' <summary>
    ''' Writes the content over any file of that name in the temp folder. The shared prefix and a
    ''' distinct name per test keep each test's file apart.
    ''' </summary>
    Private Shared Function TempFile(name As String, content As String) As String
        Dim p = Path.Combine(Path.GetTempPath(), "CommonFilesPerfTests_" & name)
        File.WriteAllText(p, content)
        Return p
    End Function

    ''' <summary>
    ''' A boat day with fixed name, date and configuration number, so the dialog opens on known
    ''' values.
    ''' </summary>
    Private Shared Function NewBoatDay() As clBoatDay
        Dim bd As New clBoatDay
        bd.BoatName = "Test Boat"
        bd.dtDate = New Date(2024, 5, 1)
        bd.ConfigNum = 1
        Return bd
    End Function

    ''' <summary>
    ''' The manager opens on the file 010 hands it and gives that file back as ConfigFileName.
    ''' </summary>
    <Fact>
    Public Sub ConfigFileManagerOpensOnTheGivenFile()
        ' A bare root element, so the manager opens on an existing file with no sections in it.
        Dim p = TempFile("manager.xml", "<Config/>")
        Using f As New frmConfigFileManager(Nothing)
            f.Initialize_OnboardAssistant(p, "", False, Path.GetTempPath(), New clErrorHandling)
            ' Show raises the form's load, and DoEvents pumps the queued window messages, so the
            ' form is fully set up before the assertion reads it.
            f.Show()
            Application.DoEvents()
            Assert.Equal(p, f.ConfigFileName)
            f.Close()
        End Using
    End Sub

    ''' <summary>
    ''' A boat-day property added to the inventory is shown by the dialog, handed back by it,
    ''' saved to the configuration file as 010 saves it and read back the same.
    ''' </summary>
    <Fact>
    Public Sub BoatDayFieldRoundTripsThroughTheConfigFile()
        ' Each property maps to its choices, led by an empty entry; chosen picks one value per
        ' property.
        Dim inventory As New Dictionary(Of String, String()) From {
            {"Location", {"", "Bay", "Harbour"}},
            {"Keel", {"", "Deep", "Shallow"}}}
        Dim chosen As New Dictionary(Of String, String) From {{"Location", "Bay"}, {"Keel", "Deep"}}
        Dim shown As Dictionary(Of String, String())
        Using d As New dlgBoatDaySettings
            d.Initialize(NewBoatDay(), New clErrorHandling, Nothing, inventory, chosen, True, Path.GetTempPath(), False)
            d.Show()
            Application.DoEvents()
            ' The inventory is taken back from the dialog before it closes. The file round trip
            ' below then starts from what the dialog handed out, not from the test's own
            ' dictionary.
            shown = d.BoatDayConfigInventory
            d.Close()
        End Using
        Assert.Equal(inventory("Keel"), shown("Keel"))

        Dim p = TempFile("boatday.xml", "<Config/>")
        Dim data As New clData(New clErrorHandling)
        Dim err As String = ""
        Assert.True(data.SaveBoatDayConfigToConfigFile(p, shown, err), err)
        Dim back = data.ReadBoatDayConfigsFromConfigFile(p, err)
        Assert.Equal("", err)
        ' Only the keys that were saved are compared, so any extra entry the reader adds, such as
        ' the default boat class, does not fail the test.
        For Each k In shown.Keys
            Assert.Equal(shown(k), back(k))
        Next
    End Sub

    ''' <summary>
    ''' A file without the boat-day section is refused with a message: only the default boat class
    ''' comes back, none of the file's properties.
    ''' </summary>
    <Fact>
    Public Sub FileWithoutBoatDaySectionIsRefused()
        Dim p = TempFile("noboatday.xml", "<Config><Other/></Config>")
        Dim err As String = ""
        Dim back = New clData(New clErrorHandling).ReadBoatDayConfigsFromConfigFile(p, err)
        Assert.NotEqual("", err)
        ' The single entry is the default one; the file's Other element is not taken as a
        ' property.
        Assert.Equal(1, back.Count)
        Assert.False(back.ContainsKey("Other"))
    End Sub

    ''' <summary>
    ''' Searches all nested controls and takes the first match by name. The grid must be bound to a
    ''' DataTable with a Name column, or the casts or the column lookup throw.
    ''' </summary>
    Private Shared Function GridNames(f As Form, name As String) As List(Of String)
        Dim names As New List(Of String)
        For Each r As DataRow In DirectCast(DirectCast(f.Controls.Find(name, True)(0), DataGridView).DataSource, DataTable).Rows
            names.Add(r("Name").ToString)
        Next
        Return names
    End Function

    ''' <summary>
    ''' A configuration file written by the data classes is loaded into the manager's grids and
    ''' boat-day lists when 010 opens the manager on it.
    ''' </summary>
    <Fact>
    Public Sub ConfigFileManagerLoadsTheGivenFile()
        Dim p = Path.Combine(Path.GetTempPath(), "CommonFilesPerfTests_load.xml")
        ' Deleted first so the saves below build the file from nothing, not on top of an earlier
        ' run's contents.
        If File.Exists(p) Then File.Delete(p)
        Dim pvs As New clPerfVarSettings
        pvs.dcPerfVars.Add("Depth", New clPerfVariable With {.Name = "Depth", .LabelInLog = "DPT", .Units = "m", .VariableType = PerfVarTypeEnum.Scalar})
        pvs.dcPerfVars.Add("Heel2", New clPerfVariable With {.Name = "Heel2", .CalculationType = CalculatedPerfVarType.Formula, .CalculationFormula = "Heel*2", .VariableType = PerfVarTypeEnum.Scalar})
        pvs.dcPerfVars.Add("Crew", New clPerfVariable With {.Name = "Crew", .CalculationType = CalculatedPerfVarType.ManualEntry, .VariableType = PerfVarTypeEnum.Scalar, .DefaultValue = "8"})
        pvs.SavePerfVarSettingsConfigFile(p, True, True, True, True, True, True, True, True, True, True)
        Dim err As String = ""
        Assert.True(New clData(New clErrorHandling).SaveBoatDayConfigToConfigFile(p,
            New Dictionary(Of String, String()) From {{"Keel", {"", "Deep", "Shallow"}}}, err), err)

        Using f As New frmConfigFileManager(Nothing)
            f.Initialize_OnboardAssistant(p, "", False, Path.GetTempPath(), New clErrorHandling)
            f.Show()
            Application.DoEvents()
            ' Each variable lands in the grid for its calculation type: Depth is read from the
            ' log, Heel2 is a formula, and Crew is the only manual entry.
            Assert.Contains("Depth", GridNames(f, "dgOtherVars"))
            Assert.Contains("Heel2", GridNames(f, "dgCalcVars"))
            Assert.Equal({"Crew"}, GridNames(f, "dgManualEntryVars"))
            Assert.Equal("Keel", f.Controls.Find("lblBoatDayConfigProp0", True)(0).Text)
            ' Three items: the leading empty entry plus Deep and Shallow.
            Assert.Equal(3, DirectCast(f.Controls.Find("lsbBoatDayConfigProp0", True)(0), ListBox).Items.Count)
            f.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Answers the modal dialogs the form opens, in order; any other dialog (a message) is closed
    ''' and its text kept in Unexpected.
    ''' </summary>
    Private Class DialogDriver
        Implements IDisposable
        ''' <summary>
        ''' Answers are handed out first in, first out, so they must be queued in the order the
        ''' dialogs will open.
        ''' </summary>
        Private ReadOnly answers As New Queue(Of Action(Of Form))
        Private ReadOnly seen As New List(Of Form)
        ''' <summary>
        ''' A Windows Forms timer ticks on the UI thread, also inside a modal dialog's own message
        ''' loop. That lets it act while PerformClick is blocked in ShowDialog.
        ''' </summary>
        Private WithEvents tmr As New Timer With {.Interval = 100, .Enabled = True}
        Public ReadOnly Unexpected As New List(Of String)

        Public Sub Answer(a As Action(Of Form))
            answers.Enqueue(a)
        End Sub

        Private Sub Tick(sender As Object, e As EventArgs) Handles tmr.Tick
            ' The open forms are copied to an array first because closing a dialog changes
            ' Application.OpenForms during the loop.
            For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray
                ' The manager itself is not modal and is skipped. A dialog not yet visible is left
                ' for a later tick, and seen stops a dialog from being handled twice.
                If Not f.Modal OrElse seen.Contains(f) OrElse Not f.Visible Then Continue For
                seen.Add(f)
                If answers.Count > 0 Then
                    ' Answered from the dialog's own loop, so that a dialog it opens is answered too.
                    Dim a = answers.Dequeue()
                    f.BeginInvoke(New Action(Sub() a(f)))
                Else
                    ' The caption and the text of every nested control are kept before the close,
                    ' so the message wording survives.
                    Unexpected.Add(f.Text & ": " & String.Join(" ", AllControls(f).Select(Function(c) c.Text)))
                    f.Close()
                End If
            Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Disposing stops the ticks, so dialogs opened after the Using block are not touched.
            tmr.Dispose()
        End Sub
    End Class

    Private Shared Function AllControls(c As Control) As IEnumerable(Of Control)
        ' Depth first: each control comes before its descendants, including those on tab pages not
        ' selected.
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(AllControls(x)))
    End Function

    Private Shared Function Ctl(Of T As Control)(f As Form, name As String) As T
        ' The first control found by name anywhere in the form. A wrong type parameter throws an
        ' InvalidCastException.
        Return DirectCast(f.Controls.Find(name, True)(0), T)
    End Function

    ' Types the text into the input box and presses OK.
    Private Shared Function Typed(text As String) As Action(Of Form)
        Return Sub(f)
                   ' The first TextBox in control order gets the text. The form must have an
                   ' AcceptButton.
                   AllControls(f).OfType(Of TextBox).First.Text = text
                   f.AcceptButton.PerformClick()
               End Sub
    End Function

    Private Shared Function SailAdded(name As String, type As String) As Action(Of Form)
        Return Sub(f)
                   ' Fills the add-sail dialog's name and type and presses its OK button.
                   Ctl(Of TextBox)(f, "txtNewSailName").Text = name
                   Ctl(Of ComboBox)(f, "cboSailType").Text = type
                   Ctl(Of Button)(f, "OK_Button").PerformClick()
               End Sub
    End Function

    ' Brings the button's tab to the front (a hidden button takes no click) and presses it.
    Private Shared Sub Click(f As Form, name As String)
        Dim b = Ctl(Of Button)(f, name)
        Dim tab As Control = b.Parent
        ' The button must sit somewhere inside a TabPage. Otherwise the walk reaches a Nothing
        ' parent and throws.
        While Not TypeOf tab Is TabPage
            tab = tab.Parent
        End While
        DirectCast(tab.Parent, TabControl).SelectedTab = DirectCast(tab, TabPage)
        ' Lets the tab switch take effect, so the button is visible when clicked.
        Application.DoEvents()
        b.PerformClick()
    End Sub

    Private Shared Function ManagerOn(p As String) As frmConfigFileManager
        ' The caller owns the returned form and disposes of it.
        Dim f As New frmConfigFileManager(Nothing)
        f.Initialize_OnboardAssistant(p, "", False, Path.GetTempPath(), New clErrorHandling)
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    Private Shared Sub Save(f As Form)
        ' Clicks the form's non-public Save menu item, the same as choosing Save. If the field
        ' name does not match, GetField returns Nothing and this line throws.
        DirectCast(GetType(frmConfigFileManager).GetField("_mnuSave", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f), ToolStripMenuItem).PerformClick()
        Application.DoEvents()
    End Sub

    Private Shared Function BoatDayLists(f As Form) As Dictionary(Of String, String())
        ' Slots 0 to 7 are checked, and an empty label marks an unused slot. Each used label text
        ' keys its list box items, so two slots with the same label would make ToDictionary throw.
        Return Enumerable.Range(0, 8).Where(Function(i) Ctl(Of Label)(f, "lblBoatDayConfigProp" & i).Text <> "").ToDictionary(
            Function(i) Ctl(Of Label)(f, "lblBoatDayConfigProp" & i).Text, Function(i) Ctl(Of ListBox)(f, "lsbBoatDayConfigProp" & i).Items.Cast(Of String).ToArray)
    End Function

    Private Shared Function SailNames(f As Form) As List(Of String)
        ' Sail names are read from the first column of each row.
        Return DirectCast(Ctl(Of DataGridView)(f, "dgSailInventory").DataSource, DataTable).Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString).ToList
    End Function

    ''' <summary>
    ''' Opened as 010 opens it, the manager takes a variable (the heading's column in the log), a
    ''' sail and a boat-day field, and saves a file that loads back the same; a sail named twice is
    ''' refused.
    ''' </summary>
    <Fact>
    Public Sub ConfigFileManagerSavesAddedEntriesThatLoadBack()
        Dim p = Path.Combine(Path.GetTempPath(), "CommonFilesPerfTests_save.xml")
        If File.Exists(p) Then File.Delete(p)
        Dim pvs As New clPerfVarSettings
        pvs.dcPerfVars.Add("Depth", New clPerfVariable With {.Name = "Depth", .LabelInLog = "DPT", .Units = "m", .VariableType = PerfVarTypeEnum.Scalar})
        ' Sections are added one by one, so the manager opens on a file holding variables,
        ' boat-day properties, a sail, a test subject and a problem type.
        pvs.SavePerfVarSettingsConfigFile(p, True, True, True, True, True, True, True, True, True, True)
        Dim err As String = ""
        Assert.True(New clData(New clErrorHandling).SaveBoatDayConfigToConfigFile(p,
            New Dictionary(Of String, String()) From {{"Keel", {"", "Deep", "Shallow"}}}, err), err)
        Dim cfg As New clConfigFile
        Assert.True(cfg.SaveSailInventoryToConfigFile(p, {New clSail With {.SailName = "M1", .SailType = New clSailType With {.Name = "Main"}}}, err), err)
        cfg.SaveTestPhaseSubjectsX(p, {"Upwind"})
        cfg.SaveTechnicalProblemTypes(p, {"Sensor"})

        Dim boatDay As Dictionary(Of String, String())
        Using d As New DialogDriver
            Using f = ManagerOn(p)
                Ctl(Of ComboBox)(f, "cboNameInLogFile_HDG").Text = "Hdg"
                ' Each answer is queued before its click because the click blocks until the dialog
                ' closes.
                d.Answer(SailAdded("J2", "Jib"))
                Click(f, "btnAddSail")
                ' m1 differs from M1 only in case. The next assertion shows it is refused. A
                ' refusal message has no queued answer, so the driver closes it.
                d.Answer(SailAdded("m1", "Main"))
                Click(f, "btnAddSail")
                Assert.Equal({"M1", "J2"}, SailNames(f))
                ' Typed answers the box that asks for the new property's name. The next answer
                ' handles the dialog that follows.
                d.Answer(Typed("Mast"))
                d.Answer(Sub(dlg)
                             ' This answer is queued before btnAdd is clicked, because that click
                             ' opens an input box and blocks until it is answered.
                             d.Answer(Typed("Carbon"))
                             Ctl(Of Button)(dlg, "btnAdd").PerformClick()
                             Ctl(Of Button)(dlg, "OK_Button").PerformClick()
                         End Sub)
                Click(f, "btnBoatDayConfig_AddProp")
                boatDay = BoatDayLists(f)
                ' The new list starts with the same empty entry as Keel, then Carbon.
                Assert.Equal({"", "Carbon"}, boatDay("Mast"))
                Save(f)
                f.Close()
            End Using

            ' The file is reopened from disk, so these checks see only what Save wrote.
            Using f = ManagerOn(p)
                Assert.Equal("Hdg", Ctl(Of ComboBox)(f, "cboNameInLogFile_HDG").Text)
                Assert.Equal({"M1", "J2"}, SailNames(f))
                Assert.Contains("Depth", GridNames(f, "dgOtherVars"))
                Dim back = BoatDayLists(f)
                ' Both the property loaded from the file and the one added on screen must come
                ' back with the same lists.
                For Each k In {"Keel", "Mast"}
                    Assert.Equal(boatDay(k), back(k))
                Next
                f.Close()
            End Using
        End Using
    End Sub
End Class
