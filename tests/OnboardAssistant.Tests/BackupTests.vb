Imports AppCore
Imports OnboardAssistant

''' <summary>
''' A backup slot set in the backup form is kept in the settings file and copies its file when due.
''' </summary>
Public Class BackupTests

    <Fact>
    Public Sub ASavedSlotCopiesItsFileWhenDue()
        Using day As New OnboardDay()
            Dim source As String = Path.Combine(day.Folder, "log.csv")
            File.WriteAllText(source, "time,bsp" & vbLf & "10:00,7.4")
            Dim target As String = Path.Combine(day.Folder, "backup")
            Directory.CreateDirectory(target)
            Dim settings As String = AppState.LastSentMessage & gstrOBA_FormControlsConfig_FileName

            Dim first As New frmAutoFileBackup
            first.InitializeForm(settings)
            first.txtFilePath0.Text = source
            first.txtToDir0.Text = target
            first.cboFreq0.SelectedIndex = 1
            first.Close()
            first.Dispose()

            ' The next start reads the slot back; the slot is overdue, so the timer backs it up.
            Dim second As New frmAutoFileBackup
            second.InitializeForm(settings)
            Assert.Equal(source, second.txtFilePath0.Text)
            Assert.True(OnboardDay.WaitFor(Function() File.Exists(Path.Combine(target, "log.csv")), 5000))
            Assert.Equal(File.ReadAllText(source), File.ReadAllText(Path.Combine(target, "log.csv")))
            second.Dispose()
        End Using
    End Sub

End Class
