Imports System.IO
Imports System.Windows.Forms
Imports CommonFilesUtil
Imports CommonFilesPerf.PerformanceObjects

' The configuration-file manager's menus and buttons, opened as 010 opens it, with its modal
' dialogs answered through their own controls (the helpers of ConfigScreensTests).
Partial Public Class ConfigScreensTests

    Private Shared Function NewConfigFile(name As String) As String
        Dim p = Path.Combine(Path.GetTempPath(), "CommonFilesPerfTests_" & name)
        If File.Exists(p) Then File.Delete(p)
        Dim pvs As New clPerfVarSettings
        pvs.dcPerfVars.Add("Depth", New clPerfVariable With {.Name = "Depth", .LabelInLog = "DPT", .Units = "m", .VariableType = PerfVarTypeEnum.Scalar})
        pvs.SavePerfVarSettingsConfigFile(p, True, True, True, True, True, True, True, True, True, True)
        Return p
    End Function

    ' The known variables that have a log-name row on the form's known-variables tab.
    Private Shared Function KnownRows(f As Form) As String()
        Return AllControls(Ctl(Of TableLayoutPanel)(f, "tlpKnownVariables")).Where(Function(c) c.Name.StartsWith("cboNameInLogFile_")).Select(Function(c) c.Name.Substring(17)).ToArray
    End Function

    ' The sign options (invert, depends on tack) of the known-variables tab.
    Private Shared Function SignBoxes(f As Form) As CheckBox()
        Return AllControls(Ctl(Of TableLayoutPanel)(f, "tlpKnownVariables")).OfType(Of CheckBox).Where(Function(c) c.Name.Contains("Sign")).ToArray
    End Function

    ''' <summary>
    ''' TWA bins typed in the form and every known-variable row's log name (boat speed, heel and true wind direction too) and sign
    ''' options are saved and come back when the form is reopened, and through clConfigFile's own reader; a log variable Heel
    ''' stays in the other-variables grid beside the HEEL row, and a log name deleted from a row leaves no row in the file.
    ''' </summary>
    <Fact>
    Public Sub BinsAndKnownVariableNamesSurviveSaveAndReopen()
        Dim p = NewConfigFile("bins.xml")
        Dim pvs As New clPerfVarSettings, err As String = ""
        pvs.dcPerfVars.Add("Heel", New clPerfVariable With {.Name = "Heel", .LabelInLog = "HEEL", .VariableType = PerfVarTypeEnum.Scalar})
        Assert.True(New clConfigFile().SavePerfVarsToConfigFile(p, pvs, err), err)
        Using d As New DialogDriver, f = ManagerOn(p)
            Assert.Contains("Heel", GridNames(f, "dgOtherVars"))
            For Each k In KnownRows(f)
                Ctl(Of ComboBox)(f, "cboNameInLogFile_" & k).Text = "L" & k
            Next
            For Each c In SignBoxes(f)
                c.Checked = True
            Next
            Ctl(Of TextBox)(f, "txtTWABin").Text = "30,45,60"
            Save(f)
            f.Close()
        End Using
        Assert.Equal({30.0, 45.0, 60.0}, New clConfigFile().ReadTWABinFromConfigFile(p, "", err))
        Using d As New DialogDriver, f = ManagerOn(p)
            Assert.Contains("Heel", GridNames(f, "dgOtherVars"))
            Assert.Contains("HEEL", KnownRows(f))
            For Each k In KnownRows(f)
                Assert.Equal("L" & k, Ctl(Of ComboBox)(f, "cboNameInLogFile_" & k).Text)
            Next
            Assert.All(SignBoxes(f), Sub(c) Assert.True(c.Checked, c.Name))
            Assert.Equal("30,45,60", Ctl(Of TextBox)(f, "txtTWABin").Text)
            Ctl(Of ComboBox)(f, "cboNameInLogFile_TRIM").Text = ""
            Save(f)
            Assert.DoesNotContain("""TRIM""", File.ReadAllText(p))
            f.Close()
        End Using
    End Sub
    Private Shared Sub Menu(f As Form, name As String)
        DirectCast(GetType(frmConfigFileManager).GetField("_" & name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f), ToolStripMenuItem).PerformClick()
        Application.DoEvents()
    End Sub

    ' Presses the dialog's button of that text (a message box's OK, Yes, ...).
    Private Shared Function Pressed(text As String) As Action(Of Form)
        Return Sub(dlg) AllControls(dlg).OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = text).PerformClick()
    End Function

    ' A fresh file dialog for the next menu: the driver answers each dialog window once.
    Private Shared Sub NewFileDialog(f As Form)
        GetType(frmConfigFileManager).GetField("_ofdOpenFile", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(f, New OpenFileDialog)
    End Sub

    ' Types the path in a file dialog's name box and presses Open (Save).
    Private Shared Function FileChosen(path As String) As Action(Of Form)
        Return Sub(dlg)
                   AllControls(dlg).OfType(Of ComboBox).First(Function(c) c.GetType Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = path
                   AllControls(dlg).OfType(Of Button).First(Function(b) {"Open", "Save"}.Contains(b.Text.Replace("&", ""))).PerformClick()
               End Sub
    End Function

    ''' <summary>
    ''' File > Open loads another file and shows none of the first file's log names (a save writes none),
    ''' New clears the form, Quit and Cancel close without saving, OK saves and closes.
    ''' </summary>
    <Fact>
    Public Sub FileMenuAndButtonsOpenClearQuitAndSave()
        Dim a = NewConfigFile("menuA.xml")
        Dim b = Path.Combine(Path.GetTempPath(), "CommonFilesPerfTests_menuB.xml")
        If File.Exists(b) Then File.Delete(b)
        Dim pvs As New clPerfVarSettings, err As String = ""
        pvs.dcPerfVars.Add("HDG", New clPerfVariable With {.Name = "HDG", .LabelInLog = "Hdg", .VariableType = PerfVarTypeEnum.Scalar})
        pvs.dcPerfVars.Add("TWD", New clPerfVariable With {.Name = "TWD", .LabelInLog = "Twd", .VariableType = PerfVarTypeEnum.Scalar, .IsMagnetic = True})
        pvs.dcPerfVars.Add("HEEL", New clPerfVariable With {.Name = "HEEL", .LabelInLog = "Heel", .VariableType = PerfVarTypeEnum.Scalar, .InvertSign = True})
        Assert.True(New clConfigFile().SavePerfVarsToConfigFile(a, pvs, err), err)
        pvs = New clPerfVarSettings
        pvs.dcPerfVars.Add("Speed2", New clPerfVariable With {.Name = "Speed2", .LabelInLog = "SPD", .VariableType = PerfVarTypeEnum.Scalar})
        pvs.SavePerfVarSettingsConfigFile(b, True, True, True, True, True, True, True, True, True, True)
        Assert.True(New clConfigFile().SaveSailInventoryToConfigFile(b, {New clSail With {.SailName = "J3", .SailType = New clSailType With {.Name = "Jib"}}}, err), err)
        ' An XML file that is no configuration file: the reader refuses it.
        Dim refused = Path.Combine(Path.GetTempPath(), "CommonFilesPerfTests_menuRefused.xml")
        File.WriteAllText(refused, "<root/>")
        Dim before As String = File.ReadAllText(b)
        Using d As New DialogDriver
            Using f = ManagerOn(a)
                Assert.Equal("Hdg", Ctl(Of ComboBox)(f, "cboNameInLogFile_HDG").Text)
                ' Cancel at the prompt, and OK at the refusal of a file that is no configuration file.
                For Each chosen In {b, refused}
                    NewFileDialog(f)
                    d.Answer(FileChosen(chosen))
                    d.Answer(Pressed(If(chosen = b, "Cancel", "OK")))
                    Menu(f, "mnuOpenConfigFile")
                    Assert.Equal(a, f.ConfigFileName)
                    Assert.Empty(SailNames(f))
                Next
                Save(f)
                Assert.Equal(before, File.ReadAllText(b))
                Assert.Equal("<root/>", File.ReadAllText(refused))
                NewFileDialog(f)
                d.Answer(FileChosen(b))
                d.Answer(Pressed("OK"))
                Menu(f, "mnuOpenConfigFile")
                Assert.Equal(b, f.ConfigFileName)
                Assert.Equal({"J3"}, SailNames(f))
                Assert.Equal("", Ctl(Of ComboBox)(f, "cboNameInLogFile_HDG").Text)
                Assert.Equal({"Speed2"}, GridNames(f, "dgOtherVars"))
                Ctl(Of ComboBox)(f, "cboNameInLogFile_TWD").Text = "Twd"
                Ctl(Of ComboBox)(f, "cboNameInLogFile_HEEL").Text = "Heel"
                Save(f)
                before = File.ReadAllText(b)
                Assert.DoesNotContain("HDG", before)
                Assert.DoesNotContain("IsMagnetic", before)
                Assert.DoesNotContain("Invert_Sign", before)
                Ctl(Of ComboBox)(f, "cboNameInLogFile_HDG").Text = "Hdg"
                Ctl(Of Button)(f, "btnCancel").PerformClick()
                Assert.False(f.Visible)
            End Using
            Assert.Equal(before, File.ReadAllText(b))
            Using f = ManagerOn(b)
                Ctl(Of ComboBox)(f, "cboNameInLogFile_HDG").Text = "Hdg"
                Menu(f, "mnuQuit")
                Assert.False(f.Visible)
            End Using
            Assert.Equal(before, File.ReadAllText(b))
            Using f = ManagerOn(b)
                d.Answer(Pressed("OK"))
                Menu(f, "mnuNew")
                Assert.Empty(GridNames(f, "dgOtherVars"))
                Ctl(Of ComboBox)(f, "cboNameInLogFile_HDG").Text = "Hdg"
                d.Answer(FileChosen(b))
                d.Answer(Pressed("OK"))
                Ctl(Of Button)(f, "btnOk").PerformClick()
                Assert.False(f.Visible)
            End Using
            Using f = ManagerOn(b)
                Assert.Equal("Hdg", Ctl(Of ComboBox)(f, "cboNameInLogFile_HDG").Text)
                Assert.Empty(GridNames(f, "dgOtherVars"))
                f.Close()
            End Using
        End Using
    End Sub
    ''' <summary>
    ''' The imports bring another file's sails, boat-day properties and manual-entry variables into
    ''' the form, and a save keeps them.
    ''' </summary>
    <Fact>
    Public Sub ImportsBringInSailsBoatDayFieldsAndManualEntryVariables()
        Dim a = NewConfigFile("importA.xml")
        Dim c = Path.Combine(Path.GetTempPath(), "CommonFilesPerfTests_importC.xml")
        If File.Exists(c) Then File.Delete(c)
        Dim pvs As New clPerfVarSettings
        pvs.dcPerfVars.Add("Crew", New clPerfVariable With {.Name = "Crew", .CalculationType = CalculatedPerfVarType.ManualEntry, .VariableType = PerfVarTypeEnum.Scalar, .DefaultValue = "8"})
        pvs.SavePerfVarSettingsConfigFile(c, True, True, True, True, True, True, True, True, True, True)
        Dim err As String = ""
        Assert.True(New clData(New clErrorHandling).SaveBoatDayConfigToConfigFile(c, New Dictionary(Of String, String()) From {{"Mast", {"", "Carbon"}}}, err), err)
        Assert.True(New clConfigFile().SaveSailInventoryToConfigFile(c, {New clSail With {.SailName = "J3", .SailType = New clSailType With {.Name = "Jib"}}}, err), err)
        Using d As New DialogDriver
            Using f = ManagerOn(a)
                For Each m In {"mnuImportSailsFromXMLFile", "mnuBoatDayConfig_Import", "mnuManualEntryVars_LoadFromAnotherConfigFile"}
                    NewFileDialog(f)
                    d.Answer(FileChosen(c))
                    Menu(f, m)
                Next
                Assert.Equal({"J3"}, SailNames(f))
                Assert.Equal({"", "Carbon"}, BoatDayLists(f)("Mast"))
                Assert.Equal({"Crew"}, GridNames(f, "dgManualEntryVars"))
                Save(f)
                f.Close()
            End Using
            Using f = ManagerOn(a)
                Assert.Equal({"J3"}, SailNames(f))
                Assert.Equal({"", "Carbon"}, BoatDayLists(f)("Mast"))
                Assert.Equal({"Crew"}, GridNames(f, "dgManualEntryVars"))
                Assert.Contains("Depth", GridNames(f, "dgOtherVars"))
                f.Close()
            End Using
        End Using
    End Sub
    Private Shared Function VariableNamed(name As String, Optional formula As String = Nothing) As Action(Of Form)
        Return Sub(dlg)
                   Ctl(Of TextBox)(dlg, "txtVarName").Text = name
                   If formula IsNot Nothing Then Ctl(Of TextBox)(dlg, "txtCalc_Formula").Text = formula
                   Ctl(Of Button)(dlg, "btnOk").PerformClick()
               End Sub
    End Function

    ''' <summary>
    ''' The Add buttons add a calculated, an averaged, a manual-entry, a table and a crossover variable
    ''' that a save writes
    ''' and a reopen shows.
    ''' </summary>
    <Fact>
    Public Sub AddButtonsAddVariablesThatLoadBack()
        Dim p = NewConfigFile("add.xml")
        Dim table = Path.Combine(Path.GetTempPath(), "CommonFilesPerfTests_table.csv")
        File.WriteAllText(table, "Depth,Corr" & vbLf & "1,0.1" & vbLf & "2,0.2" & vbLf)
        Dim xo = Path.Combine(Path.GetTempPath(), "CommonFilesPerfTests_xo.xml")
        Dim jib As New clCrossoverElement("J1", "Jibs", modCrossoverUtilities.ElementOrLineType.Sail, Color.Blue, False, "me", New Date(2024, 3, 1), "", 40, modCrossoverUtilities.strSqUnits_Metric, 0, "", xo)
        Dim err As String = ""
        Assert.True(jib.CreateNewElement(New Double() {6, 20, 20, 6}, New Double() {30, 30, 60, 60}, True, err), err)
        Call New XDocument(New XElement("root", New XElement("crossoverobjects", jib.ToXml))).Save(xo)
        Using d As New DialogDriver
            Using f = ManagerOn(p)
                d.Answer(VariableNamed("Depth2", "Depth*2"))
                Click(f, "btnC_AddCalcVar")
                d.Answer(VariableNamed("DepthAvg"))
                Click(f, "btnC_AddAvgVar")
                d.Answer(VariableNamed("Crew"))
                Click(f, "btnME_AddNew")
                d.Answer(Sub(dlg)
                             Ctl(Of TextBox)(dlg, "txtTableFile").Text = table
                             VariableNamed("DepthCorr")(dlg)
                         End Sub)
                Click(f, "btnC_AddTableVar")
                d.Answer(Pressed("Yes"))
                d.Answer(FileChosen(xo))
                d.Answer(VariableNamed("SailXO"))
                Click(f, "btnC_AddCrossoverVar")
                Assert.Empty(d.Unexpected)
                Save(f)
                f.Close()
            End Using
            Using f = ManagerOn(p)
                Assert.Contains("Depth2", GridNames(f, "dgCalcVars"))
                Assert.Contains("DepthAvg", GridNames(f, "dgCalcVars"))
                Assert.Contains("DepthCorr", GridNames(f, "dgCalcVars"))
                Assert.Contains("SailXO", GridNames(f, "dgCalcVars"))
                Assert.Equal({"Crew"}, GridNames(f, "dgManualEntryVars"))
                f.Close()
            End Using
        End Using
    End Sub
    ' The Depth row of the other-variables grid, once the grid has bound its rows.
    Private Shared Function DepthRow(grid As DataGridView) As DataGridViewRow
        For i = 1 To 50
            Application.DoEvents()
            Dim r = grid.Rows.Cast(Of DataGridViewRow).FirstOrDefault(Function(x) "Depth".Equals(x.Cells("Name").Value))
            If r IsNot Nothing Then Return r
            Threading.Thread.Sleep(20)
        Next
        Return Nothing
    End Function

    ' A mouse press on the Depth row's cell of that column (which opens the row's menu).
    Private Shared Sub CellClicked(grid As DataGridView, column As String, button As MouseButtons)
        Dim e As New DataGridViewCellMouseEventArgs(grid.Columns(column).Index, DepthRow(grid).Index, 1, 1, New MouseEventArgs(button, 1, 1, 1, 0))
        GetType(DataGridView).GetMethod("OnCellMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(grid, {e})
        Application.DoEvents()
    End Sub

    ' The values each open histogram window shows.
    Private Shared Function HistogramValues() As List(Of Double())
        Return Application.OpenForms.OfType(Of frmDataHistogram).Select(Function(h) DirectCast(GetType(frmDataHistogram).GetField("yvals_", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(h), Double())).ToList
    End Function

    ''' <summary>
    ''' A log chosen through the delimiter detection feeds the histogram and distribution views of
    ''' a variable read in it; the row menus set its type and the Select buttons select the rows.
    ''' </summary>
    <Fact>
    Public Sub LogViewsShowTheLogsValues()
        ' A folder of its own: the file dialog without a filter would list every file in the temp folder.
        Dim dir = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "CommonFilesPerfTests_views")).FullName
        Dim p = Path.Combine(dir, "views.xml")
        File.Copy(NewConfigFile("views.xml"), p, True)
        Dim log = Path.Combine(dir, "views.csv")
        File.WriteAllText(log, "DPT,SPD" & vbLf & "1.5,6" & vbLf & "2.5,7" & vbLf & "3.5,8" & vbLf)
        Using d As New DialogDriver, f = ManagerOn(p)
            d.Answer(FileChosen(log))
            Click(f, "btnF_AutodetectFieldDelimiter")
            ' The detected separator is matched against hidden strings (A.j.gc(3493), ...), so it is set by hand.
            Ctl(Of RadioButton)(f, "rdbFieldSeparatorComma").Checked = True
            Dim grid = Ctl(Of DataGridView)(f, "dgOtherVars")
            Click(f, "btnPV_SelectAll")
            Assert.True(DepthRow(grid).Selected)
            CellClicked(grid, "VariableType", MouseButtons.Left)
            Menu(f, "mnuVarType_Angle360")
            Assert.Equal("Angle360", DepthRow(grid).Cells("VariableType").Value)
            CellClicked(grid, "LabelInLog", MouseButtons.Right)
            Menu(f, "mnuViewDataDistribution")
            Assert.Equal({1.5, 2.5, 3.5}, HistogramValues.Single)
            d.Answer(Sub(dlg)
                         Ctl(Of ListBox)(dlg, "lsbListbox").SelectedItem = "DPT"
                         Ctl(Of Button)(dlg, "OK_Button").PerformClick()
                     End Sub)
            Menu(f, "mnuViewDataHistogram")
            Assert.Equal(2, HistogramValues.Count)
            Assert.Equal({1.5, 2.5, 3.5}, HistogramValues.Last)
            f.Close()
            Assert.Empty(HistogramValues)
        End Using
    End Sub

    ''' <summary>
    ''' The mouse over a sail's row header shows that row's message, as over its cells.
    ''' </summary>
    <Fact>
    Public Sub SailRowHeaderShowsTheRowsTooltip()
        Dim p = NewConfigFile("sailtip.xml")
        Dim err As String = ""
        Assert.True(New clConfigFile().SaveSailInventoryToConfigFile(p, {New clSail With {.SailName = "J3", .SailType = New clSailType With {.Name = "Jib"}}}, err), err)
        Using d As New DialogDriver, f = ManagerOn(p)
            Dim grid = Ctl(Of DataGridView)(f, "dgSailInventory")
            grid.Rows(0).Tag = "J3 has no weight"
            ' The header cell of row 0: column index -1.
            Dim ctor = GetType(DataGridViewCellToolTipTextNeededEventArgs).GetConstructors(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Single
            Dim e = DirectCast(ctor.Invoke(ctor.GetParameters.Select(Function(x) If(x.Name = "columnIndex", CObj(-1), If(x.Name = "rowIndex", CObj(0), CObj("")))).ToArray), DataGridViewCellToolTipTextNeededEventArgs)
            GetType(DataGridView).GetMethod("OnCellToolTipTextNeeded", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(grid, {e})
            Assert.Equal("J3 has no weight", e.ToolTipText)
            f.Close()
        End Using
    End Sub
End Class
