Imports System.IO
Imports System.Windows.Forms
Imports CommonFilesUtil
Imports CommonFilesPerf.PerformanceObjects

''' <summary>
''' The configuration screens the onboard assistant opens: frmConfigFileManager and
''' dlgBoatDaySettings, built and fed as 010's start-up form does (frmStartup.4).
''' </summary>
Public Class ConfigScreensTests
    Private Shared Function TempFile(name As String, content As String) As String
        Dim p = Path.Combine(Path.GetTempPath(), "CommonFilesPerfTests_" & name)
        File.WriteAllText(p, content)
        Return p
    End Function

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
        Dim p = TempFile("manager.xml", "<Config/>")
        Using f As New frmConfigFileManager(Nothing)
            f.Initialize_OnboardAssistant(p, "", False, Path.GetTempPath(), New clErrorHandling)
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
        Dim inventory As New Dictionary(Of String, String()) From {
            {"Location", {"", "Bay", "Harbour"}},
            {"Keel", {"", "Deep", "Shallow"}}}
        Dim chosen As New Dictionary(Of String, String) From {{"Location", "Bay"}, {"Keel", "Deep"}}
        Dim shown As Dictionary(Of String, String())
        Using d As New dlgBoatDaySettings
            d.Initialize(NewBoatDay(), New clErrorHandling, Nothing, inventory, chosen, True, Path.GetTempPath(), False)
            d.Show()
            Application.DoEvents()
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
        Assert.Equal(1, back.Count)
        Assert.False(back.ContainsKey("Other"))
    End Sub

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
            Assert.Contains("Depth", GridNames(f, "dgOtherVars"))
            Assert.Contains("Heel2", GridNames(f, "dgCalcVars"))
            Assert.Equal({"Crew"}, GridNames(f, "dgManualEntryVars"))
            Assert.Equal("Keel", f.Controls.Find("lblBoatDayConfigProp0", True)(0).Text)
            Assert.Equal(3, DirectCast(f.Controls.Find("lsbBoatDayConfigProp0", True)(0), ListBox).Items.Count)
            f.Close()
        End Using
    End Sub
End Class
