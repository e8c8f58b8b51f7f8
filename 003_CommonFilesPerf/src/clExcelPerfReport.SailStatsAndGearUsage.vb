' Builds Excel workbooks with EPPlus that report sail usage per sail type and overall gear usage,
' saves each to a temporary .xlsx and returns its path, or returns "" with the exception message
' in err. Both report methods switch the thread culture to en-US, write cells by advancing a
' running column counter that GetColChar turns into a letter, report progress through eh, and
' restore the culture in Finally. The sail report merges per-period clSailStats entries into one
' cumulated record per sail and asks GetHoursReefed for mainsail reefing time. The three helper
' functions each sum TotalFlightHours over the SailStats entries that match a sail name and one
' extra condition.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports CommonFilesPerf.PerformanceObjects
Imports OfficeOpenXml
Imports OfficeOpenXml.Style
Imports CommonFilesUtil
Imports CommonFilesUtil.JalneRel.Misc


Partial Public Class clExcelPerfReport

    ''' <summary>
    ''' Writes one section per sail type that has sails in SailList: a type title row, a header row
    ''' whose columns depend on the sail group and bHasXoInfo, then one row per sail with at least a
    ''' minute of flight time, and a blank row before the next section.
    ''' </summary>
    Public Function CreateSailStatsReport(BoatName As String, dtDateFrom As System.DateTime, dtDateTo As System.DateTime, SailStats() As clSailStats, SailList As PerformanceObjects.clSailList, SailTypes() As clSailType, bHasXoInfo As Boolean, ByRef err As String) As String
        ' r is shared by all sections, so each section starts below the previous one; c is a
        ' 1-based column index that is reset at the start of every row.
        Dim s As Integer, c As Integer, r As Integer
        Dim nCols As Integer
        Dim sTmpFile As String
        Dim dtSails() As clSail
        eh.SetProgressBarValue(0)
        Dim package As ExcelPackage
        ' Captured before Try so that Finally can restore it whether the report succeeds or fails.
        Dim prevCulture As System.Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture
        Try
            err = ""
            ' Fixes month abbreviations in the dd-MMM-yy strings until the call returns.
            System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
            sTmpFile = modUtilities.GetTmpFile(".xlsx")

            package = New ExcelPackage

            ' Set workbook properties And add a default sheet In it
            Dim wb As ExcelWorkbook = package.Workbook
            ' Dates are compared as day strings, so a range that ends on the same calendar day as
            ' it starts shows only the start date; otherwise the title reads "<boat> Sail Usage
            ' Report <from> to <to>".
            wb.Properties.Title = BoatName & " Sail Usage Report " & Format(dtDateFrom, "dd-MMM-yy") & IIf(dtDateFrom.ToString("dd-MMM-yy") <> dtDateTo.ToString("dd-MMM-yy"), " to " & dtDateTo.ToString("dd-MMM-yy"), "")

            Dim ws As ExcelWorksheet = wb.Worksheets.Add("Boat Usage Report")
            ws.Cells("A" & 1).Value = wb.Properties.Title
            ' Styles the whole of column A, not only the title cell.
            ws.Cells("A:A").Style.Font.Bold = True
            ws.Cells("A:A").Style.Font.Size = 14
            ' Row 1 holds the title and row 2 stays blank, so the first section begins on row 3.
            r = 3
            For s = 0 To UBound(SailTypes)
                ' A type with no sails (Nothing) gets no section and no progress message, and it
                ' leaves r unchanged.
                dtSails = SailList.GetSailsOfType(SailTypes(s).Name)
                If Not IsNothing(dtSails) Then
                    eh.Message("Processing sail statistics for " & SailTypes(s).Name & ": " & s + 1 & " of " & SailTypes.Length & "", clErrorHandling.MessageTypeEnum.Progress)
                    ' Progress counts sail types, e.g. the 2nd of 4 types gives CInt(100 * 2 / 4)
                    ' = 50.
                    eh.SetProgressBarValue(CInt(100 * (s + 1) / SailTypes.Length))
                    ws.Cells(r & ":" & r).Style.Font.Bold = True
                    ws.Cells(r & ":" & r).Style.Font.Size = 12
                    c = 1 ' Use the first row as titles
                    ws.Cells(GetColChar(c) & r).Value = SailTypes(s).Name
                    r = r + 1
                    ws.Cells(GetColChar(c) & r).Value = "Sail Name"
                    c = c + 1
                    ws.Cells(GetColChar(c) & r).Value = "Count"
                    c = c + 1
                    ws.Cells(GetColChar(c) & r).Value = "Tacks"
                    c = c + 1
                    ws.Cells(GetColChar(c) & r).Value = "Jibes"
                    c = c + 1
                    ws.Cells(GetColChar(c) & r).Value = "Total Sailing (Hrs)"
                    c = c + 1
                    ws.Cells(GetColChar(c) & r).Value = "Port Tack (Hrs)"
                    c = c + 1
                    ws.Cells(GetColChar(c) & r).Value = "Stbd Tack (Hrs)"
                    c = c + 1
                    ' Column layout: seven base columns, a staysail column for headsails, three
                    ' distance columns, Hours Reefed for mainsails, three crossover columns for
                    ' non-mainsails when bHasXoInfo is set, then Last Hoist time; a mainsail
                    ' therefore has 12 columns and a headsail with crossover info has 15.
                    If SailTypes(s).Group = SailGroupEnum.Headsail Then
                        ws.Cells(GetColChar(c) & r).Value = "As Staysail (Hrs)"
                        c = c + 1
                    End If
                    ws.Cells(GetColChar(c) & r).Value = "Total Sailing (NM)"
                    c = c + 1
                    ws.Cells(GetColChar(c) & r).Value = "Port Tack (NM)"
                    c = c + 1
                    ws.Cells(GetColChar(c) & r).Value = "Stbd Tack (NM)"
                    c = c + 1
                    If SailTypes(s).Group = SailGroupEnum.Mainsail Then
                        ws.Cells(GetColChar(c) & r).Value = "Hours Reefed"
                        c = c + 1
                    End If
                    If SailTypes(s).Group <> SailGroupEnum.Mainsail And bHasXoInfo Then
                        ws.Cells(GetColChar(c) & r).Value = "Hrs below TWS " & "x" & "-"
                        c = c + 1
                        ws.Cells(GetColChar(c) & r).Value = "Hrs above TWS " & "x" & "-"
                        c = c + 1
                        ws.Cells(GetColChar(c) & r).Value = "Reference Sails"
                        c = c + 1
                    End If
                    ws.Cells(GetColChar(c) & r).Value = "Last Hoist time"
                    c = c + 1
                    ' c is now one past the last header column (13 for a mainsail), and nCols is
                    ' overwritten by every section, so after the loop it holds the value from the
                    ' last processed type.
                    nCols = c

                    ws.Cells(r & ":" & r).Style.Font.Bold = True
                    ws.Cells(r & ":" & r).Style.Font.Size = 10
                    ' The range ends at column c, which is one column past the last header.
                    ws.Cells("A" & r & ":" & GetColChar(c) & r).Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                    r = r + 1 ' Inc row

                    For i As Integer = 0 To UBound(dtSails)
                        ' Replaces the sail's Stats with totals cumulated over every SailStats
                        ' entry for this sail name; the rows below read only this merged record,
                        ' except for reefed hours.
                        dtSails(i).Stats = dtSails(i).Stats.ComputeCumulatedStatsPerSail(dtSails(i).SailName, SailStats)
                        If Not IsNothing(dtSails(i).Stats) Then
                            ' Sails with less than one minute (1/60 h, about 0.0167 h) of flight
                            ' are left out, e.g. a sail flown for 0.01 h (36 s) gets no row.
                            If dtSails(i).Stats.TotalFlightHours >= 1 / 60 Then
                                ' Values must follow the header order and the same group
                                ' conditions, or they would sit under the wrong headings.
                                c = 1
                                ws.Cells(GetColChar(c) & r).Value = dtSails(i).SailName
                                c = c + 1
                                ws.Cells(GetColChar(c) & r).Value = dtSails(i).Stats.HoistCount
                                c = c + 1
                                ws.Cells(GetColChar(c) & r).Value = dtSails(i).Stats.Tacks
                                c = c + 1
                                ws.Cells(GetColChar(c) & r).Value = dtSails(i).Stats.Jibes
                                c = c + 1

                                ' Hours and distances are rounded to two decimals before they are
                                ' written.
                                ws.Cells(GetColChar(c) & r).Value = MathRound(dtSails(i).Stats.TotalFlightHours, 2)
                                c = c + 1
                                ws.Cells(GetColChar(c) & r).Value = MathRound(dtSails(i).Stats.FlightHoursPort, 2)
                                c = c + 1
                                ws.Cells(GetColChar(c) & r).Value = MathRound(dtSails(i).Stats.FlightHoursStbd, 2)
                                c = c + 1
                                If SailTypes(s).Group = SailGroupEnum.Headsail Then
                                    ws.Cells(GetColChar(c) & r).Value = MathRound(dtSails(i).Stats.FlightHoursAsStaysail, 2)
                                    c = c + 1
                                End If

                                ws.Cells(GetColChar(c) & r).Value = MathRound(dtSails(i).Stats.DistanceNM, 2)
                                c = c + 1
                                ws.Cells(GetColChar(c) & r).Value = MathRound(dtSails(i).Stats.DistanceNMPort, 2)
                                c = c + 1
                                ws.Cells(GetColChar(c) & r).Value = MathRound(dtSails(i).Stats.DistanceNMStbd, 2)
                                c = c + 1
                                If SailTypes(s).Group = SailGroupEnum.Mainsail Then
                                    ' Reefed hours come from the raw per-period entries with Reef
                                    ' > 0, not from the cumulated record.
                                    ws.Cells(GetColChar(c) & r).Value = MathRound(GetHoursReefed(dtSails(i).SailName, SailStats), 2)
                                    c = c + 1
                                End If
                                If SailTypes(s).Group <> SailGroupEnum.Mainsail And bHasXoInfo Then
                                    ' Without a reference crossover sail, the below and above
                                    ' columns are skipped and left blank, and "No reference sail"
                                    ' goes into the Reference Sails column, so the columns after
                                    ' it stay aligned.
                                    If dtSails(i).Stats.RefCrossoverSail <> "" Then
                                        ws.Cells(GetColChar(c) & r).Value = MathRound(dtSails(i).Stats.FlightHoursBelowTwsRange, 2)
                                        c = c + 1
                                        ws.Cells(GetColChar(c) & r).Value = MathRound(dtSails(i).Stats.FlightHoursAboveTwsRange, 2)
                                        c = c + 1
                                        ws.Cells(GetColChar(c) & r).Value = dtSails(i).Stats.RefCrossoverSail
                                        c = c + 1
                                    Else
                                        c = c + 2
                                        ws.Cells(GetColChar(c) & r).Value = "No reference sail"
                                        c = c + 1
                                    End If
                                End If
                                ' The literal is the default DateTime value, which marks a sail
                                ' with no recorded hoist; the cell stays blank, but c still
                                ' advances below.
                                If dtSails(i).Stats.LastTimeUp <> #12:00:00 AM# Then
                                    ws.Cells(GetColChar(c) & r).Value = dtSails(i).Stats.LastTimeUp.ToString("yyyy-MM-dd HH:mm")
                                End If
                                c = c + 1

                                ws.Cells("A" & r & ":" & GetColChar(c) & r).Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                                r = r + 1
                            End If
                        End If
                    Next
                    ' Leaves one blank row between sections.
                    r = r + 1
                End If
            Next
            ' Resets the progress bar after all types are done.
            eh.SetProgressBarValue(0, 100)

            ' Column A and the two columns after it are not auto-fitted; fitting runs from column
            ' D to one past nCols.
            For c = 4 To nCols + 1
                ws.Column(c).AutoFit()
            Next

            ' Save the excel package
            package.SaveAs(New IO.FileInfo(sTmpFile))
            ' The saved file at sTmpFile is what the caller receives; the package itself is no
            ' longer needed.
            package.Dispose()

            ' Return file path

            Return sTmpFile
        Catch ex As Exception
            ' package is Nothing when the failure happened before it was created, such as in
            ' GetTmpFile.
            If Not IsNothing(package) Then package.Dispose()
            err = ex.Message
            Return ""
        Finally
            System.Threading.Thread.CurrentThread.CurrentCulture = prevCulture
        End Try
    End Function

    ''' <summary>
    ''' Writes a single sheet: a title, then one column per date range showing its start day (row 2)
    ''' and its duration in minutes (row 3), then a header row 5 and a single row 6 of totals from
    ''' GearStats. dtDateTo is read by the same index as dtDateFrom, so it needs at least as many
    ''' entries.
    ''' </summary>
    Public Function CreateGearUsageReport(BoatName As String, dtDateFrom As List(Of System.DateTime), dtDateTo As List(Of System.DateTime), GearStats As clSailStats, bMSSQL As Boolean, ByRef err As String) As String
        Dim s As Integer, i As Integer, c As Integer

        Dim sTmpFile As String
        eh.SetProgressBarValue(0)

        Dim prevCulture As System.Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture
        ' Set before Try, but the Finally below still restores it when the Try body throws.
        System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
        Dim package As ExcelPackage
        Try
            err = ""
            sTmpFile = modUtilities.GetTmpFile(".xlsx")

            package = New ExcelPackage
            ' Set workbook properties And add a default sheet In it
            Dim wb As ExcelWorkbook = package.Workbook
            wb.Properties.Title = BoatName & " Hull Values Coming In"

            Dim ws As ExcelWorksheet = wb.Worksheets.Add("Event List")
            ws.Cells("A" & 1).Value = BoatName & " Hull Values Coming In"
            ws.Cells("A:A").Style.Font.Bold = True
            ws.Cells("A:A").Style.Font.Size = 14
            ws.Cells("A" & 2).Value = "Date Range"
            ws.Cells("A" & 3).Value = "Duration (min)"
            For i = 0 To dtDateFrom.Count - 1
                ' Range i goes to column i + 2, so the first range lands in column B, next to the
                ' labels in column A.
                ws.Cells(GetColChar(i + 2) & 2).Value = "From " & dtDateFrom(i).ToString("dd-MMM-yy")
                ' DateDiff by minute counts the minute boundaries crossed, e.g. 10:00 to 11:30
                ' gives 90.
                ws.Cells(GetColChar(i + 2) & 3).Value = DateDiff(DateInterval.Minute, dtDateFrom(i), dtDateTo(i))
            Next


            Dim r As Integer = 5
            ws.Cells(r & ":" & r).Style.Font.Bold = True
            ws.Cells(r & ":" & r).Style.Font.Size = 10
            c = 1
            ws.Cells(GetColChar(c) & r).Value = "Tacks"
            c = c + 1
            ws.Cells(GetColChar(c) & r).Value = "Jibes"
            c = c + 1
            ws.Cells(GetColChar(c) & r).Value = "Total Sailing (Hrs)"
            c = c + 1
            ws.Cells(GetColChar(c) & r).Value = "Port Tack (Hrs)"
            c = c + 1
            ws.Cells(GetColChar(c) & r).Value = "Stbd Tack (Hrs)"
            c = c + 1
            ws.Cells(GetColChar(c) & r).Value = "Total Sailing (NM)"
            c = c + 1
            ws.Cells(GetColChar(c) & r).Value = "Port Tack (NM)"
            c = c + 1
            ws.Cells(GetColChar(c) & r).Value = "Stbd Tack (NM)"
            c = c + 1
            ' Eight headers occupy columns A to H, so nCols is 9.
            Dim nCols As Integer = c
            r = r + 1
            c = 1
            ws.Cells(GetColChar(c) & r).Value = GearStats.Tacks
            c = c + 1
            ws.Cells(GetColChar(c) & r).Value = GearStats.Jibes
            c = c + 1
            ' System.Math.Round defaults to rounding half to even, so 1.125 becomes 1.12.
            ws.Cells(GetColChar(c) & r).Value = System.Math.Round(GearStats.TotalFlightHours, 2)
            c = c + 1
            ws.Cells(GetColChar(c) & r).Value = System.Math.Round(GearStats.FlightHoursPort, 2)
            c = c + 1
            ws.Cells(GetColChar(c) & r).Value = System.Math.Round(GearStats.FlightHoursStbd, 2)
            c = c + 1
            ws.Cells(GetColChar(c) & r).Value = System.Math.Round(GearStats.DistanceNM, 2)
            c = c + 1
            ws.Cells(GetColChar(c) & r).Value = System.Math.Round(GearStats.DistanceNMPort, 2)
            c = c + 1
            ws.Cells(GetColChar(c) & r).Value = System.Math.Round(GearStats.DistanceNMStbd, 2)
            c = c + 1
            r = r + 1

            ' Auto-fits columns D through I (4 to 9); A to C keep their widths.
            For c = 4 To nCols
                ws.Column(c).AutoFit()
            Next

            ' Save the excel package
            package.SaveAs(New IO.FileInfo(sTmpFile))
            package.Dispose()

            ' Return file path
            Return sTmpFile
        Catch ex As Exception
            If Not IsNothing(package) Then package.Dispose()

            err = ex.Message
            Return ""
        Finally
            System.Threading.Thread.CurrentThread.CurrentCulture = prevCulture
        End Try

    End Function
    ''' <summary>
    ''' Sums TotalFlightHours over the entries for SailName whose avgTWS lies in the closed range
    ''' TWSMin to TWSMax, e.g. entries at TWS 8, 12 and 15 with range 10 to 15 count the last two.
    ''' It returns 0 when SailStats is Nothing or when any exception is raised.
    ''' </summary>
    Public Function GetHoursInWindRange(SailName As String, SailStats() As clSailStats, TWSMin As Double, TWSMax As Double) As Double
        ' Nothing assigned to a Double gives 0, so the sum starts at zero.
        Dim fTotalFlightHours As Double = Nothing
        Dim sqlComm As New SqlCommand
        Try
            If IsNothing(SailStats) Then
                Return 0
            Else
                Dim i As Integer
                For i = 0 To UBound(SailStats)
                    If SailStats(i).SailName = SailName AndAlso (SailStats(i).avgTWS >= TWSMin And SailStats(i).avgTWS <= TWSMax) Then
                        fTotalFlightHours = fTotalFlightHours + SailStats(i).TotalFlightHours
                    End If
                Next
                Return fTotalFlightHours
            End If

        Catch ex As Exception
            Return 0
        End Try

    End Function
    ''' <summary>
    ''' Sums TotalFlightHours over the entries for SailName with Reef above zero; it returns 0 for a
    ''' Nothing array, when nothing matches, or on any exception. CreateSailStatsReport uses it for
    ''' the Hours Reefed column of mainsails.
    ''' </summary>
    Public Function GetHoursReefed(SailName As String, SailStats() As clSailStats) As Double
        Dim fTotalFlightHours As Double = Nothing
        Dim sqlComm As New SqlCommand
        Try
            If IsNothing(SailStats) Then
                Return 0
            Else
                Dim i As Integer
                For i = 0 To UBound(SailStats)
                    If SailStats(i).SailName = SailName AndAlso SailStats(i).Reef > 0 Then
                        fTotalFlightHours = fTotalFlightHours + SailStats(i).TotalFlightHours
                    End If
                Next

                Return fTotalFlightHours
            End If
        Catch ex As Exception
            Return 0
        End Try

    End Function
    ''' <summary>
    ''' Sums TotalFlightHours over the entries for SailName that are flagged IsStaysail; it returns
    ''' 0 for a Nothing array, when nothing matches, or on any exception.
    ''' </summary>
    Public Function GetHoursAsStaySail(SailName As String, SailStats() As clSailStats) As Double
        Dim fTotalFlightHours As Double = Nothing
        Dim sqlComm As New SqlCommand
        Try
            If IsNothing(SailStats) Then
                Return 0
            Else
                Dim i As Integer
                For i = 0 To UBound(SailStats)
                    If SailStats(i).SailName = SailName AndAlso SailStats(i).IsStaysail Then
                        fTotalFlightHours = fTotalFlightHours + SailStats(i).TotalFlightHours
                    End If
                Next

                Return fTotalFlightHours
            End If
        Catch ex As Exception
            Return 0
        End Try

    End Function


End Class
