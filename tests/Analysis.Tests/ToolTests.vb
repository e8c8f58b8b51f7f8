<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each tool is opened as the launcher opens it (a new StatusReporter and a path), run on a small
''' log, and its output file read back.
''' </summary>
Public Class ToolTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit makes a new instance of the class for each test, so each test gets its own folder
    ''' under the temp path. Every expected output file is looked up in this folder, next to the
    ''' input log the test wrote.
    ''' </summary>
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "AnalysisTests_" & Guid.NewGuid.ToString("N"))

    Private Const Header As String = "Date,Time,Lat,Lon,BSP,HDG,TWS"

    Public Sub New()
        ' The folder exists before any log is written. Dispose deletes it together with everything
        ' the tools wrote, even after a failed assertion.
        Directory.CreateDirectory(dir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(dir, True)
    End Sub

    ''' <summary>
    ''' Writes the lines into the test folder and returns the full path. Given no lines, the file is
    ''' empty, and the empty-log case uses this.
    ''' </summary>
    Private Function WriteLog(ByVal name As String, ParamArray lines() As String) As String
        Dim p As String = Path.Combine(dir, name)
        File.WriteAllLines(p, lines)
        Return p
    End Function

    ''' <summary>Five rows a second apart; the third is slow (0.4 kn).</summary>
    Private Function SampleLog(Optional ByVal name As String = "log.csv") As String
        Return WriteLog(name, Header,
                        "2023-06-01,12:00:00,43.50000,7.10000,6.52,228,12.0",
                        "2023-06-01,12:00:01,43.50002,7.09998,6.55,228,12.1",
                        "2023-06-01,12:00:02,43.50004,7.09996,0.40,229,12.0",
                        "2023-06-01,12:00:03,43.50006,7.09994,6.60,229,11.9",
                        "2023-06-01,12:00:04,43.50008,7.09992,6.61,230,11.8")
    End Function

    ''' <summary>
    ''' Show raises the form's Load, and DoEvents runs the queued messages, so the form is loaded
    ''' before the test sets its controls.
    ''' </summary>
    Private Shared Function Shown(Of T As Form)(ByVal frm As T) As T
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    <Fact>
    Public Sub SplitterWritesNFilesEachWithTheLabelLines()
        Dim log As String = SampleLog()
        Using frm = Shown(New SplitterForm(New StatusReporter, log))
            ' Five data rows split into two files come out as three and two rows. Each file also
            ' gets the one label line, which gives 4 and 3 lines.
            frm.numNumberOfFiles.Value = 2
            frm.numLabelLines.Value = 1
            frm.btnSplit.PerformClick()
        End Using
        Dim first() As String = File.ReadAllLines(Path.Combine(dir, "log_1.csv"))
        Dim second() As String = File.ReadAllLines(Path.Combine(dir, "log_2.csv"))
        Assert.Equal(4, first.Length)
        Assert.Equal(3, second.Length)
        Assert.Equal(Header, first(0))
        Assert.Equal(Header, second(0))
        ' The fourth data row opens the second file, and no third file is written.
        Assert.StartsWith("2023-06-01,12:00:03", second(1))
        Assert.False(File.Exists(Path.Combine(dir, "log_3.csv")))
    End Sub

    <Fact>
    Public Sub ExtractorWritesTheBlockAfterTheSkippedLines()
        Dim log As String = SampleLog()
        Using frm = Shown(New ExtractorForm(New StatusReporter, log))
            ' The one label line is kept as the header, then one data row is skipped and two are
            ' taken: 12:00:01 and 12:00:02, three lines with the header.
            frm.numLabelLines.Value = 1
            frm.chkIncludeHeader.Checked = True
            frm.numSkipLines.Value = 1
            frm.numLines.Value = 2
            frm.btnExtract.PerformClick()
        End Using
        Dim lines() As String = File.ReadAllLines(Path.Combine(dir, "log_extract.csv"))
        Assert.Equal(3, lines.Length)
        Assert.Equal(Header, lines(0))
        Assert.StartsWith("2023-06-01,12:00:01", lines(1))
        Assert.StartsWith("2023-06-01,12:00:02", lines(2))
    End Sub

    <Fact>
    Public Sub ConcatBlindSkipsLaterLabelLinesAndSmartMatchesColumns()
        ' The two logs hold the same labels in different orders.
        Dim a As String = WriteLog("a.csv", "Time,BSP,HDG", "12:00:00,6.5,228", "12:00:01,6.6,229")
        Dim b As String = WriteLog("b.csv", "Time,HDG,BSP", "12:00:02,230,6.7")
        Using frm = Shown(New ConcatForm(New StatusReporter, ""))
            frm.lsvConcat.Items.Add(a)
            frm.lsvConcat.Items.Add(b)
            ' Blind concatenation appends b's rows as they are and drops only b's label line, so
            ' b's 230 lands under BSP. The output is named after the first file.
            frm.chkConcat_LineSkip.Checked = True
            frm.rdbBlindConcat.Checked = True
            frm.btnConcat.PerformClick()
            Assert.Equal(New String() {"Time,BSP,HDG", "12:00:00,6.5,228", "12:00:01,6.6,229", "12:00:02,230,6.7"}, File.ReadAllLines(Path.Combine(dir, "a_concat.csv")))
            ' Smart concatenation matches b's columns to a's by label and rewrites the same output
            ' file, so b's BSP 6.7 and HDG 230 come out in a's column order.
            frm.rdbSmartConcat.Checked = True
            frm.btnConcat.PerformClick()
        End Using
        Assert.Equal("12:00:02,6.7,230", File.ReadAllLines(Path.Combine(dir, "a_concat.csv")).Last)
    End Sub

    <Fact>
    Public Sub LogSettingsKeepsChosenColumnsMapsThemAndDropsSlowRows()
        ' The Heading column is never selected and must not reach the output. Day, Clock and Speed
        ' come out in the header as Date, Time and BSP.
        Dim log As String = WriteLog("boat.csv", "Day,Clock,Speed,HDG,Heading",
                                     "2023-06-01,12:00:00,6.5,228,1",
                                     "2023-06-01,12:00:01,6.6,229,1",
                                     "2023-06-01,12:00:02,0.4,229,1",
                                     "2023-06-01,12:00:03,6.7,230,1",
                                     "2023-06-01,12:00:04,6.8,231,1",
                                     "2023-06-01,12:00:05,6.9,232,1")
        Using frm = Shown(New LogSettingsForm(New StatusReporter, log))
            For Each l As String In New String() {"Day", "Clock", "Speed", "HDG"}
                frm.lsbSelectedLabels.SetSelected(frm.lsbSelectedLabels.Items.IndexOf(l), True)
            Next
            frm.cboDate.SelectedItem = "Day"
            frm.cboTime.SelectedItem = "Clock"
            frm.cboBSP.SelectedItem = "Speed"
            frm.chkBSPFilter.Checked = True
            ' The 0.4 kn row is below the 1 kn minimum.
            frm.numMinBSP.Value = 1
            frm.numLogFreq.Value = 2
            frm.btnCleanUp.PerformClick()
        End Using
        ' one row per 2 s: 12:00:00, then 12:00:02 is too slow, so 12:00:03 is its bucket's row
        Assert.Equal(New String() {"Date,Time,BSP,HDG", "2023-06-01,12:00:00,6.5,228", "2023-06-01,12:00:03,6.7,230", "2023-06-01,12:00:04,6.8,231"},
                     File.ReadAllLines(Path.Combine(dir, "boat_clean.csv")))
    End Sub

    <Fact>
    Public Sub CleanUpAddsConstantWindAndTwaFromTheHeading()
        Dim log As String = SampleLog()
        Using frm = Shown(New WindLogForm(New StatusReporter, log))
            ' A constant 12.5 kn from 10 degrees is appended to every row, with TWA taken from the
            ' HDG column. Five data rows and the header make 6 lines.
            frm.ucWindLog.rdbSource_Constant.Checked = True
            frm.ucWindLog.numConst_TWS.Value = 12.5D
            frm.ucWindLog.numConst_TWD.Value = 10
            frm.ucWindLog.chkTWA.Checked = True
            frm.ucWindLog.cboHeadingVar.Text = "HDG"
            frm.btnCleanUp.PerformClick()
        End Using
        Dim lines() As String = File.ReadAllLines(Path.Combine(dir, "log_wind.csv"))
        Assert.Equal(6, lines.Length)
        Assert.Equal(Header & ",TWS,TWD,TWA", lines(0))
        ' 10 - 228 is -218, which is 142 on the other side
        Assert.Equal("2023-06-01,12:00:00,43.50000,7.10000,6.52,228,12.0,12.5,10.0,142.0", lines(1))
    End Sub

    <Fact>
    Public Sub EmptyOrMalformedLogIsRefusedAndWritesNothing()
        ' A file with no lines is reported as having no data lines, and the splitter writes
        ' nothing.
        Dim empty As String = WriteLog("empty.csv")
        Using frm = Shown(New SplitterForm(New StatusReporter, empty))
            frm.btnSplit.PerformClick()
            Assert.Contains("no data lines", frm.lblMessage.Text)
        End Using
        Assert.False(File.Exists(Path.Combine(dir, "empty_1.csv")))

        Dim bad As String = WriteLog("bad.csv", Header, "2023-06-01,12:00:00,43.5,7.1,6.5,228,12.0", "2023-06-01,12:00:01,43.5,6.5")
        Using frm = Shown(New WindLogForm(New StatusReporter, bad))
            frm.ucWindLog.rdbSource_Constant.Checked = True
            frm.btnCleanUp.PerformClick()
            Assert.Contains("Line 3 has 4 cells for 7 labels", frm.lblMessage.Text)
        End Using
        Assert.False(File.Exists(Path.Combine(dir, "bad_wind.csv")))

        ' A header with no rows makes the runner throw InvalidDataException, and the output file
        ' is never created.
        Dim noRows As String = WriteLog("norows.csv", Header)
        Dim runner As New CleanerRunner With {.InputFile = noRows, .OutputFile = Path.Combine(dir, "norows_out.csv")}
        Assert.Throws(Of InvalidDataException)(Sub() runner.Run())
        Assert.False(File.Exists(runner.OutputFile))
    End Sub

    <Fact>
    Public Sub WindFromALogIsInterpolatedTheShortWayRoundNorth()
        ' TWD goes from 350 to 10 across the 10 s between the two samples.
        Dim wind As String = WriteLog("wind.csv", "Date;Time;TWS;TWD", "01/06/2023;12:00:00;10;350", "01/06/2023;12:00:10;20;10")
        Dim runner As New CleanerRunner
        runner.Wind = New WindSourceSettings With {.Kind = WindSourceSettings.WindSourceKind.Log, .LogFile = wind, .LogSharedDateTime = False,
            .LogDateLabel = "Date", .LogTimeLabel = "Time", .LogTwsLabel = "TWS", .LogTwdLabel = "TWD",
            .LogTimestampOrder = ValueFormats.Priority.DayMonthYear, .LogTimeShift = 5}
        Assert.Equal(2, runner.LoadWindLog())
        ' shifted by 5 s the samples stand at 12:00:05 and 12:00:15
        Dim w() As Double = runner.WindAt(New Date(2023, 6, 1, 12, 0, 10), Double.NaN, Double.NaN)
        ' At 12:00:10, half way between 12:00:05 and 12:00:15, TWS is (10 + 20) / 2 = 15. TWD is
        ' 0, the middle of the 20 degrees that cross north, and not 180.
        Assert.Equal(15.0, w(0), 6)
        Assert.Equal(0.0, w(1), 6)
        ' At 11:00, an hour before the first sample, the first sample's TWS of 10 is returned.
        Assert.Equal(10.0, runner.WindAt(New Date(2023, 6, 1, 11, 0, 0), 0, 0)(0), 6)
    End Sub

    <Fact>
    Public Sub UtcExportWritesZdaInUtcAndXdr()
        Dim log As String = WriteLog("nmea.csv", "Date,Time,Heel", "2023-06-01,12:00:00,5.5", "2023-06-01,12:00:01,")
        Using frm = Shown(New UtcExportForm(New StatusReporter, log))
            ' With numUTC at 2, the log's 12:00:00 is written as 10:00:00 in the ZDA time field.
            frm.numUTC.Value = 2
            frm.chkZDA.Checked = True
            frm.chkXDR_Heel.Checked = True
            frm.btnProcess.PerformClick()
        End Using
        ' Each row yields a ZDA line. An XDR heel line follows only the first row, because the
        ' second row's Heel cell is empty.
        Assert.Equal(New String() {"$GPZDA,100000.00,01,06,2023,00,00*63", "$IIXDR,A,5.5,D,HEEL*61", "$GPZDA,100001.00,01,06,2023,00,00*62"},
                     File.ReadAllLines(Path.Combine(dir, "nmea.nmea")))
    End Sub

    <Fact>
    Public Sub BoatProcessingRenamesTheMappedColumns()
        Dim log As String = SampleLog()
        ' Each line of the map names a log label and its output name, separated by either "=" or
        ' ";". The expected header shows that unmapped columns are left out.
        Dim map As String = WriteLog("map.txt", "Time=UTC", "BSP;Boatspeed")
        Using frm = Shown(New MainForm2(New StatusReporter, log))
            ' The boat number goes into the output file name, log_boat3.csv.
            frm.numBoat.Value = 3
            frm.txtVarMapping.Text = map
            frm.btnProcess.PerformClick()
        End Using
        Dim lines() As String = File.ReadAllLines(Path.Combine(dir, "log_boat3.csv"))
        ' lines(2) is the second data row, 12:00:01.
        Assert.Equal("UTC,Boatspeed", lines(0))
        Assert.Equal("12:00:01,6.55", lines(2))
    End Sub

    <Fact>
    Public Sub TimeOffsetReadsBackASmallerOffsetSetAfterALargerOne()
        Using dlg As New TimeOffsetDialog
            ' 90061 s is 1 d 1 h 1 min 1 s, so every unit of the offset is set first. Reading back
            ' -30 shows that nothing of the larger value is left over.
            dlg.OffsetSeconds = 90061
            dlg.OffsetSeconds = -30
            Assert.Equal(-30.0, dlg.OffsetSeconds)
        End Using
    End Sub

    <Fact>
    Public Sub MergeJoinsLogsOnTheirSharedTimeColumns()
        ' m1's rows are out of time order, and the merged rows must come out sorted by Date and
        ' Time.
        Dim a As String = WriteLog("m1.csv", "Date,Time,BSP", "2023-06-01,12:00:01,6.6", "2023-06-01,12:00:00,6.5")
        Dim b As String = WriteLog("m2.csv", "Date,Time,TWS,BSP", "2023-06-01,12:00:00,12,9", "2023-06-01,12:00:02,13,7")
        Dim merge As New MergeProcessor With {.InputFiles = New List(Of String) From {a, b}, .OutputFile = Path.Combine(dir, "merged.csv")}
        merge.Run()
        ' At 12:00:00 both logs have BSP, and m1's 6.5 is kept over m2's 9. 12:00:02 exists only
        ' in m2, so its BSP is 7. TWS is left empty at 12:00:01, which only m1 has.
        Assert.Equal(New String() {"Date,Time,BSP,TWS", "2023-06-01,12:00:00,6.5,12", "2023-06-01,12:00:01,6.6,", "2023-06-01,12:00:02,7,13"},
                     File.ReadAllLines(merge.OutputFile))
    End Sub
    <Fact>
    Public Sub CleanerKeepsRenamesFiltersAndResamplesTheChosenVariables()
        ' The 12:00:02 row has HDG 250 and a different sail.
        Dim log As String = WriteLog("gen.csv", "Date,Time,Lat,Lon,BSP,HDG,Sail",
                                     "2023-06-01,12:00:00,43.50000,7.10000,6.52,228,J2",
                                     "2023-06-01,12:00:01,43.50002,7.09998,6.55,228,J2",
                                     "2023-06-01,12:00:02,43.50004,7.09996,6.40,250,J1",
                                     "2023-06-01,12:00:03,43.50006,7.09994,6.60,229,J1",
                                     "2023-06-01,12:00:04,43.50008,7.09992,6.61,230,J3")
        Using frm = Shown(New CleanerForm(New StatusReporter, "", log, dir))
            ' buttons click only on the tab shown
            frm.tbcMain.SelectedTab = frm.tabVariables
            ' Auto configure fills igVars with one row per log column. The loop then deselects Lat
            ' and Lon and gives BSP the output name Boatspeed.
            frm.btnAutoConfigure.PerformClick()
            For Each row As TenTec.Windows.iGridLib.iGRow In frm.igVars.Rows
                If CStr(row.Cells("Name").Value) = "Lat" OrElse CStr(row.Cells("Name").Value) = "Lon" Then row.Cells("Sel").Value = False
                If CStr(row.Cells("Name").Value) = "BSP" Then row.Cells("Output").Value = "Boatspeed"
            Next
            ' drop the rows whose heading is off the course
            frm.cboDF_var_0.SelectedItem = "HDG"
            frm.cboDF_Action_0.SelectedIndex = 1
            ' With bounds of 200 to 240, only the 12:00:02 row (HDG 250) is dropped.
            frm.numDF_Min_0.Value = 200
            frm.numDF_Max_0.Value = 240
            ' With one row per 2 s, 12:00:00, 12:00:03 and 12:00:04 remain, which matches "Rows
            ' written: 3".
            frm.numOutputFreq_s.Value = 2
            Dim row2 = frm.igCalcVars.Rows.Add
            ' The formula uses the input name BSP, not the output name Boatspeed. At one decimal,
            ' 6.52 * 2 = 13.04 gives 13.0 and 6.61 * 2 = 13.22 gives 13.2.
            row2.Cells("Name").Value = "BSP2" : row2.Cells("Type").Value = "Number" : row2.Cells("Decimals").Value = "1" : row2.Cells("Formula").Value = "[BSP] * 2"
            frm.tbcMain.SelectedTab = frm.tabRunCleaner
            frm.btnDoClean.PerformClick()
            Assert.Contains("Rows written: 3", frm.txtStats.Text)
        End Using
        Assert.Equal(New String() {"Date,Time,Boatspeed,HDG,Sail,BSP2", "2023-06-01,12:00:00,6.52,228,J2,13.0", "2023-06-01,12:00:03,6.60,229,J1,13.2", "2023-06-01,12:00:04,6.61,230,J3,13.2"},
                     File.ReadAllLines(Path.Combine(dir, "gen_clean.csv")))
    End Sub
    <Fact>
    Public Sub CleanerTrimsTheSlowStartFillsShortGapsAndMapsText()
        ' The first row (0.2 kn) and the last row (0.3 kn) are below the 1 kn trim speed.
        Dim log As String = WriteLog("gaps.csv", "Date,Time,BSP,Sail",
                                     "2023-06-01,12:00:00,0.2,J2",
                                     "2023-06-01,12:00:01,6.0,J2",
                                     "2023-06-01,12:00:03,7.0,J1",
                                     "2023-06-01,12:00:10,8.0,J1",
                                     "2023-06-01,12:00:11,0.3,J1")
        ' J1 maps to 1 and any other text to the base value -1, written in a new SailNo column.
        Dim sail As New DataSeries With {.Caption = "SailNo", .Unit = "Sail", .BaseValue = -1}
        sail.Values("J1") = 1
        Dim runner As New CleanerRunner With {.InputFile = log, .OutputFile = Path.Combine(dir, "gaps_out.csv"), .DateLabel = "Date", .TimeLabel = "Time",
            .IntervalSeconds = 1, .InterpolateSeconds = 3, .TrimSpeedLabel = "BSP", .TrimSpeed = 1}
        runner.TextToNumber.Add(sail)
        ' The filled 12:00:02 row gets BSP 6.5, half way between 6.0 and 7.0, and keeps the
        ' earlier row's J2. Its time is written with milliseconds, unlike the rows taken from the
        ' input.
        runner.Run()
        ' the 2 s gap gets a row, the 7 s one none; the slow first and last rows go
        Assert.Equal(New String() {"Date,Time,BSP,Sail,SailNo", "2023-06-01,12:00:01,6.0,J2,-1.0", "2023-06-01,12:00:02.000,6.5,J2,-1.0",
                                   "2023-06-01,12:00:03,7.0,J1,1.0", "2023-06-01,12:00:10,8.0,J1,1.0"}, File.ReadAllLines(runner.OutputFile))
    End Sub

    ''' <summary>
    ''' The launcher's Adrena Log Cleaner: the job it starts cleans the log picked with the settings
    ''' the Log Cleaner saved (File > Save config: a "name=value" line per box, "var:" lines per variable).
    ''' </summary>
    <Fact>
    Public Sub ExportJobCleansTheLogWithTheSavedCleanerSettings()
        ' The 12:00:02 row's HDG of 250 falls outside the saved 200 to 240 filter.
        Dim log As String = WriteLog("race.csv", "Date,Time,Lat,Lon,BSP,HDG",
                                     "2023-06-01,12:00:00,43.50000,7.10000,6.52,228",
                                     "2023-06-01,12:00:01,43.50002,7.09998,6.55,228",
                                     "2023-06-01,12:00:02,43.50004,7.09996,6.40,250",
                                     "2023-06-01,12:00:03,43.50006,7.09994,6.60,229",
                                     "2023-06-01,12:00:04,43.50008,7.09992,6.61,230")
        ' saved with another log of the same columns
        Dim config As String = Path.Combine(dir, "cleaner.cfg")
        ' txtFilePath names a different log, yet the job cleans the log passed to it. Lat and Lon
        ' are switched off and BSP is written as Boatspeed.
        File.WriteAllLines(config, {"txtFilePath=" & Path.Combine(dir, "other.csv"), "rdbDateAndTime=True", "cboDateLabel=Date", "cboTimeLabel=Time",
                                    "cboDF_var_0=HDG", "cboDF_Action_0=Keep rows between", "numDF_Min_0=200", "numDF_Max_0=240", "numOutputFreq_s=2",
                                    "var:Lat=False|Lat", "var:Lon=False|Lon", "var:BSP=True|Boatspeed"})
        Dim output As String = Path.Combine(dir, "race_clean.csv")

        Dim job As New ExportJob(config, log, output, Nothing)
        job.Start()
        ' Start runs the job on Worker. Join waits for it to end before the error message and
        ' output are checked.
        job.Worker.Join()
        Assert.Equal("", job.ErrorMessage)
        Application.DoEvents()
        Assert.Equal(New String() {"Date,Time,Boatspeed,HDG", "2023-06-01,12:00:00,6.52,228", "2023-06-01,12:00:03,6.60,229", "2023-06-01,12:00:04,6.61,230"},
                     File.ReadAllLines(output))
    End Sub
End Class
