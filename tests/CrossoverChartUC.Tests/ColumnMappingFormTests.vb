Imports CrossoverChartUC

''' <summary>
''' Opening the form on a mapping file of key=value lines fills its controls, and BuildSettings
''' turns them into the settings.
''' </summary>
Public Class ColumnMappingFormTests
    <Fact>
    Public Sub OpensOnASavedMappingOfATabSeparatedFile()
        Dim data = IO.Path.GetTempFileName(), map = IO.Path.GetTempFileName()
        IO.File.WriteAllText(data, "Time" & vbTab & "Sail" & vbTab & "TWS" & vbTab & "TWA" & vbTab & "BSP" & vbLf)
        ' The column numbers are 1-based: TWS is the third header, so 3, and the sail name the
        ' second.
        IO.File.WriteAllLines(map, {"txtDataFilePath=" & data, "numTWScol=3", "numTWAcol=4", "numPerfCol=5", "chkHasSailCombo=True", "numSailNameCol=2"})
        Using form As New ColumnMappingForm(map, "", False)
            Dim opts = form.BuildSettings()
            Assert.Equal(data, opts.DataFilePath)
            Assert.Equal({3, 4, 5, 2}, {opts.TwsColumn, opts.TwaColumn, opts.PerfColumn, opts.SailNameColumn})
            Assert.True(opts.HasSailCombo)
        End Using
        ' The temp files are removed only after the form has been disposed.
        IO.File.Delete(data) : IO.File.Delete(map)
    End Sub
End Class
