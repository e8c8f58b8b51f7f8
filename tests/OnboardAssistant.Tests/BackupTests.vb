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

            ' An interval in hours, days or weeks puts the next backup that far ahead; the slot's
            ' label counts down to it as h:mm:ss. The list's own entries come from the string
            ' table; these hold a count and a unit word as they do.
            For Each interval In {("2 hours", 2 * 3600), ("3 days", 3 * 86400), ("1 week", 7 * 86400)}
                second.cboFreq0.SelectedIndex = second.cboFreq0.Items.Add(interval.Item1)
                Assert.True(OnboardDay.WaitFor(Function()
                                                   Dim hms As String() = Split(second.lblNextBackup0.Text, ":")
                                                   If hms.Length <> 3 Then Return False
                                                   Dim left As Integer = CInt(hms(0)) * 3600 + CInt(hms(1)) * 60 + CInt(hms(2))
                                                   Return left > interval.Item2 - 5 AndAlso left <= interval.Item2
                                               End Function, 5000), interval.Item1 & ": " & second.lblNextBackup0.Text)
            Next
            second.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub AFailedCopyLeavesTheFileToBeBackedUpAgain()
        Using day As New OnboardDay()
            ' The copy of a file named "full" to /dev is written to /dev/full, a disk that is full.
            Dim source As String = Path.Combine(day.Folder, "full")
            File.WriteAllText(source, "time,bsp")
            Dim settings As String = AppState.LastSentMessage & gstrOBA_FormControlsConfig_FileName
            Dim first As New frmAutoFileBackup
            first.InitializeForm(settings)
            first.txtFilePath0.Text = source
            first.txtToDir0.Text = "/dev"
            first.cboFreq0.SelectedIndex = 1
            first.Close()
            first.Dispose()
            Dim second As New frmAutoFileBackup
            second.InitializeForm(settings)
            Assert.True(OnboardDay.WaitFor(Function() second.lblNextBackup0.Text <> "full", 5000))
            ' The stored size is not the file's, so the file still counts as changed.
            Assert.Equal("0", second.txtLastFileSize0.Text)
            second.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub AFolderChosenAfterTheFileAndTheIntervalIsBackedUpWhenDue()
        Using day As New OnboardDay()
            Dim source As String = Path.Combine(day.Folder, "log.csv")
            File.WriteAllText(source, "time,bsp")
            Dim target As String = Path.Combine(day.Folder, "backup")
            Directory.CreateDirectory(target)
            Dim frm As New frmAutoFileBackup
            frm.InitializeForm(AppState.LastSentMessage & gstrOBA_FormControlsConfig_FileName)
            ' The file dialog is given the file's path; the folder dialog is left on the folder it
            ' opens in, the last one used.
            Dim answer As New Timer With {.Interval = 100, .Enabled = True}
            AddHandler answer.Tick, Sub()
                                        Dim dlg As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Modal AndAlso f.Visible)
                                        If IsNothing(dlg) Then Exit Sub
                                        Dim name As ComboBox = dlg.Controls.OfType(Of ComboBox).FirstOrDefault(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                                        If Not IsNothing(name) Then name.Text = source
                                        dlg.Controls.OfType(Of Button).First(Function(b) b.Text = "Open" OrElse b.Text = "OK").PerformClick()
                                    End Sub
            SailingDayTests.Click(frm.btnBrowseFile0)
            frm.cboFreq0.SelectedIndex = frm.cboFreq0.Items.Add("2 hours")
            frm.txtLastDir.Text = target
            SailingDayTests.Click(frm.btnBrowseDir0)
            answer.Dispose()
            Assert.Equal(target, frm.txtToDir0.Text)
            ' The slot is backed up at once, and next in two hours.
            Assert.True(OnboardDay.WaitFor(Function() File.Exists(Path.Combine(target, "log.csv")) AndAlso frm.lblNextBackup0.Text.StartsWith("01:59:"), 5000), frm.lblNextBackup0.Text)
            frm.Dispose()
        End Using
    End Sub

End Class
