' Writes one table of phases onto an EPPlus worksheet and returns the next free row, so a caller
' can stack several tables on one sheet. The method first works out the column layout from the
' report options. It keeps four parallel arrays indexed by 0-based column: header text, title key,
' statistic type and target flag. It then writes a styled header row and gives each phase row its
' colours and conditional blanking before passing it to WriteSinglePhaseData. Afterwards it
' patches single cells, draws borders, can add group statistics formulas, and sets time formats
' and the title. It also changes the thread culture, the workbook's named styles and the shared
' progress bar.
Imports OfficeOpenXml
Imports OfficeOpenXml.Style
Imports CommonFilesPerf.PerformanceObjects
Imports System.Threading
Imports System.Drawing.Color
Imports CommonFilesPerf.CellFormatter
Imports OfficeOpenXml.Style.XmlAccess
Imports CommonFilesUtil

Partial Public Class clExcelPerfReport

    Partial Public Class clCreatePhasesReport_Thread

        ''' <summary>
        ''' Layout on the sheet: the title goes in row iRow, headers in iRow + 1, one row per phase
        ''' from iRow + 2, and optional statistics rows after the data. The return value is two rows
        ''' past the last written row, or two rows past the placeholder message when phases is
        ''' Nothing. The bShowGroupStats argument is not read; group statistics follow
        ''' opts.bShowGroupStatistics.
        ''' </summary>
        Friend Function WritePhaseReportVariables_v2(ByVal oSheet As ExcelWorksheet, ByVal phases() As clPhase,
                                                      ByVal iRow As Integer, ByVal sSheetTitle As String,
                                                      ByVal opts As clPhaseReportOptions,
                                                      ByVal bUpdateProgressBar As Boolean,
                                                      ByVal bShowGroupStats As Boolean) As Integer

            Dim iNextFreeRow As Integer
            Dim iColDuration As Integer = 0
            Dim iColNumTackJibes As Integer = 0

            ' Sets the culture of the current thread from a translated culture name before any
            ' cell is written, so number and date handling below uses that culture. The setting
            ' stays on this thread after the function returns.
            Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo(gcTranslation.gc(175468))

            ' Set up temp vars to use for each row of data
            '  Number of cols will depend on how many variables were selected for the report
            Dim arrData(((opts.arrVariables.Count * 4) + 50)) As String   ' Column headers
            ' arrData, arrTitles, arrStatsType and arrIsTarget share one upper bound, so one
            ' column index addresses all four. Each variable can take up to four columns (average,
            ' min, max, std dev), plus room for the fixed columns. With 3 variables the bound is
            ' 3*4+50 = 62, giving 63 slots. They are trimmed to the real column count once the
            ' layout is known.
            Dim arrTitles(UBound(arrData)) As String   ' column titles (as shown on the report, rather than the column headers (as worked with in code))
            Dim arrStatsType(UBound(arrData)) As StatsTypeEnum ' Type of value to be reported - Avg, Min, Max, etc
            Dim arrIsTarget(UBound(arrData)) As Boolean

            Dim c As Integer
            Dim iNextFreeCol As Integer
            ' Holds -1 until a start or end time column is added; the time number format at the
            ' end is applied only when it is 0 or more.
            Dim iColTimeStamp As Integer = -1

            ' Holds the leg labels already written in a race-leg report, so only the first row of
            ' each leg keeps its duration and tack/jibe count.
            Dim dcLegs As New List(Of String)

            ' Default all columns as showing Average values
            For c = 0 To UBound(arrStatsType)
                arrStatsType(c) = StatsTypeEnum.Value
            Next

            ' This is one flag for the whole report. Once any variable asks for min, max or std
            ' dev, every numeric variable takes the multi-column branch below, where DontShowAvg
            ' can drop its average column. When the flag is False, each numeric variable gets
            ' exactly one column.
            Dim bAnyStatsTypesOtherThanAverageSelected As Boolean = False
            If Not IsNothing(opts.arrVariables) Then

                'Check whether any of the variables have one of the Min, Max, StdDev options turned on
                For c = 0 To opts.arrVariables.Count - 1
                    ' Stops at the first variable with any extra statistic turned on; the rest
                    ' need not be checked.
                    If opts.ShowMin(opts.arrVariables(c)) OrElse
                        opts.ShowMax(opts.arrVariables(c)) OrElse
                        opts.ShowStdDev(opts.arrVariables(c)) Then
                        bAnyStatsTypesOtherThanAverageSelected = True
                        Exit For
                    End If
                Next

            End If

            ' The progress bar is reset and a status message shown only when the caller asks. The
            ' reset at the end of the method runs either way.
            If bUpdateProgressBar Then
                gErrorHandler.Clear(clErrorHandling.MessageTypeEnum.Information)
                gErrorHandler.SetProgressBarValue(0)
                gErrorHandler.Message(gcTranslation.gc(175905) & sSheetTitle & gcTranslation.gc(175924),
                                      clErrorHandling.MessageTypeEnum.Information)
            End If

            ' iNextFreeCol is the 0-based index of the next column to lay out. Each optional block
            ' writes at this index and then increments it, so column order follows the order of
            ' these blocks.
            iNextFreeCol = 0

            ' Sort out column headers
            Dim iColNumberForComments As Integer = -1

            ' Stays -1 when there is no leg column. The leg column goes first in a race-leg report
            ' and after the phase name otherwise; both places record its index here for colouring.
            Dim iPhase_LegNameCol As Integer = -1
            If opts.ShowPhaseRaceLeg Then
                If opts.IsRaceLegStatsReport Then
                    ' Add leg name column at start of report for Leg report
                    arrData(iNextFreeCol) = gcTranslation.gc(175968)
                    arrTitles(iNextFreeCol) = gcTranslation.gc(150766)
                    iPhase_LegNameCol = iNextFreeCol
                    iNextFreeCol += 1
                End If
            End If

            If opts.ShowPhaseNumber Then
                arrData(iNextFreeCol) = gcTranslation.gc(175986)
                arrTitles(iNextFreeCol) = gcTranslation.gc(175993)
                iNextFreeCol += 1
            End If

            If opts.ShowBoatname Then
                arrData(iNextFreeCol) = gcTranslation.gc(175959)
                arrTitles(iNextFreeCol) = gcTranslation.gc(2178)
                iNextFreeCol += 1
            End If

            If opts.ShowStartTime Then
                arrData(iNextFreeCol) = gcTranslation.gc(23167)
                ' The header title depends on bMultiDays, matching the date-and-time or time-only
                ' number format applied to the time column at the end.
                arrTitles(iNextFreeCol) = IIf(opts.bMultiDays, gcTranslation.gc(176016), gcTranslation.gc(176055))
                iNextFreeCol += 1

                ' This is taken after the increment, so iColTimeStamp is the 1-based sheet column
                ' of the start time, used with XLNumberToLetter without + 1. For example, index 2 gives column
                ' 3. If end time is also shown it overwrites this, so only the last of the two
                ' gets the time format.
                iColTimeStamp = iNextFreeCol
            End If

            If opts.ShowEndTime Then
                arrData(iNextFreeCol) = gcTranslation.gc(176094)
                arrTitles(iNextFreeCol) = IIf(opts.bMultiDays, gcTranslation.gc(176109), gcTranslation.gc(176146))
                iNextFreeCol += 1

                iColTimeStamp = iNextFreeCol
            End If

            If opts.ShowDuration Then
                arrData(iNextFreeCol) = gcTranslation.gc(4015)
                arrTitles(iNextFreeCol) = gcTranslation.gc(176183)
                ' Unlike iColTimeStamp, this is recorded before the increment, so it is a 0-based
                ' index and is used with + 1 when blanking cells. It keeps its default 0 when the
                ' column is off, so it is read only when ShowDuration is on.
                iColDuration = iNextFreeCol
                iNextFreeCol += 1
            End If

            If opts.ShowNumTackJibes Then
                arrData(iNextFreeCol) = gcTranslation.gc(176220)
                arrTitles(iNextFreeCol) = gcTranslation.gc(176233)
                ' A 0-based index, recorded before the increment like iColDuration, and read only
                ' when ShowNumTackJibes is on.
                iColNumTackJibes = iNextFreeCol
                iNextFreeCol += 1
            End If

            If opts.ShowPhaseType Then
                arrData(iNextFreeCol) = gcTranslation.gc(27329)
                arrTitles(iNextFreeCol) = gcTranslation.gc(176258)
                iNextFreeCol += 1
            End If

            If opts.ShowPhaseSubject Then
                arrData(iNextFreeCol) = gcTranslation.gc(176289)
                arrTitles(iNextFreeCol) = gcTranslation.gc(4324)
                iNextFreeCol += 1
            End If

            If opts.ShowPhaseRating Then
                arrData(iNextFreeCol) = gcTranslation.gc(176304)
                arrTitles(iNextFreeCol) = gcTranslation.gc(4347)
                iNextFreeCol += 1
            End If

            If opts.ShowPhaseComments Then
                arrData(iNextFreeCol) = gcTranslation.gc(4684)
                arrTitles(iNextFreeCol) = gcTranslation.gc(4684)
                iNextFreeCol += 1

                ' This is taken after the increment, so iColNumberForComments is the 1-based sheet
                ' column of the comments, used directly with XLNumberToLetter and oSheet.Column. A value above
                ' 0 means the comments column exists.
                iColNumberForComments = iNextFreeCol
            End If

            If opts.ShowPhaseName Then
                ' arrTitles holds the key used to look up colours and conditional display rules
                ' for the column; arrData holds the text shown in the header cell.
                arrData(iNextFreeCol) = gcTranslation.gc(176317)
                arrTitles(iNextFreeCol) = gcTranslation.gc(4006)

                iNextFreeCol += 1
            End If

            If opts.ShowPhaseRaceLeg Then
                ' The non-leg report puts the leg column here, after the phase name; a race-leg
                ' report already placed it first.
                If Not opts.IsRaceLegStatsReport Then
                    arrData(iNextFreeCol) = gcTranslation.gc(175968)
                    arrTitles(iNextFreeCol) = gcTranslation.gc(150766)
                    iPhase_LegNameCol = iNextFreeCol
                    iNextFreeCol += 1
                End If
            End If

            ' A 0-based index, or -1 when sails are not shown. It selects the cell colour and is
            ' used with + 1 when the sails label is rewritten after each row.
            Dim iColNumber_SailsUp As Integer = -1

            If opts.ShowSailsUp Then
                arrData(iNextFreeCol) = gcTranslation.gc(47826)
                arrTitles(iNextFreeCol) = gcTranslation.gc(176336)
                iColNumber_SailsUp = iNextFreeCol
                iNextFreeCol += 1

                ' The extra sail column exists only together with the sails-up column.
                If opts.ShowXOSail Then
                    arrData(iNextFreeCol) = gcTranslation.gc(176361)
                    arrTitles(iNextFreeCol) = gcTranslation.gc(176374)
                    iNextFreeCol += 1
                End If
            End If

            ' For each of following cols, need to include colour coding - port/stbd/mode/tj
            Dim iPhaseTackCol As Integer = -1
            Dim iSailingModeCol As Integer = -1

            ' In a race-leg report the tack column appears only when port and starboard are split.
            ' Without the split only the mode column is added, under a different title. Other
            ' reports always get both. A column that is not added keeps index -1, which turns off
            ' its colouring below.
            If opts.ShowPhaseTackAndMode Then

                If opts.IsRaceLegStatsReport Then

                    If opts.RaceLegsReport_SplitPortStbd Then
                        arrData(iNextFreeCol) = gcTranslation.gc(47499)
                        arrTitles(iNextFreeCol) = gcTranslation.gc(150871)
                        iPhaseTackCol = iNextFreeCol
                        iNextFreeCol += 1

                        arrData(iNextFreeCol) = gcTranslation.gc(175977)
                        arrTitles(iNextFreeCol) = gcTranslation.gc(150550)
                        iSailingModeCol = iNextFreeCol
                        iNextFreeCol += 1
                    Else
                        arrData(iNextFreeCol) = gcTranslation.gc(175977)
                        arrTitles(iNextFreeCol) = gcTranslation.gc(150583)
                        iSailingModeCol = iNextFreeCol
                        iNextFreeCol += 1
                    End If
                Else
                    arrData(iNextFreeCol) = gcTranslation.gc(47499)
                    arrTitles(iNextFreeCol) = gcTranslation.gc(150871)
                    iPhaseTackCol = iNextFreeCol
                    iNextFreeCol += 1

                    arrData(iNextFreeCol) = gcTranslation.gc(175977)
                    arrTitles(iNextFreeCol) = gcTranslation.gc(150550)
                    iSailingModeCol = iNextFreeCol
                    iNextFreeCol += 1
                End If

            End If

            Dim iTwaTwsBinCol As Integer = -1
            Dim iTackJibeBinCol As Integer = -1

            If opts.ShowTwaTwsBin Then
                ' The two bin columns are placed in the order the phases are sorted by: the
                ' TWA/TWS bin comes first when sorting by it, otherwise the tack/jibe bin comes
                ' first.
                If opts.SortPhasesBy = PhasesSortByEnum.Twa_Tws Then
                    arrData(iNextFreeCol) = gcTranslation.gc(176411) & IIf(opts.bDisplayUnits, gcTranslation.gc(176424), "")  'TWA bin
                    arrTitles(iNextFreeCol) = gcTranslation.gc(4639)
                    iTwaTwsBinCol = iNextFreeCol
                    iNextFreeCol += 1

                    arrData(iNextFreeCol) = gcTranslation.gc(47615) & IIf(opts.bDisplayUnits, gcTranslation.gc(176433), "")
                    arrTitles(iNextFreeCol) = gcTranslation.gc(4624)
                    iTackJibeBinCol = iNextFreeCol
                    iNextFreeCol += 1
                Else
                    arrData(iNextFreeCol) = gcTranslation.gc(47615) & IIf(opts.bDisplayUnits, gcTranslation.gc(176433), "")
                    arrTitles(iNextFreeCol) = gcTranslation.gc(4624)
                    iTackJibeBinCol = iNextFreeCol
                    iNextFreeCol += 1

                    arrData(iNextFreeCol) = gcTranslation.gc(176411) & IIf(opts.bDisplayUnits, gcTranslation.gc(176424), "")  'TWA bin
                    arrTitles(iNextFreeCol) = gcTranslation.gc(4639)
                    iTwaTwsBinCol = iNextFreeCol
                    iNextFreeCol += 1
                End If
            End If

            ' Targets
            '    Review variables requested for display -skip any Targets records then add at the end

            Dim arrValueLabels() As String = {gcTranslation.gc(4654), gcTranslation.gc(176444), gcTranslation.gc(154486), gcTranslation.gc(62263)}
            ' These three arrays run in parallel with arrValueLabels. Index i of each gives the
            ' header text and decimals text for the variable equal to arrValueLabels(i).
            Dim arrAvgLabels() As String = {gcTranslation.gc(176461), gcTranslation.gc(176474), gcTranslation.gc(176487), gcTranslation.gc(62263)}
            Dim arrDecimals() As String = {gcTranslation.gc(141397), gcTranslation.gc(141397), gcTranslation.gc(64802), gcTranslation.gc(68709)}

            ' If DisplayUnits, need to refer to units for each variable

            For c = 0 To opts.arrVariables.Count - 1

                ' A variable whose name matches one of the value labels gets one column with no
                ' statistics. It bypasses PerfVars entirely. For example, a variable equal to
                ' arrValueLabels(1) takes header arrAvgLabels(1), and with units on also
                ' arrDecimals(1).
                If arrValueLabels.Contains(opts.arrVariables(c)) Then

                    arrData(iNextFreeCol) = arrAvgLabels(Array.IndexOf(arrValueLabels, opts.arrVariables(c)))

                    If opts.bDisplayUnits Then
                        ' Appending the units text is optional decoration; a failure leaves the
                        ' plain header in place.
                        Try
                            arrData(iNextFreeCol) = arrData(iNextFreeCol) & gcTranslation.gc(118584) & arrDecimals(Array.IndexOf(arrValueLabels, opts.arrVariables(c))) & gcTranslation.gc(971)
                        Catch ex As Exception

                        End Try
                    End If

                    arrTitles(iNextFreeCol) = opts.arrVariables(c)
                    iNextFreeCol += 1

                Else

                    ' PerfVars is read at the same position c as arrVariables, so the two lists
                    ' must stay aligned. A Nothing entry, or a variable that is neither numeric
                    ' nor text, adds no column.
                    Dim pv As clPerfVariable = opts.PerfVars(c)

                    If Not IsNothing(pv) Then

                        If pv.IsNumeric Or pv.IsTextValue Then

                            '   If Numeric, add Avg, Min, Max and StdDev
                            If Not pv.IsTextValue AndAlso bAnyStatsTypesOtherThanAverageSelected Then
                                ' This marks only the column at the current index: the average
                                ' column, or the first shown of min/max/std dev when the average
                                ' is hidden. Later statistic columns of the same variable stay
                                ' unflagged, so only that one header turns red.
                                arrIsTarget(iNextFreeCol) = opts.IsTarget(pv.Name)   ' Is this  a target variable

                                If Not opts.DontShowAvg(pv.Name) Then
                                    ' The default indexer on opts returns the display text for a
                                    ' variable name, which is used as the header.
                                    arrData(iNextFreeCol) = opts(pv.Name)

                                    If opts.bDisplayUnits Then
                                        Try
                                            Select Case pv.Units
                                                Case ""
                                                Case Else
                                                    arrData(iNextFreeCol) = arrData(iNextFreeCol) & gcTranslation.gc(118584) & pv.Units & gcTranslation.gc(971)
                                            End Select
                                        Catch ex As Exception

                                        End Try
                                    End If

                                    arrTitles(iNextFreeCol) = pv.Name
                                    arrStatsType(iNextFreeCol) = StatsTypeEnum.Value
                                    iNextFreeCol += 1
                                End If

                                If opts.ShowMin(pv.Name) Then
                                    If opts.DontShowAvg(pv.Name) Then
                                        ' With the average hidden, the min column carries the
                                        ' variable's own text and gets a suffix unless that text
                                        ' already contains a marker (compared in lower case). This
                                        ' avoids a doubled suffix.
                                        arrData(iNextFreeCol) = opts(pv.Name) & IIf(opts(pv.Name).ToLower.Contains(gcTranslation.gc(62901)), "", gcTranslation.gc(176520))
                                    Else
                                        ' With the average shown, the min column gets a generic
                                        ' header. The border loop after the data compares against
                                        ' this exact text to skip the column's left border, so it
                                        ' stays grouped with its average.
                                        arrData(iNextFreeCol) = gcTranslation.gc(64282)
                                    End If
                                    arrTitles(iNextFreeCol) = pv.Name
                                    arrStatsType(iNextFreeCol) = StatsTypeEnum.Min
                                    iNextFreeCol += 1
                                End If

                                If opts.ShowMax(pv.Name) Then
                                    If opts.DontShowAvg(pv.Name) Then
                                        ' Same rule as the min header, with its own marker and
                                        ' suffix.
                                        arrData(iNextFreeCol) = opts(pv.Name) & IIf(opts(pv.Name).ToLower.Contains(gcTranslation.gc(131292)), "", gcTranslation.gc(176533))
                                    Else
                                        arrData(iNextFreeCol) = gcTranslation.gc(64289)
                                    End If
                                    arrTitles(iNextFreeCol) = pv.Name
                                    arrStatsType(iNextFreeCol) = StatsTypeEnum.Max
                                    iNextFreeCol += 1
                                End If

                                If opts.ShowStdDev(pv.Name) Then
                                    If opts.DontShowAvg(pv.Name) Then
                                        ' Same rule as the min header, with its own marker and
                                        ' suffix; the generic text in the Else branch is also
                                        ' checked by the border loop.
                                        arrData(iNextFreeCol) = opts(pv.Name) & IIf(opts(pv.Name).ToLower.Contains(gcTranslation.gc(176546)), "", gcTranslation.gc(176553))
                                    Else
                                        arrData(iNextFreeCol) = gcTranslation.gc(176566)
                                    End If
                                    arrTitles(iNextFreeCol) = pv.Name
                                    arrStatsType(iNextFreeCol) = StatsTypeEnum.StdDev
                                    iNextFreeCol += 1
                                End If
                            Else    ' Only want to show single value for cases such as Time, SailName etc

                                ' Falls back to the variable name when opts has no display text
                                ' for it. arrStatsType keeps its default Value here, so the column
                                ' is treated as a plain value.
                                If Not String.IsNullOrEmpty(opts(pv.Name)) Then
                                    arrData(iNextFreeCol) = opts(pv.Name)
                                Else
                                    arrData(iNextFreeCol) = pv.Name
                                End If

                                If opts.bDisplayUnits Then
                                    Try
                                        Select Case pv.Units
                                            Case ""
                                            Case Else
                                                arrData(iNextFreeCol) = arrData(iNextFreeCol) & gcTranslation.gc(118584) & pv.Units & gcTranslation.gc(971)
                                        End Select
                                    Catch ex As Exception

                                    End Try
                                End If
                                arrTitles(iNextFreeCol) = pv.Name
                                iNextFreeCol += 1

                            End If
                        End If
                    End If

                End If

            Next

            ' The workbook may already hold this named style from an earlier sheet, so the loop
            ' looks it up by name. The style is then created only when it is missing, whether or
            ' not the link column is shown.
            Dim bGrafanaLinkStylesAdded As Boolean = False
            If oSheet.Workbook.Styles.NamedStyles.Count > 0 Then
                For Each ns As ExcelNamedStyleXml In oSheet.Workbook.Styles.NamedStyles
                    If ns.Name = gcTranslation.gc(188552) Then
                        bGrafanaLinkStylesAdded = True
                        Exit For
                    End If
                Next
            End If

            If Not bGrafanaLinkStylesAdded Then
                ' The style is only registered in the workbook here; this method does not apply it
                ' to any cell.
                Dim style = oSheet.Workbook.Styles.CreateNamedStyle(gcTranslation.gc(188552))
                style.Style.Font.UnderLine = True
                style.Style.Font.Size = 12
                style.Style.Font.Color.SetColor(Blue)
            End If

            If opts.ShowGrafanaLink Then
                arrData(iNextFreeCol) = gcTranslation.gc(241059)
                arrTitles(iNextFreeCol) = gcTranslation.gc(188480)
                iNextFreeCol += 1
            End If

            ' Set array size accordingly
            iNextFreeCol -= 1
            ' The last increment left iNextFreeCol one past the final column, so after the
            ' decrement it is the last index. For example, 5 columns end at 5, drop to 4, and give
            ' arrays of length 5. From here on arrData.Length is the number of sheet columns in
            ' the table.
            ReDim Preserve arrData(iNextFreeCol), arrTitles(iNextFreeCol), arrStatsType(iNextFreeCol), arrIsTarget(iNextFreeCol)

            Dim iCol As Integer
            ' Holds the fill colour for each column of the current row. It is rebuilt for every
            ' phase and handed to WriteSinglePhaseData.
            Dim bCellColors() As System.Drawing.Color ' Sets cell colours for entire row
            Dim bCellShades() As System.Drawing.Color
            Try

                ' Write variable names as column headers
                Try
                    ' A failure while writing one header cell skips the remaining headers but not
                    ' the styling below.
                    For iCol = 0 To UBound(arrData)
                        ' XLNumberToLetter takes a 1-based column number, so 0-based index iCol maps to iCol +
                        ' 1.
                        oSheet.Cells(XLNumberToLetter(1 + iCol) & CStr(iRow + 1)).Value = arrData(iCol)
                    Next
                Catch ex As Exception

                End Try

                ' Draw frame around column headings
                oSheet.Cells(XLNumberToLetter(1) & CStr(iRow + 1) & gcTranslation.gc(70629) & XLNumberToLetter(arrData.Length) & CStr(iRow + 1)).Style.Fill.PatternType = ExcelFillStyle.Solid
                ' The header row styling spans sheet columns 1 through arrData.Length of row iRow
                ' + 1.
                oSheet.Cells(XLNumberToLetter(1) & CStr(iRow + 1) & gcTranslation.gc(70629) & XLNumberToLetter(arrData.Length) & CStr(iRow + 1)).Style.Fill.BackgroundColor.SetColor(LightGray)
                oSheet.Cells(XLNumberToLetter(1) & CStr(iRow + 1) & gcTranslation.gc(70629) & XLNumberToLetter(arrData.Length) & CStr(iRow + 1)).Style.Font.Bold = True
                For iCol = 0 To UBound(arrData)
                    ' Target-variable headers are shown in red. Only columns flagged during layout
                    ' are affected.
                    If arrIsTarget(iCol) Then
                        oSheet.Cells(XLNumberToLetter(iCol + 1) & CStr(iRow + 1)).Style.Font.Color.SetColor(Red)
                    End If
                Next
                oSheet.Cells(gcTranslation.gc(175735) & CStr(iRow + 1) & gcTranslation.gc(70629) & XLNumberToLetter(arrData.Length) & CStr(iRow + 1)).Style.Border.BorderAround(ExcelBorderStyle.Thick)
                oSheet.Cells(gcTranslation.gc(175735) & CStr(iRow + 1) & gcTranslation.gc(70629) & XLNumberToLetter(arrData.Length) & CStr(iRow + 1)).Style.HorizontalAlignment = ExcelHorizontalAlignment.Center

                ' Data rows start directly under the header row.
                iNextFreeRow = iRow + 2

                ' With no phase array the method writes a placeholder message, the title and the
                ' return value, and stops. For iRow = 1 the headers are in row 2, the message in
                ' row 3, and 5 is returned. Frames, statistics and the final progress reset do not
                ' happen in this case.
                If IsNothing(phases) Then

                    oSheet.Cells(gcTranslation.gc(175735) & CStr(iNextFreeRow)).Value = gcTranslation.gc(176577)

                    oSheet.Cells(XLNumberToLetter(1) & CStr(iRow)).Value = sSheetTitle
                    oSheet.Cells(XLNumberToLetter(1) & CStr(iRow)).Style.Font.Size = 12
                    oSheet.Cells(XLNumberToLetter(1) & CStr(iRow)).Style.Font.Bold = True

                    iNextFreeRow += 2

                    WritePhaseReportVariables_v2 = iNextFreeRow

                    Exit Function
                End If

                Dim arrCellColours() As System.Drawing.Color
                ' These are the two base palettes: transparent for normal rows and gray for
                ' antiphase rows. Each row copies one of them before its own colours are added.
                ReDim arrCellColours(UBound(arrTitles))
                ReDim bCellShades(UBound(arrTitles))

                For c = 0 To UBound(arrTitles)
                    arrCellColours(c) = Transparent
                    bCellShades(c) = Gray
                Next

                Dim sMessage As String
                ' lRow is the 0-based phase index. Sheet row iNextFreeRow moves forward by one per
                ' phase at the end of each pass.
                For lRow = 0 To UBound(phases)
                    If bUpdateProgressBar Then gErrorHandler.SetProgressBarValue(lRow + 1, phases.Length)

                    ' A new array for each row means colours set for one phase cannot carry over
                    ' into the next.
                    ReDim bCellColors(UBound(arrTitles))

                    ' Antiphase rows stay all gray, and the tack, mode, leg and sail colours below
                    ' are not applied to them.
                    If phases(lRow).HasPhaseType(PhaseTypeEnum.Antiphase) Then
                        Array.Copy(bCellShades, bCellColors, bCellShades.Length)
                    Else
                        Array.Copy(arrCellColours, bCellColors, arrCellColours.Length)

                        '   Set cell colours for entire row according to ValueLabel's text colour
                        If Not IsNothing(phases(lRow).dcCellColour) Then
                            If phases(lRow).dcCellColour.Count > 0 Then
                                For c = 0 To UBound(arrTitles)
                                    ' Only plain value columns take a colour from the phase's own
                                    ' colour map, looked up by column title; min, max and std dev
                                    ' columns stay transparent. This loop writes every column, so
                                    ' it runs before the specific column colours that follow and
                                    ' does not override them.
                                    If arrStatsType(c) = StatsTypeEnum.Value Then
                                        If phases(lRow).dcCellColour.ContainsKey(arrTitles(c)) Then
                                            bCellColors(c) = phases(lRow).dcCellColour.Item(arrTitles(c))
                                        Else
                                            bCellColors(c) = Transparent
                                        End If
                                    Else
                                        bCellColors(c) = Transparent
                                    End If
                                Next
                            End If
                        End If

                        '   Set cell colours according to ValueLabel's text colour or Colour Scheme
                        ''  -  Leg name
                        If iPhase_LegNameCol <> -1 Then
                            ' The leg cell is coloured only when the text colour scheme has an
                            ' entry for this phase's leg label; a failure in GetColour leaves the
                            ' earlier colour.
                            If opts.dcColourSchemes_Text.Item(gcTranslation.gc(175890)).HasField(phases(lRow).RaceLegLabel(False)) Then
                                Try
                                    bCellColors(iPhase_LegNameCol) = opts.dcColourSchemes_Text.Item(gcTranslation.gc(175890)).GetColour(phases(lRow).RaceLegLabel(False), False)
                                Catch ex As Exception

                                End Try
                            End If
                        End If

                        ' - Tack column
                        If iPhaseTackCol <> -1 Then
                            ' Port is red and starboard lime; any other tack keeps the colour
                            ' already chosen for that cell.
                            If phases(lRow).PhaseTack = TackEnum.Port Then
                                bCellColors(iPhaseTackCol) = Red
                            ElseIf phases(lRow).PhaseTack = TackEnum.Stbd Then
                                bCellColors(iPhaseTackCol) = Lime
                            End If
                        End If

                        ' - SailingMode column
                        If iSailingModeCol <> -1 Then
                            ' Anything that is neither upwind nor downwind falls to the else
                            ' branch, so reaching and broad reaching share one colour.
                            If phases(lRow).SailingMode = SailingModeEnum.Upwind Then
                                bCellColors(iSailingModeCol) = DodgerBlue
                            ElseIf phases(lRow).SailingMode = SailingModeEnum.Downwind Then
                                bCellColors(iSailingModeCol) = Orange
                            Else    ' Broad reaching or reaching
                                bCellColors(iSailingModeCol) = LightPink
                            End If
                        End If

                        ' - Tack Jibe
                        If iTackJibeBinCol <> -1 Then
                            Try
                                ' The Try covers a missing key or a phase without a colour map,
                                ' leaving the cell as it was.
                                bCellColors(iTackJibeBinCol) = phases(lRow).dcCellColour.Item(gcTranslation.gc(4624))
                            Catch ex As Exception

                            End Try
                        End If

                        ' - Sailing mode - twa/tws bin
                        If iTwaTwsBinCol <> -1 Then
                            ' Uses the same mode-to-colour mapping as the sailing mode column, so
                            ' the two columns agree on each row.
                            If phases(lRow).SailingMode = SailingModeEnum.Upwind Then
                                bCellColors(iTwaTwsBinCol) = DodgerBlue
                            ElseIf phases(lRow).SailingMode = SailingModeEnum.Downwind Then
                                bCellColors(iTwaTwsBinCol) = Orange
                            Else    ' Broad reaching or reaching
                                bCellColors(iTwaTwsBinCol) = LightPink
                            End If
                        End If

                        ' - Sails Up
                        If iColNumber_SailsUp <> -1 Then
                            ' The colour key is built without the mainsail (False), while the
                            ' label written into the cell later uses opts.ShowMainsail. So the key
                            ' and the shown text can differ.
                            Dim sKey = phases(lRow).SailsUp.Label(False, opts.ShowReef, opts.ShowStaysail)
                            Dim cThisColour As System.Drawing.Color
                            Try
                                If opts.dcSailToColour.ContainsKey(sKey) Then
                                    cThisColour = opts.dcSailToColour.Item(sKey)
                                    If Not IsNothing(cThisColour) Then
                                        bCellColors(iColNumber_SailsUp) = cThisColour
                                    End If
                                End If
                            Catch ex As Exception

                            End Try
                        End If
                    End If

                    ' Report Options - Comments cell height fix
                    ' Split comments lines with many "comma characters" into separate lines so text fits in a one column width in the report
                    If opts.ShowPhaseComments AndAlso phases(lRow).Comments <> "" AndAlso iColNumberForComments > 0 Then
                        phases(lRow).Comments = FormatParagraph(phases(lRow).Comments, 40)
                    End If

                    ' The row data starts as a copy of the column titles. A column is blanked for
                    ' this row by replacing its title with an empty string before the row is
                    ' written.
                    Dim arrRowData(UBound(arrTitles)) As String
                    Array.Copy(arrTitles, arrRowData, arrTitles.Length)

                    ' Each column is checked against the rules in this order, and the first match
                    ' blanks it. The reaching rule covers both reaching and broad reaching.
                    If opts.HasConditionalDisplay Then
                        For c = 0 To UBound(arrRowData)
                            If opts.ConditionalDisplay_HidePortTack(arrRowData(c)) AndAlso phases(lRow).PhaseTack = TackEnum.Port Then
                                'Don't show values when tack is port
                                arrRowData(c) = ""
                            ElseIf opts.ConditionalDisplay_HideStbdTack(arrRowData(c)) AndAlso phases(lRow).PhaseTack = TackEnum.Stbd Then
                                'Don't show values when tack is stbd
                                arrRowData(c) = ""
                            ElseIf opts.ConditionalDisplay_HideUpwind(arrRowData(c)) AndAlso phases(lRow).SailingMode = SailingModeEnum.Upwind Then
                                'Don't show values when sailing mode is upwind
                                arrRowData(c) = ""
                            ElseIf opts.ConditionalDisplay_HideDownwind(arrRowData(c)) AndAlso phases(lRow).SailingMode = SailingModeEnum.Downwind Then
                                'Don't show values when sailing mode is downwind
                                arrRowData(c) = ""
                            ElseIf opts.ConditionalDisplay_HideReaching(arrRowData(c)) AndAlso phases(lRow).SailingMode = SailingModeEnum.Reaching Then
                                'Don't show values when sailing mode is reaching
                                arrRowData(c) = ""
                            ElseIf opts.ConditionalDisplay_HideReaching(arrRowData(c)) AndAlso phases(lRow).SailingMode = SailingModeEnum.BroadReaching Then
                                'Don't show values when sailing mode is broadreaching
                                arrRowData(c) = ""
                            End If
                        Next
                    End If

                    ' Cleared before each call, so any warning comes from the current phase only
                    ' and is shown once per row.
                    sMessage = ""
                    ' WriteSinglePhaseData writes the whole row at sheet row iNextFreeRow from the
                    ' prepared titles, statistic types, colours and target flags. The cell fixes
                    ' that follow run after it and overwrite what it wrote.
                    WriteSinglePhaseData(oSheet, phases(lRow), iNextFreeRow, arrData.Length, 0, arrRowData, arrStatsType, bCellColors, arrIsTarget, phases(lRow).Comments, 0, sMessage)
                    If sMessage <> "" Then gErrorHandler.Message(gcTranslation.gc(241074) & sMessage, clErrorHandling.MessageTypeEnum.Warning)

                    ' A missing leg value or a failed lookup falls back to a shared label, so all
                    ' such phases count as one leg. For example, rows with legs A, A, B keep
                    ' duration and tack/jibe count on the first A and on B, and blank them on the
                    ' second A.
                    If opts.IsRaceLegStatsReport Then
                        Dim sLegLabel As String
                        Try
                            sLegLabel = phases(lRow).Value(gcTranslation.gc(150766))
                            If sLegLabel = "" Then
                                sLegLabel = gcTranslation.gc(176610)
                            End If
                        Catch ex As Exception
                            sLegLabel = gcTranslation.gc(176610)
                        End Try

                        If Not (dcLegs.Contains(sLegLabel)) Then
                            dcLegs.Add(sLegLabel)
                        Else
                            'Empty duration and numtackjibe cells
                            If opts.ShowDuration Then oSheet.Cells(XLNumberToLetter(iColDuration + 1) & CStr(iNextFreeRow)).Value = ""
                            If opts.ShowNumTackJibes Then oSheet.Cells(XLNumberToLetter(iColNumTackJibes + 1) & CStr(iNextFreeRow)).Value = ""
                        End If
                        ' The tack/jibe column gets its number format on every race-leg row,
                        ' whether or not its value was blanked.
                        If opts.ShowNumTackJibes Then oSheet.Cells(XLNumberToLetter(iColNumTackJibes + 1) & CStr(iNextFreeRow)).Style.Numberformat.Format = gcTranslation.gc(30389)
                    End If

                    ' Report Options - Comments cell height fix
                    ' Display Comments data in the same cell as text will overflow to the right where there's space and wrapping if there's no space.
                    If opts.ShowPhaseComments AndAlso phases(lRow).Comments <> "" AndAlso iColNumberForComments > 0 Then
                        Try
                            ' Multi-part comments are rebuilt in the cell piece by piece with the
                            ' same separator. The column is widened to the longest piece rather
                            ' than the whole text, because wrapping breaks the text at the
                            ' separators.
                            If phases(lRow).Comments.Contains(gcTranslation.gc(12160)) Then
                                Dim arrstr() As String = Split(phases(lRow).Comments, gcTranslation.gc(12160))
                                Dim nsize As Integer = arrstr(0).Length

                                ' Clears the cell first so the rebuild replaces the text
                                ' WriteSinglePhaseData wrote rather than appending to it.
                                oSheet.Cells(XLNumberToLetter(iColNumberForComments) & CStr(iNextFreeRow)).Value = ""
                                For indx = 0 To UBound(arrstr)
                                    If arrstr(indx).Length > nsize Then
                                        nsize = arrstr(indx).Length
                                    End If
                                    oSheet.Cells(XLNumberToLetter(iColNumberForComments) & CStr(iNextFreeRow)).Value =
                                                 oSheet.Cells(XLNumberToLetter(iColNumberForComments) & CStr(iNextFreeRow)).Value &
                                                 (IIf(indx > 0, gcTranslation.gc(12160), "") & arrstr(indx))
                                Next

                                ' The width only grows: pieces of 12, 35 and 20 characters in a
                                ' column 30 wide set it to 35, and a later row with shorter pieces
                                ' leaves it at 35.
                                If (nsize > oSheet.Column(iColNumberForComments).Width) Then
                                    oSheet.Column(iColNumberForComments).Width = nsize
                                End If

                                oSheet.Column(iColNumberForComments).Style.VerticalAlignment = ExcelVerticalAlignment.Center
                                oSheet.Column(iColNumberForComments).Style.WrapText = True
                            Else
                                ' A single-part comment sets the width to its full length when
                                ' that is wider than the current column.
                                oSheet.Cells(XLNumberToLetter(iColNumberForComments) & CStr(iNextFreeRow)).Value = phases(lRow).Comments

                                If (phases(lRow).Comments.Length > oSheet.Column(iColNumberForComments).Width) Then
                                    oSheet.Column(iColNumberForComments).Width = phases(lRow).Comments.Length
                                End If
                                oSheet.Column(iColNumberForComments).Style.VerticalAlignment = ExcelVerticalAlignment.Center
                                oSheet.Column(iColNumberForComments).Style.WrapText = True
                            End If
                        Catch ex As Exception

                        End Try
                    End If

                    ' Lastly, over-write Sails up col (colour changes...)
                    If iColNumber_SailsUp <> -1 Then
                        Dim sSailsUpLabel As String

                        ' This runs after WriteSinglePhaseData, so this label, built with the
                        ' mainsail option, is the final cell text.
                        sSailsUpLabel = phases(lRow).SailsUp.Label(opts.ShowMainsail, opts.ShowReef, opts.ShowStaysail)

                        oSheet.Cells(XLNumberToLetter(iColNumber_SailsUp + 1) & CStr(iNextFreeRow)).Value = sSailsUpLabel
                    End If

                    ' Line at bottom of each phase
                    oSheet.Cells(XLNumberToLetter(1) & CStr(iNextFreeRow) & gcTranslation.gc(70629) & XLNumberToLetter(arrData.Length) & CStr(iNextFreeRow)).Style.Border.Bottom.Style = ExcelBorderStyle.Thin

                    ' Moves to the next row. After the loop iNextFreeRow is one past the last
                    ' phase row.
                    iNextFreeRow += 1
                Next

                ' Column headings for phase name etc
                For c = 1 To arrData.Length
                    ' c is a 1-based sheet column here, so arrData(c - 1) is its header. Columns
                    ' with the generic min, max or std dev headers get no thick left border, so
                    ' they stay grouped with the average column to their left. For example,
                    ' average, min and max columns draw one line, before the average.
                    If arrData(c - 1) <> gcTranslation.gc(64282) And
                            arrData(c - 1) <> gcTranslation.gc(64289) And
                            arrData(c - 1) <> gcTranslation.gc(176566) Then
                        oSheet.Cells(XLNumberToLetter(c) & CStr(iRow + 1) & gcTranslation.gc(70629) & XLNumberToLetter(c) & CStr(iNextFreeRow - 1)).Style.Border.Left.Style = ExcelBorderStyle.Thick
                    End If
                Next
                ' Gives the table its right edge by setting a thick left border on the first
                ' column after the table.
                Dim sLastCol As String = XLNumberToLetter(arrData.Length + 1)
                oSheet.Cells(XLNumberToLetter(arrData.Length + 1) & CStr(iRow + 1) & gcTranslation.gc(70629) & sLastCol & CStr(iNextFreeRow - 2)).Style.Border.Left.Style = ExcelBorderStyle.Thick
                '   Draw box around the data
                DrawXLFrame(oSheet, iRow + 1, 1, iNextFreeRow - 1, arrData.Length, ExcelBorderStyle.Thick, Black)

                ' Center and vertically set alignment of the header row for all column cells 
                oSheet.Cells(gcTranslation.gc(175735) & CStr(iRow + 1) & gcTranslation.gc(70629) & XLNumberToLetter(arrData.Length) & CStr(iNextFreeRow - 1)).Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                ' Alignment covers the header row and every data row, but not the statistics rows
                ' added below.
                oSheet.Cells(gcTranslation.gc(175735) & CStr(iRow + 1) & gcTranslation.gc(70629) & XLNumberToLetter(arrData.Length) & CStr(iNextFreeRow - 1)).Style.VerticalAlignment = ExcelVerticalAlignment.Center

                ' Index c is 0-based into arrData, so the sheet column is c + 1. The first three
                ' columns (indexes 0 to 2) are neither auto-fitted nor restyled. The comments
                ' column is skipped so the width set for its text is kept.
                For c = 3 To arrData.Length + 8
                    Try
                        If arrData(c) = gcTranslation.gc(4684) Then
                            Continue For
                        End If
                        oSheet.Column(c + 1).AutoFit(4)
                        If c <= UBound(arrStatsType) Then
                            ' Statistic columns, and value columns whose header ends with either
                            ' of two suffixes, get a smaller italic font down to the last data
                            ' row.
                            If Not arrStatsType(c) = StatsTypeEnum.Value OrElse (arrData(c).EndsWith(gcTranslation.gc(176619)) OrElse arrData(c).EndsWith(gcTranslation.gc(176630))) Then
                                'Smaller reg font, non-bold, italic
                                oSheet.Cells(XLNumberToLetter(c + 1) & CStr(iRow + 1) & gcTranslation.gc(70629) & XLNumberToLetter(c + 1) & CStr(iNextFreeRow - 1)).Style.Font.Size = 9
                                oSheet.Cells(XLNumberToLetter(c + 1) & CStr(iRow + 1) & gcTranslation.gc(70629) & XLNumberToLetter(c + 1) & CStr(iNextFreeRow - 1)).Style.Font.Italic = True
                            End If
                        End If
                    Catch ex As Exception

                    End Try
                Next

                ' Adding group stats if requested
                If opts.bShowGroupStatistics Then

                    ' Stays -1 when no column holds statistics data, in which case no statistics
                    ' rows are written.
                    Dim iFirstStatCol As Integer = -1
                    ' Find first column which contains stats data
                    For c = 0 To UBound(arrTitles)
                        ' The first statistics column is the first bin column, value-label column,
                        ' or non-manual perf variable column, scanned left to right. Leading
                        ' columns such as name, time or tack are skipped. Manual-entry variables
                        ' do not qualify.
                        If arrTitles(c) = gcTranslation.gc(4624) OrElse (arrTitles(c) = gcTranslation.gc(4639) OrElse arrValueLabels.Contains(arrTitles(c))) Then
                            iFirstStatCol = c
                            Exit For
                        End If

                        If opts.arrVariables.Contains(arrTitles(c)) Then
                            Dim iPerfVars_Index As Integer = Array.IndexOf(opts.arrVariables.ToArray, arrTitles(c))
                            If Not IsNothing(opts.PerfVars) Then
                                If Not IsNothing(opts.PerfVars(iPerfVars_Index)) Then
                                    If Not opts.PerfVars(iPerfVars_Index).IsManualEntry Then
                                        iFirstStatCol = c
                                        Exit For
                                    End If
                                End If
                            End If
                        End If
                    Next

                    If iFirstStatCol <> -1 Then

                        ' iFirstStatCol is 0-based, so used as a 1-based sheet column it points at
                        ' the cell just left of the first statistics column, which receives the
                        ' row label. For example, statistics starting at index 5 (sheet F) put the
                        ' label in E. At index 0 there is no cell to the left, so no label is
                        ' written.
                        If iFirstStatCol > 0 Then

                            oSheet.Cells(XLNumberToLetter(iFirstStatCol) & CStr(iNextFreeRow)).Value = gcTranslation.gc(176641)
                            oSheet.Cells(XLNumberToLetter(iFirstStatCol) & CStr(iNextFreeRow)).Style.Fill.PatternType = ExcelFillStyle.Solid
                            oSheet.Cells(XLNumberToLetter(iFirstStatCol) & CStr(iNextFreeRow)).Style.Fill.BackgroundColor.SetColor(Color.LightGray)
                            oSheet.Cells(XLNumberToLetter(iFirstStatCol) & CStr(iNextFreeRow)).Style.HorizontalAlignment = ExcelHorizontalAlignment.Left
                            oSheet.Cells(XLNumberToLetter(iFirstStatCol) & CStr(iNextFreeRow)).Style.Font.Bold = True
                            DrawXLFrame(oSheet, iNextFreeRow, iFirstStatCol, iNextFreeRow, iFirstStatCol, ExcelBorderStyle.Thick, Black)
                        End If

                        ' Adds one trailing Value entry so the border checks can read
                        ' arrStatsType(c + 1) for the last column without going past the end.
                        ReDim Preserve arrStatsType(UBound(arrStatsType) + 1)
                        arrStatsType(UBound(arrStatsType)) = StatsTypeEnum.Value   ' No stats in the row of stats column headers

                        ' Set up formulas for the stats rows
                        For c = iFirstStatCol To UBound(arrTitles)
                            ' Two decimals are used unless the column belongs to a perf variable
                            ' that sets its own.
                            Dim iDecimals As Integer = 2
                            Dim strCell As String
                            ' Columns of manual-entry variables get no formula. A failed lookup
                            ' also skips the column rather than stopping the statistics row.
                            If opts.arrVariables.Contains(arrTitles(c)) Then
                                Try
                                    Dim iPerfVars_Index As Integer = Array.IndexOf(opts.arrVariables.ToArray, arrTitles(c))
                                    If Not IsNothing(opts.PerfVars) Then
                                        If Not IsNothing(opts.PerfVars(iPerfVars_Index)) Then
                                            If opts.PerfVars(iPerfVars_Index).IsManualEntry Then
                                                Continue For
                                            Else
                                                iDecimals = opts.PerfVars(iPerfVars_Index).Decimals
                                            End If
                                        End If
                                    End If
                                Catch ex As Exception
                                    Continue For
                                End Try
                            End If
                            ' The range covers the column's data rows only, from the first phase
                            ' row iRow + 2 to the last, iNextFreeRow - 1.
                            strCell = XLNumberToLetter(c + 1) & CStr(iRow + 2) & gcTranslation.gc(70629) & XLNumberToLetter(c + 1) & CStr(iNextFreeRow - 1)

                            ' The formula text is built from translated pieces around the column's
                            ' range, with a different middle piece for min, max and all other
                            ' columns. The row below gets a matching label.
                            Select Case arrStatsType(c)
                                Case StatsTypeEnum.Min
                                    oSheet.Cells(XLNumberToLetter(c + 1) & CStr(iNextFreeRow)).Formula = gcTranslation.gc(176654) & strCell & gcTranslation.gc(176675) & strCell & gcTranslation.gc(176688)
                                    oSheet.Cells(XLNumberToLetter(c + 1) & CStr(iNextFreeRow + 1)).Value = gcTranslation.gc(64282)
                                Case StatsTypeEnum.Max
                                    oSheet.Cells(XLNumberToLetter(c + 1) & CStr(iNextFreeRow)).Formula = gcTranslation.gc(176654) & strCell & gcTranslation.gc(176699) & strCell & gcTranslation.gc(176688)
                                    oSheet.Cells(XLNumberToLetter(c + 1) & CStr(iNextFreeRow + 1)).Value = gcTranslation.gc(64289)
                                Case Else
                                    oSheet.Cells(XLNumberToLetter(c + 1) & CStr(iNextFreeRow)).Formula = gcTranslation.gc(176654) & strCell & gcTranslation.gc(176712) & strCell & gcTranslation.gc(176688)
                                    ' Only this branch gets a decimals format, which also covers
                                    ' std dev columns; min and max cells keep their default
                                    ' format.
                                    oSheet.Cells(XLNumberToLetter(c + 1) & CStr(iNextFreeRow)).Style.Numberformat.Format = DecimalsToNumberFormat(iDecimals)
                                    oSheet.Cells(XLNumberToLetter(c + 1) & CStr(iNextFreeRow + 1)).Value = gcTranslation.gc(176733)
                            End Select
                            oSheet.Cells(XLNumberToLetter(c + 1) & CStr(iNextFreeRow)).Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                            oSheet.Cells(XLNumberToLetter(c + 1) & CStr(iNextFreeRow)).Style.Fill.PatternType = ExcelFillStyle.Solid
                            oSheet.Cells(XLNumberToLetter(c + 1) & CStr(iNextFreeRow)).Style.Fill.BackgroundColor.SetColor(Color.LightPink)
                            oSheet.Cells(XLNumberToLetter(c + 1) & CStr(iNextFreeRow + 1)).Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                            oSheet.Cells(XLNumberToLetter(c + 1) & CStr(iNextFreeRow + 1)).Style.Font.Bold = True
                            oSheet.Cells(XLNumberToLetter(c + 1) & CStr(iNextFreeRow + 1)).Style.Fill.PatternType = ExcelFillStyle.Solid
                            oSheet.Cells(XLNumberToLetter(c + 1) & CStr(iNextFreeRow + 1)).Style.Fill.BackgroundColor.SetColor(Color.LightGray)

                            ' Uses the same rule as the header styling, so statistics cells match
                            ' the font of their column.
                            If arrStatsType(c) <> StatsTypeEnum.Value OrElse arrData(c).EndsWith(gcTranslation.gc(176619)) OrElse arrData(c).EndsWith(gcTranslation.gc(176630)) Then
                                'Smaller reg font, non-bold, italic
                                oSheet.Cells(XLNumberToLetter(c + 1) & CStr(iNextFreeRow)).Style.Font.Size = 9
                                oSheet.Cells(XLNumberToLetter(c + 1) & CStr(iNextFreeRow)).Style.Font.Italic = True
                                oSheet.Cells(XLNumberToLetter(c + 1) & CStr(iNextFreeRow + 1)).Style.Font.Size = 9
                                oSheet.Cells(XLNumberToLetter(c + 1) & CStr(iNextFreeRow + 1)).Style.Font.Italic = True
                            End If

                            oSheet.Cells(XLNumberToLetter(c + 1) & CStr(iNextFreeRow) & gcTranslation.gc(70629) & XLNumberToLetter(c + 1) & CStr(iNextFreeRow + 1)).Style.Border.Bottom.Style = ExcelBorderStyle.Thick

                            ' Mirrors the grouping of the header borders: a value column opens a
                            ' group with a left border, and a right border closes the group when
                            ' the next column is another value column. Statistic columns add a
                            ' right border only at the end of their group.
                            If arrStatsType(c) = StatsTypeEnum.Value Then
                                oSheet.Cells(XLNumberToLetter(c + 1) & CStr(iNextFreeRow) & gcTranslation.gc(70629) & XLNumberToLetter(c + 1) & CStr(iNextFreeRow + 1)).Style.Border.Left.Style = ExcelBorderStyle.Thick
                                If arrStatsType(c + 1) = StatsTypeEnum.Value Then
                                    oSheet.Cells(XLNumberToLetter(c + 1) & CStr(iNextFreeRow) & gcTranslation.gc(70629) & XLNumberToLetter(c + 1) & CStr(iNextFreeRow + 1)).Style.Border.Right.Style = ExcelBorderStyle.Thick
                                End If
                            Else
                                If arrStatsType(c + 1) = StatsTypeEnum.Value Then
                                    oSheet.Cells(XLNumberToLetter(c + 1) & CStr(iNextFreeRow) & gcTranslation.gc(70629) & XLNumberToLetter(c + 1) & CStr(iNextFreeRow + 1)).Style.Border.Right.Style = ExcelBorderStyle.Thick
                                End If
                            End If
                        Next

                        ' Only the formula row is counted here. The label row sits at the new
                        ' iNextFreeRow and is covered by the two-row gap added at the end.
                        iNextFreeRow += 1
                    End If
                End If

                ' Add number format for Time/date cols
                If iColTimeStamp >= 0 Then
                    ' iColTimeStamp is already 1-based. The format runs from the header row to the
                    ' last row written so far, which includes a statistics formula row if there is
                    ' one.
                    oSheet.Cells(XLNumberToLetter(iColTimeStamp) & CStr(iRow + 1) & gcTranslation.gc(70629) & XLNumberToLetter(iColTimeStamp) & CStr(iNextFreeRow - 1)).Style.Numberformat.Format =
                        IIf(opts.bMultiDays,
                            gcTranslation.gc(176740),
                            gcTranslation.gc(176779))
                End If

                ' Report title
                oSheet.Cells(XLNumberToLetter(1) & CStr(iRow)).Value = sSheetTitle
                ' The title goes in the row above the headers, so iRow must be a valid sheet row,
                ' 1 or more, and the caller must leave it free.
                oSheet.Cells(XLNumberToLetter(1) & CStr(iRow)).Style.Font.Size = 12
                oSheet.Cells(XLNumberToLetter(1) & CStr(iRow)).Style.Font.Bold = True

                '   If tab label is defined - use it to set tab label
                If opts.ExcelSheetLabel <> "" Then
                    Try
                        ' A name the sheet does not accept is ignored, and the sheet keeps its
                        ' current name.
                        oSheet.Name = opts.ExcelSheetLabel
                    Catch ex As Exception
                    End Try
                End If

                ' Leaves a gap of rows so the next table placed at the returned row does not touch
                ' this one.
                iNextFreeRow = iNextFreeRow + 2

                ' The progress bar and messages are reset whether or not bUpdateProgressBar was
                ' set.
                gErrorHandler.Clear(clErrorHandling.MessageTypeEnum.Information)
                gErrorHandler.SetProgressBarValue(0)
                gErrorHandler.SetProgressBarValue(0)

            Catch ex As Exception
                ' Any error after the header setup ends the table where it stands and is reported
                ' as an error message. If it is raised before the data rows start, iNextFreeRow
                ' still holds its default 0, and 0 is returned.
                gErrorHandler.Clear(clErrorHandling.MessageTypeEnum.Information)
                gErrorHandler.SetProgressBarValue(0)
                gErrorHandler.SetProgressBarValue(0)
                gErrorHandler.Message(gcTranslation.gc(241137) & ex.Message, clErrorHandling.MessageTypeEnum.Error)
            End Try

            ' The caller uses this row to place its next table.
            WritePhaseReportVariables_v2 = iNextFreeRow

        End Function

    End Class

End Class
