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

    ' The known variables that have a log-name row on the form.
    Private Shared Function KnownRows(f As Form) As String()
        Return PerfConstants.KNOWN_PERF_VARS.Where(Function(k) f.Controls.Find("cboNameInLogFile_" & k, True).Length > 0).ToArray
    End Function

    ''' <summary>
    ''' TWA bins typed in the form and every known variable's log name (boat speed and true wind speed too) are saved and come
    ''' back when the form is reopened, and through clConfigFile's own reader.
    ''' </summary>
    <Fact>
    Public Sub BinsAndKnownVariableNamesSurviveSaveAndReopen()
        Dim p = NewConfigFile("bins.xml")
        Using d As New DialogDriver, f = ManagerOn(p)
            For Each k In KnownRows(f)
                Ctl(Of ComboBox)(f, "cboNameInLogFile_" & k).Text = "L" & k
            Next
            Ctl(Of TextBox)(f, "txtTWABin").Text = "30,45,60"
            Save(f)
            f.Close()
        End Using
        Dim err As String = ""
        Assert.Equal({30.0, 45.0, 60.0}, New clConfigFile().ReadTWABinFromConfigFile(p, "", err))
        Using f = ManagerOn(p)
            Assert.Contains("BSP", KnownRows(f))
            For Each k In KnownRows(f)
                Assert.Equal("L" & k, Ctl(Of ComboBox)(f, "cboNameInLogFile_" & k).Text)
            Next
            Assert.Equal("30,45,60", Ctl(Of TextBox)(f, "txtTWABin").Text)
            f.Close()
        End Using
    End Sub
End Class
