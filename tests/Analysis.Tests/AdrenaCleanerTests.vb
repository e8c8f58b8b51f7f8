''' <summary>
''' The launcher's Adrena Log Cleaner: the job it starts cleans the log picked with the settings the
''' Log Cleaner saved (File > Save config: a "name=value" line per box, "var:" lines per variable).
''' </summary>
Public Class AdrenaCleanerTests
    Implements IDisposable

    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "AdrenaCleanerTests_" & Guid.NewGuid.ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(dir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub ExportJobCleansTheLogWithTheSavedCleanerSettings()
        Dim log As String = Path.Combine(dir, "race.csv")
        File.WriteAllLines(log, {"Date,Time,Lat,Lon,BSP,HDG",
                                 "2023-06-01,12:00:00,43.50000,7.10000,6.52,228",
                                 "2023-06-01,12:00:01,43.50002,7.09998,6.55,228",
                                 "2023-06-01,12:00:02,43.50004,7.09996,6.40,250",
                                 "2023-06-01,12:00:03,43.50006,7.09994,6.60,229",
                                 "2023-06-01,12:00:04,43.50008,7.09992,6.61,230"})
        ' saved with another log of the same columns
        Dim config As String = Path.Combine(dir, "cleaner.cfg")
        File.WriteAllLines(config, {"txtFilePath=" & Path.Combine(dir, "other.csv"), "rdbDateAndTime=True", "cboDateLabel=Date", "cboTimeLabel=Time",
                                    "cboDF_var_0=HDG", "cboDF_Action_0=Keep rows between", "numDF_Min_0=200", "numDF_Max_0=240", "numOutputFreq_s=2",
                                    "var:Lat=False|Lat", "var:Lon=False|Lon", "var:BSP=True|Boatspeed"})
        Dim output As String = Path.Combine(dir, "race_clean.csv")

        Dim job As New ExportJob(config, log, output, Nothing)
        job.Start()
        job.Worker.Join()
        Assert.Equal("", job.ErrorMessage)
        Application.DoEvents()
        Assert.Equal(New String() {"Date,Time,Boatspeed,HDG", "2023-06-01,12:00:00,6.52,228", "2023-06-01,12:00:03,6.60,229", "2023-06-01,12:00:04,6.61,230"},
                     File.ReadAllLines(output))
    End Sub
End Class
