' Writes one heading and a table of phases into an EPPlus worksheet, one row per clPhase, and
' returns False with the exception text in strMessage if writing the sheet fails.
' WritePerformanceReportTable first builds four parallel arrays indexed by 0-based column: header
' text, the key each column reads, the statistic kind, and whether the header is marked as a
' target. The option flags decide which columns go into these arrays, always in the same order. It
' then colours each phase row and writes it through WriteSinglePhaseData, fills the comments and
' sails cells itself, and sets borders and widths. It can also append a two-row block of worksheet
' formulas below the data. The heading goes in column A of TableStartRow, the column headers in
' the next row, and the data rows start one row after that.
Imports TenTec.Windows
Imports TenTec.Windows.iGridLib
Imports OfficeOpenXml.Style
Imports CommonFilesPerf.modExcelPerfReportTools
Imports CommonFilesPerf.PerformanceObjects

Partial Public Class clExcelPerfReport

    ''' <summary>
    ''' TableStartRow is the 1-based sheet row for the heading. A Nothing clPhaseArray still
    ''' produces the heading and header row, plus a "no phases" line, and returns True. options is
    ''' read and also changed: a default colour scheme may be added to it. Each phase's Comments
    ''' text is rewritten in place. The eh calls before the loop and inside it run only when
    ''' bProgressbar is set, but the clearing calls at the end run in either case.
    ''' </summary>
    Private Function WritePerformanceReportTable(ByVal ws As OfficeOpenXml.ExcelWorksheet, _
                                                        ByVal clPhaseArray() As clPhase, _
                                                        ByVal TableStartRow As Integer, _
                                                        ByVal strHeading As String, _
                                                        ByVal options As clPhaseReportOptions, _
                                                        ByVal bProgressbar As Boolean, _
                                                        ByRef strMessage As String) As Boolean

        ' 0-based column indices of the Duration and tack/jibe count columns, or -1 when that
        ' column is not shown. The race-leg pass reaches their cells as index + 1.
        Dim DurationCol As Integer = -1
        Dim TackJibesCol As Integer = -1

        ' This sets the culture of the whole calling thread, and it stays set after the method
        ' returns. Text produced by CStr, and by the worksheet values built from it, follows en-US
        ' rules from here on.
        System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")

        ' Sized with headroom: each variable can take at most four columns (value, min, max, std
        ' dev), and 50 slots cover the fixed columns. For example, 3 variables give an upper bound
        ' of 62. All four arrays share this bound and are trimmed together once the headers are
        ' built.
        Dim arrHead(options.arrVariables.Count * 4 + 50) As String
        Dim arrSelectedVariable(UBound(arrHead)) As String
        Dim arrStatsType(UBound(arrHead)) As StatsTypeEnum
        Dim arrIsTarget(UBound(arrHead)) As Boolean

        Dim strBoldBorderCol As String

        Dim iEndTimeCol As Integer = -1
        ' Race leg names already written. It is used only in race-leg reports to blank the
        ' Duration and tack/jibe count cells on every row after the first row of each leg.
        Dim barrPhaseConsidered As New List(Of String)

        Dim i As Integer
        Dim j As Integer

        Dim x As Integer
        Dim RowOffset As Integer


        ' Every column starts as a plain value column. Only the Min, Max and StdDev branches in
        ' the variable loop change this.
        For i = 0 To UBound(arrStatsType)
            arrStatsType(i) = StatsTypeEnum.Value
        Next i

        strMessage = ""

        ' The race-leg colouring further down indexes dcColourSchemes_Text by this key without
        ' checking it, so a default scheme is added to the caller's options when the key is
        ' missing.
        If Not options.dcColourSchemes_Text.ContainsKey(gc("CAL losslessColourScheme500")) Then
            Dim t As New CommonFilesUtil.ColourSchemeFromList With {.Name = gc("CAL losslessColourScheme500"), .Enabled = True}
            t.InitializeDefault_RaceLeg()
            options.dcColourSchemes_Text.Add(gc("CAL losslessColourScheme500"), t)
        End If

        ' Becomes True as soon as any variable shows a min, max or std dev. It then switches every
        ' numeric variable to the per-statistic layout, including variables that show none of the
        ' three. A numeric variable with DontShowAvg set and no statistic then gets no column at
        ' all.
        Dim bShowOneStatistic As Boolean = False
        If Not IsNothing(options.arrVariables) Then
            For j = 0 To options.arrVariables.Count - 1
                If (options.ShowMin(options.arrVariables.Item(j))) OrElse (options.ShowMax(options.arrVariables.Item(j))) OrElse (options.ShowStdDev(options.arrVariables.Item(j))) Then
                    bShowOneStatistic = True
                    Exit For
                End If
            Next
        End If

        ' Resets the eh message and value once, before any header is built. The per-phase call
        ' inside the loop advances it.
        If bProgressbar Then
            eh.Clear(CommonFilesUtil.clErrorHandling.MessageTypeEnum.Message)
            eh.SetProgressBarValue(0)
            eh.Message(gc("CAL msgCreating") & strHeading & gc("CAL msgSpecReport"), CommonFilesUtil.clErrorHandling.MessageTypeEnum.Message)
        End If

        '----fill HeadingRow---
        i = 0
        ' 0-based index of the race leg column, or -1. The column exists only when
        ' ShowPhaseRaceLeg and IsRaceLegStatsReport are both set, and -1 turns off race-leg
        ' colouring.
        Dim iCommentsCol As Integer = -1
        Dim ShowRLStatsCol As Integer = -1

        If options.ShowBoatname Then
            arrHead(i) = gc("CAL Boatname")
            arrSelectedVariable(i) = "BoatName"
            i = i + 1
        End If

        If options.ShowPhaseRaceLeg Then
            If options.IsRaceLegStatsReport Then
                arrHead(i) = gc("CAL Race Leg")
                arrSelectedVariable(i) = RACE_LEG_NAME_KEY
                ShowRLStatsCol = i
                i += 1
            End If
        End If

        ' 0-based indices used only to colour the tack and sailing-mode cells. In a race-leg
        ' report without the port/stbd split, a single combined column keyed by
        ' SAILING_MODE_TACK_KEY is built, and iTackCol_i stays -1, so no red or lime tack colour
        ' is applied.
        Dim iTackCol_i As Integer = -1
        Dim iSailingModeCol_i As Integer = -1
        If options.ShowPhaseTackAndMode Then
            If options.IsRaceLegStatsReport Then
                If options.RaceLegsReport_SplitPortStbd Then
                    arrHead(i) = gc("CAL Port")
                    arrSelectedVariable(i) = PORT_TACK_KEY
                    iTackCol_i = i
                    i += 1

                    arrHead(i) = gc("CAL Sailing mode")
                    arrSelectedVariable(i) = SAILING_MODE_KEY
                    iSailingModeCol_i = i
                    i += 1
                Else
                    arrHead(i) = gc("CAL Sailing mode")
                    arrSelectedVariable(i) = SAILING_MODE_TACK_KEY
                    iSailingModeCol_i = i
                    i += 1
                End If
            Else
                arrHead(i) = gc("CAL Port")
                arrSelectedVariable(i) = PORT_TACK_KEY
                iTackCol_i = i
                i += 1

                arrHead(i) = gc("CAL Sailing mode")
                arrSelectedVariable(i) = SAILING_MODE_KEY
                iSailingModeCol_i = i
                i += 1
            End If
        End If

        If options.ShowPhaseNumber Then
            arrHead(i) = gc("CAL No.")
            arrSelectedVariable(i) = gc("CAL PhaseNumber")
            i += 1
        End If

        If options.ShowStartTime Then
            arrHead(i) = gc("CAL Start")
            ' bMultiDays picks the date-and-time key over the time-only key. The same flag picks
            ' the number format applied to this column near the end of the method.
            arrSelectedVariable(i) = IIf(options.bMultiDays, START_LOCAL_DATE_TIME_KEY, START_LOCAL_TIME_KEY)
            i += 1
            ' After the increment, i is the 1-based column number of the Start column, which suits
            ' XLNumberToLetter directly. If End is also shown, it overwrites this, so only one of the
            ' two columns gets the date/time format.
            iEndTimeCol = i
        End If

        If options.ShowEndTime Then
            arrHead(i) = gc("CAL End")
            arrSelectedVariable(i) = IIf(options.bMultiDays, END_LOCAL_DATE_TIME_KEY, END_LOCAL_TIME_KEY)
            i += 1
            iEndTimeCol = i
        End If

        ' Stored before the increment, so DurationCol is 0-based. The same holds for TackJibesCol
        ' just below.
        If options.ShowDuration Then
            arrHead(i) = gc("CAL Duration")
            arrSelectedVariable(i) = DURATION_KEY
            DurationCol = i
            i += 1
        End If

        If options.ShowNumTackJibes Then
            arrHead(i) = gc("CAL No. of tacks & jibes")
            arrSelectedVariable(i) = TACK_JIBE_COUNT_KEY
            TackJibesCol = i
            i += 1
        End If

        'Phase Types
        If options.ShowPhaseType Then
            arrHead(i) = gc("CAL Type")
            arrSelectedVariable(i) = PHASE_TYPE_SUMMARY
            i += 1
        End If

        If options.ShowPhaseSubject Then
            arrHead(i) = gc("CAL Subject")
            arrSelectedVariable(i) = SUBJECT_SUMMARY_KEY
            i += 1
        End If

        If options.ShowPhaseRating Then
            arrHead(i) = gc("CAL Rating")
            arrSelectedVariable(i) = PHASE_RATING_KEY
            i += 1
        End If

        'Comments
        If options.ShowPhaseComments Then
            arrHead(i) = gc("CAL Comments")
            arrSelectedVariable(i) = gc("CAL Comments")
            i += 1
            ' Unlike the other column indices, iCommentsCol is stored after the increment, so it
            ' is 1-based. That is why it is used without + 1 in XLNumberToLetter and ws.Column. It is
            ' -1 when comments are not shown, which the later iCommentsCol > 0 checks depend on.
            iCommentsCol = i
        End If

        If options.ShowPhaseName Then
            arrHead(i) = gc("CAL Name")
            arrSelectedVariable(i) = PHASE_NAME_KEY
            i += 1
        End If

        'Sails Col
        Dim iSailsColTemp As Integer = -1
        ' The sails cell is first coloured from a label built without the mainsail, and later
        ' overwritten with a label that follows options.ShowMainsail. The XO headsail column can
        ' appear only next to the sails column.
        If options.ShowSailsUp Then
            arrHead(i) = gc("CAL Sails")
            arrSelectedVariable(i) = SAILS_UP_KEY
            iSailsColTemp = i
            i += 1

            If options.ShowXOSail Then
                arrHead(i) = gc("CAL XO Headsail")
                arrSelectedVariable(i) = XO_HEADSAIL_KEY
                i += 1
            End If
        End If

        Dim iCol_sortPhasesBy_1 As Integer = -1
        Dim iCol_sortPhasesBy_2 As Integer = -1
        ' The order of the two bin columns depends on SortPhasesBy. Both indices are recorded, so
        ' the colouring follows each column whichever order was chosen.
        If options.ShowTwaTwsBin Then

            If options.SortPhasesBy = PhasesSortByEnum.Twa_Tws Then
                arrHead(i) = gc("CAL TWA/TWS Bin") & IIf(options.bDisplayUnits, gc("CAL -units-"), "")
                arrSelectedVariable(i) = TWA_TWS_DSPL_KEY
                iCol_sortPhasesBy_1 = i
                i += 1

                arrHead(i) = gc("CAL TWS Bin") & IIf(options.bDisplayUnits, gc("CAL -TWS units-"), "")
                arrSelectedVariable(i) = TWS_BIN_KEY
                iCol_sortPhasesBy_2 = i
                i += 1
            Else
                arrHead(i) = gc("CAL TWS Bin") & IIf(options.bDisplayUnits, gc("CAL -TWS units-"), "")
                arrSelectedVariable(i) = TWS_BIN_KEY
                iCol_sortPhasesBy_2 = i
                i += 1

                arrHead(i) = gc("CAL TWA/TWS Bin") & IIf(options.bDisplayUnits, gc("CAL -units-"), "")
                arrSelectedVariable(i) = TWA_TWS_DSPL_KEY
                iCol_sortPhasesBy_1 = i
                i += 1
            End If

        End If

        ' The three arrays are parallel and are matched by Array.IndexOf position. A variable
        ' whose name is in arrBuiltInNames gets its label from arrBuiltInLabels instead of going
        ' through PerfVars.
        Dim arrBuiltInNames() As String = {gc("CAL built-in variable 1"), gc("CAL built-in variable 2"), gc("CAL built-in variable 3"), gc("CAL LAT/LON")}
        Dim arrBuiltInLabels() As String = {gc("CAL built-in label 1"), gc("CAL built-in label 2"), gc("CAL built-in label 3"), gc("CAL LAT/LON")}
        Dim arrBuiltInUnits() As String = {gc("CAL built-in units 1"), gc("CAL built-in units 1"), gc("CAL built-in units 3"), gc("CAL built-in units 4")}

        For j = 0 To options.arrVariables.Count - 1
            If arrBuiltInNames.Contains(options.arrVariables.Item(j)) Then
                arrHead(i) = arrBuiltInLabels(Array.IndexOf(arrBuiltInNames, options.arrVariables(j)))
                ' The LAT/LON header gets a suffix based on the distance units and never a units
                ' bracket, whatever bDisplayUnits says.
                If arrHead(i) = gc("CAL LAT/LON") Then
                    If options.DistanceUnits = CommonFilesUtil.modUtilities.DistanceUnitsEnum.Nautical Then
                        arrHead(i) = arrHead(i) & gc("CAL nautical mode")
                    Else
                        arrHead(i) = arrHead(i) & gc("CAL SI mode")
                    End If
                ElseIf options.bDisplayUnits Then
                    Try
                        arrHead(i) = arrHead(i) & gc("CAL space, bracket, open") & arrBuiltInUnits(Array.IndexOf(arrBuiltInNames, options.arrVariables(j))) & gc("CAL bracket, close")
                    Catch ex As Exception

                    End Try
                End If

                arrSelectedVariable(i) = options.arrVariables(j)
                i += 1

            Else
                ' PerfVars is indexed with the same j as arrVariables, so the two lists are read
                ' as parallel. A variable that is Nothing, or neither numeric nor text, adds no
                ' column.
                Dim ov As clPerfVariable = options.PerfVars(j)

                If Not IsNothing(ov) AndAlso (ov.IsNumeric Or ov.IsTextValue) Then
                    ' Per-statistic layout. For example, a speed variable with average, min and
                    ' max shown gives three columns: its label (with units), then the bare gc("CAL
                    ' Min") and gc("CAL Max") headers. With DontShowAvg set it gives only the
                    ' label plus Min suffix and the label plus Max suffix. The bare headers matter
                    ' later, because the border pass skips them.
                    If (Not ov.IsTextValue) AndAlso bShowOneStatistic Then
                        arrIsTarget(i) = options.IsTarget(ov.Name)
                        If Not options.DontShowAvg(ov.Name) Then
                            arrHead(i) = options(ov.Name)

                            If options.bDisplayUnits Then
                                Try
                                    Dim strUnits As String = ov.Units
                                    If strUnits <> "" Then
                                        arrHead(i) = arrHead(i) & gc("CAL space, bracket, open") & strUnits & gc("CAL bracket, close")
                                    End If
                                Catch ex As Exception
                                End Try
                            End If

                            arrSelectedVariable(i) = ov.Name
                            arrStatsType(i) = StatsTypeEnum.Value
                            i = i + 1
                        End If
                        If options.ShowMin(ov.Name) Then
                            If options.DontShowAvg(ov.Name) Then
                                ' The suffix is left off when the label already contains the
                                ' marker text, so the marker is not repeated.
                                arrHead(i) = options(ov.Name) & IIf(options(ov.Name).ToLower.Contains("%%"), "", gc("CAL Min suffix"))
                            Else
                                arrHead(i) = gc("CAL Min")
                            End If

                            arrSelectedVariable(i) = ov.Name
                            arrStatsType(i) = StatsTypeEnum.Min
                            i = i + 1
                        End If
                        If options.ShowMax(ov.Name) Then
                            If options.DontShowAvg(ov.Name) Then
                                arrHead(i) = options(ov.Name) & IIf(options(ov.Name).ToLower.Contains(gc("CAL max marker")), "", gc("CAL Max suffix"))
                            Else
                                arrHead(i) = gc("CAL Max")
                            End If

                            arrSelectedVariable(i) = ov.Name
                            arrStatsType(i) = StatsTypeEnum.Max
                            i = i + 1
                        End If
                        If options.ShowStdDev(ov.Name) Then
                            If options.DontShowAvg(ov.Name) Then
                                arrHead(i) = options(ov.Name) & IIf(options(ov.Name).ToLower.Contains(gc("CAL stdev marker")), "", gc("CAL StDv suffix"))
                            Else
                                arrHead(i) = gc("CAL StDv")
                            End If

                            arrSelectedVariable(i) = ov.Name
                            arrStatsType(i) = StatsTypeEnum.StdDev
                            i = i + 1
                        End If
                    Else
                        ' Single-column case: text variables, and numeric variables when no
                        ' variable shows any statistic. The stats type keeps its Value default,
                        ' and arrIsTarget stays False, so the header is never red.
                        arrHead(i) = options(ov.Name)

                        If options.bDisplayUnits Then
                            Try
                                Dim strUnits As String = ov.Units
                                If strUnits <> "" Then
                                    arrHead(i) = arrHead(i) & gc("CAL space, bracket, open") & strUnits & gc("CAL bracket, close")
                                End If
                            Catch ex As Exception
                            End Try
                        End If

                        arrSelectedVariable(i) = ov.Name
                        i = i + 1
                    End If
                End If

            End If
        Next j
        ' i was the next free slot, so it is moved back to the last used index. For example, 5
        ' columns leave i at 5, which becomes 4, and the arrays below are trimmed to 0..4, so
        ' Length equals the column count.
        i = i - 1


        'Align all arrays with (number of columns in report - 1)
        ReDim Preserve arrHead(0 To i)
        ReDim Preserve arrSelectedVariable(0 To i)
        ReDim Preserve arrStatsType(0 To i)
        ReDim Preserve arrIsTarget(0 To i)

        Try
            Try
                For i = 0 To CInt(UBound(arrHead))
                    ' Header cells go in row TableStartRow + 1, column 1 + i. Any failure here is
                    ' swallowed, and formatting goes on.
                    ws.Cells(XLNumberToLetter(1 + i) & CStr(TableStartRow + 1)).Value = (arrHead(i))
                Next
            Catch ex As Exception

            End Try

            RowOffset = TableStartRow + 1
            'And set cell colour and font colour for target variables
            For x = 0 To CInt(UBound(arrHead))
                'set cell colour
                ws.Cells(XLNumberToLetter(x + 1) & CStr(RowOffset)).Style.Fill.PatternType = ExcelFillStyle.Solid
                ' Every header cell gets a light grey fill. Target variables, which can only occur
                ' in the per-statistic layout, also get a red font.
                ws.Cells(XLNumberToLetter(x + 1) & CStr(RowOffset)).Style.Fill.BackgroundColor.SetColor(Color.LightGray)

                'set colour of target variables
                If arrIsTarget(x) Then
                    ws.Cells(XLNumberToLetter(x + 1) & CStr(RowOffset)).Style.Font.Color.SetColor(Color.Red)
                End If
            Next

            'add bold border to column header
            ws.Cells(CStr(TableStartRow + 1) & ":" & CStr(TableStartRow + 1)).Style.Font.Bold = True
            ' The bold setting covers the entire sheet row, while the medium border encloses only
            ' columns 1 to the column count.
            ws.Cells(TableStartRow + 1, 1, TableStartRow + 1, arrHead.Length).Style.Border.BorderAround(ExcelBorderStyle.Medium)

            'Add rowcounter
            RowOffset = TableStartRow + 2
            ' With no phases, a message goes under the header and the heading goes above it, then
            ' the method returns. This skips column widths, group statistics, sheet naming and the
            ' final eh clearing.
            If IsNothing(clPhaseArray) Then
                ws.Cells("A" & RowOffset).Value = gc("CAL No phases in leg")
                ws.Cells(XLNumberToLetter(1) & TableStartRow).Value = strHeading

                'set font properties of Pfm Periods
                ws.Cells(XLNumberToLetter(1) & TableStartRow).Style.Font.Size = 12
                ws.Cells(XLNumberToLetter(1) & TableStartRow).Style.Font.Bold = True
                RowOffset = RowOffset + 2

                WritePerformanceReportTable = True
                Exit Function
            End If

            Dim PhaseGroupLabels() As String
            Dim cell_cols() As System.Drawing.Color

            ' Template colour rows: all transparent and all grey. Each phase copies one of them
            ' into its own fresh array.
            Dim cell_cols_Transparent(UBound(arrSelectedVariable)) As System.Drawing.Color
            Dim cell_colours_Grey(UBound(arrSelectedVariable)) As System.Drawing.Color

            For iRow As Integer = 0 To UBound(arrSelectedVariable)
                cell_cols_Transparent(iRow) = System.Drawing.Color.Transparent
                cell_colours_Grey(iRow) = System.Drawing.Color.Gray
            Next

            ' One sheet row per phase, starting at TableStartRow + 2. RowOffset moves down one row
            ' at the end of each pass.
            For l = 0 To UBound(clPhaseArray)

                If bProgressbar Then
                    eh.SetProgressBarValue(l + 1, clPhaseArray.Length)
                End If

                ' A new array is made for each row, because the overrides below change it per
                ' phase before it is handed to WriteSinglePhaseData.
                ReDim cell_cols(UBound(arrSelectedVariable))

                ' Antiphase rows are grey in every column, and they skip all the per-column colour
                ' overrides in the Else branch.
                If clPhaseArray(l).HasPhaseType(PhaseTypeEnum.Antiphase) Then
                    Array.Copy(cell_colours_Grey, cell_cols, cell_colours_Grey.Length)
                Else

                    Array.Copy(cell_cols_Transparent, cell_cols, cell_cols_Transparent.Length)

                    ' Phase-supplied colours are used only for Value columns whose key is in
                    ' dcCellColour. Min, Max and StdDev columns stay transparent. The overrides
                    ' after this block are applied later, so they take precedence.
                    If Not IsNothing(clPhaseArray(l).dcCellColour) AndAlso (clPhaseArray(l).dcCellColour.Count > 0) Then

                        For m1 As Integer = 0 To UBound(arrSelectedVariable)
                            If arrStatsType(m1) = StatsTypeEnum.Value AndAlso clPhaseArray(l).dcCellColour.ContainsKey(arrSelectedVariable(m1)) Then
                                cell_cols(m1) = clPhaseArray(l).dcCellColour.Item(arrSelectedVariable(m1))
                            Else
                                cell_cols(m1) = Color.Transparent
                            End If
                        Next

                    End If

                    '----------------
                    If (ShowRLStatsCol <> -1) Then
                        ' The race leg cell is coloured from the scheme added at the start,
                        ' matched on the phase's race leg label. A lookup failure leaves the
                        ' earlier colour in place.
                        If (options.dcColourSchemes_Text(gc("CAL losslessColourScheme500")).HasField(clPhaseArray(l).RaceLegLabel(False))) Then
                            Try
                                cell_cols(ShowRLStatsCol) = options.dcColourSchemes_Text(gc("CAL losslessColourScheme500")).GetColour(clPhaseArray(l).RaceLegLabel(False), False)
                            Catch ex As Exception
                            End Try
                        End If
                    End If

                    '----------------

                    If iTackCol_i <> -1 Then
                        ' Port is red and starboard is lime. Any other tack value keeps whatever
                        ' colour the cell already had.
                        If clPhaseArray(l).PhaseTack = TackEnum.Port Then
                            cell_cols(iTackCol_i) = Color.Red
                        ElseIf clPhaseArray(l).PhaseTack = TackEnum.Stbd Then
                            cell_cols(iTackCol_i) = Color.Lime
                        End If
                    End If

                    If iSailingModeCol_i <> -1 Then
                        If clPhaseArray(l).SailingMode = SailingModeEnum.Upwind Then
                            cell_cols(iSailingModeCol_i) = Color.DodgerBlue
                        ElseIf clPhaseArray(l).SailingMode = SailingModeEnum.Downwind Then
                            cell_cols(iSailingModeCol_i) = Color.Orange
                        Else
                            cell_cols(iSailingModeCol_i) = Color.LightPink
                        End If
                    End If

                    ' The TWS bin colour comes from the phase's dcCellColour. A missing key
                    ' throws, the error is swallowed, and the cell keeps its earlier colour.
                    If iCol_sortPhasesBy_2 <> -1 Then
                        Try
                            cell_cols(iCol_sortPhasesBy_2) = clPhaseArray(l).dcCellColour(TWS_BIN_KEY)
                        Catch ex As Exception
                        End Try
                    End If

                    ' The TWA/TWS column uses the same sailing-mode colours as the sailing mode
                    ' column: blue upwind, orange downwind, and pink for every other mode.
                    If iCol_sortPhasesBy_1 <> -1 Then
                        If clPhaseArray(l).SailingMode = SailingModeEnum.Upwind Then
                            cell_cols(iCol_sortPhasesBy_1) = Color.DodgerBlue
                        ElseIf clPhaseArray(l).SailingMode = SailingModeEnum.Downwind Then
                            cell_cols(iCol_sortPhasesBy_1) = Color.Orange
                        Else
                            cell_cols(iCol_sortPhasesBy_1) = Color.LightPink
                        End If
                    End If

                    If iSailsColTemp <> -1 Then
                        ' This colour key is built with the mainsail argument False, so
                        ' dcSailToColour must be keyed by labels without the mainsail, even when
                        ' the text written at the end of the row includes it.
                        Dim sSail As String = clPhaseArray(l).SailsUp.Label(False, options.ShowReef, options.ShowStaysail)

                        Try
                            If options.dcSailToColour.ContainsKey(sSail) Then
                                Dim sailToColour As Color = options.dcSailToColour(sSail)

                                If Not IsNothing(sailToColour) Then
                                    cell_cols(iSailsColTemp) = sailToColour
                                End If

                            End If
                        Catch ex As Exception

                        End Try

                        '--------------------------
                    End If

                End If

                ' The wrapped text (40 characters per line) is stored back on the phase. Running
                ' the report again on the same phases wraps text that is already wrapped.
                If options.ShowPhaseComments Then
                    If clPhaseArray(l).Comments <> "" AndAlso iCommentsCol > 0 Then
                        clPhaseArray(l).Comments = CommonFilesUtil.modUtilities.FormatParagraph(clPhaseArray(l).Comments, 40)
                    End If
                End If

                'copy out the selected variables so that they can be changed
                ReDim PhaseGroupLabels(UBound(arrSelectedVariable))
                Array.Copy(arrSelectedVariable, PhaseGroupLabels, arrSelectedVariable.Length)

                ' Each hide rule is checked against the column's key. A matching rule clears the
                ' key in this row's copy only, so arrSelectedVariable stays intact for the next
                ' phase. Reaching and BroadReaching are both governed by
                ' ConditionalDisplay_HideReaching.
                Dim cfgConditionalDisplay As Boolean = options.HasConditionalDisplay

                If cfgConditionalDisplay Then
                    For i1 As Integer = 0 To UBound(PhaseGroupLabels)
                        If options.ConditionalDisplay_HidePortTack(PhaseGroupLabels(i1)) AndAlso clPhaseArray(l).PhaseTack = TackEnum.Port Then
                            PhaseGroupLabels(i1) = ""
                        ElseIf options.ConditionalDisplay_HideStbdTack(PhaseGroupLabels(i1)) AndAlso clPhaseArray(l).PhaseTack = TackEnum.Stbd Then
                            PhaseGroupLabels(i1) = ""
                        ElseIf options.ConditionalDisplay_HideUpwind(PhaseGroupLabels(i1)) AndAlso clPhaseArray(l).SailingMode = SailingModeEnum.Upwind Then
                            PhaseGroupLabels(i1) = ""
                        ElseIf options.ConditionalDisplay_HideDownwind(PhaseGroupLabels(i1)) AndAlso clPhaseArray(l).SailingMode = SailingModeEnum.Downwind Then
                            PhaseGroupLabels(i1) = ""
                        ElseIf options.ConditionalDisplay_HideReaching(PhaseGroupLabels(i1)) AndAlso clPhaseArray(l).SailingMode = SailingModeEnum.Reaching Then
                            PhaseGroupLabels(i1) = ""
                        ElseIf options.ConditionalDisplay_HideReaching(PhaseGroupLabels(i1)) AndAlso clPhaseArray(l).SailingMode = SailingModeEnum.BroadReaching Then
                            PhaseGroupLabels(i1) = ""
                        End If
                    Next
                End If

                ' Writes the row at RowOffset, using arrHead.Length as the column count and this
                ' phase's key copy, colours and comments.
                WriteSinglePhaseData(ws, clPhaseArray(l), RowOffset, arrHead.Length, 0,
                                     PhaseGroupLabels, arrStatsType, cell_cols, arrIsTarget, clPhaseArray(l).Comments, 0, "")

                ' For example, phases in legs "A", "A", "B" keep Duration and tack/jibe counts on
                ' the first "A" row and on the "B" row, and blank them on the second "A" row. A
                ' missing or empty leg name counts as the default label, so all such phases share
                ' one group.
                If options.IsRaceLegStatsReport Then
                    Dim tmp As String
                    Try
                        tmp = CStr(clPhaseArray(l).Value(RACE_LEG_NAME_KEY))
                        If tmp = "" Then tmp = gc("CAL Default race leg label")
                    Catch ex As Exception
                        tmp = gc("CAL Default race leg label")
                    End Try

                    If Not barrPhaseConsidered.Contains(tmp) Then
                        barrPhaseConsidered.Add(tmp)
                    Else
                        If DurationCol <> -1 Then ws.Cells(XLNumberToLetter(DurationCol + 1) & RowOffset).Value = ""
                        If TackJibesCol <> -1 Then ws.Cells(XLNumberToLetter(TackJibesCol + 1) & RowOffset).Value = ""
                    End If

                    ' In race-leg reports the tack/jibe count cell gets this number format on
                    ' every row, including rows whose value was just blanked.
                    If TackJibesCol <> -1 Then ws.Cells(XLNumberToLetter(TackJibesCol + 1) & RowOffset).Style.Numberformat.Format = "[<10]0.00;0.00" 'format(s00.00) for when value is less than 10
                End If

                'Populate Comments column, if applicable
                If options.ShowPhaseComments Then
                    Dim astrComments() As String
                    If clPhaseArray(l).Comments <> "" AndAlso iCommentsCol > 0 Then
                        Try
                            ' For multi-line comments the cell is rebuilt line by line. The column
                            ' width is raised to the longest line. For example, the lines "abc"
                            ' and "defghij" give a width of 7 if the column is narrower than that.
                            If clPhaseArray(l).Comments.Contains(gc("CAL Linefeed")) Then
                                astrComments = Split(clPhaseArray(l).Comments, gc("CAL Linefeed"))

                                'IF the comments col is the same size as phase name col, then phase name can appear quite a distance further down the row
                                'this leaves blank cells next to the comments and this is ugly
                                Dim iColWidth As Integer = astrComments(0).Length
                                ws.Cells(XLNumberToLetter(iCommentsCol) & RowOffset).Value = ""

                                For j1 As Integer = 0 To UBound(astrComments) 'Reminder: j1 starts at zero
                                    If astrComments(j1).Length > iColWidth Then
                                        iColWidth = astrComments(j1).Length
                                    End If

                                    ' The cell starts empty, and each later line is appended after
                                    ' a gc("CAL Linefeed") separator, so the lines keep their
                                    ' original order.
                                    ws.Cells(XLNumberToLetter(iCommentsCol) & RowOffset).Value = ws.Cells(XLNumberToLetter(iCommentsCol) & RowOffset).Value & IIf(j1 > 0, gc("CAL Linefeed"), "") & astrComments(j1)

                                Next j1

                                ' The width only ever grows, so after the loop the comments column
                                ' fits the longest line of any phase.
                                If iColWidth > ws.Column(iCommentsCol).Width Then
                                    ws.Column(iCommentsCol).Width = iColWidth
                                End If

                                'Set Vertical Alignment = Center and Wrap Text = True to aid usability of spreadsheet
                                ws.Column(iCommentsCol).Style.VerticalAlignment = ExcelVerticalAlignment.Center
                                ws.Column(iCommentsCol).Style.WrapText = True

                            Else
                                ws.Cells(XLNumberToLetter(iCommentsCol) & RowOffset).Value = clPhaseArray(l).Comments
                                ' Single-line comments widen the column to their full length,
                                ' which is at most the wrapping width unless a single word is
                                ' longer.
                                If clPhaseArray(l).Comments.Length > ws.Column(iCommentsCol).Width Then
                                    ws.Column(iCommentsCol).Width = clPhaseArray(l).Comments.Length
                                End If

                                'Set Vertical Alignment = Center and Wrap Text = True to aid usability of spreadsheet
                                ws.Column(iCommentsCol).Style.VerticalAlignment = ExcelVerticalAlignment.Center
                                ws.Column(iCommentsCol).Style.WrapText = True


                            End If

                        Catch ex As Exception

                        End Try
                    End If

                End If

                ' This replaces whatever WriteSinglePhaseData wrote in the sails cell with a label
                ' that follows options.ShowMainsail. The fill chosen earlier stays.
                If iSailsColTemp <> -1 Then
                    Dim sSail As String

                    sSail = clPhaseArray(l).SailsUp.Label(options.ShowMainsail, options.ShowReef, options.ShowStaysail)

                    ws.Cells(XLNumberToLetter(iSailsColTemp + 1) & RowOffset).Value = sSail
                End If

                'Add bottom border to cells

                ws.Cells(XLNumberToLetter(1) & RowOffset & ":" & XLNumberToLetter(arrHead.Length) & RowOffset).Style.Border.Bottom.Style = ExcelBorderStyle.Thin

                ' After the last phase, RowOffset is the first row below the data, and the ranges
                ' that follow end at RowOffset - 1.
                RowOffset = RowOffset + 1
            Next l

            'Add vertical bold border between columns
            For i = 1 To arrHead.Length
                ' Columns headed by the bare Min, Max or StDv text get no left border, so they
                ' stay grouped with their value column. Statistic columns labelled with a suffix
                ' because of DontShowAvg get their own border.
                If arrHead(i - 1) <> gc("CAL Min") And arrHead(i - 1) <> gc("CAL Max") And arrHead(i - 1) <> gc("CAL StDv") Then
                    ws.Cells(XLNumberToLetter(i) & CStr(TableStartRow + 1) & ":" & XLNumberToLetter(i) & CStr(RowOffset - 1)).Style.Border.Left.Style = ExcelBorderStyle.Medium
                    strBoldBorderCol = XLNumberToLetter(i)
                End If
            Next i
            ' Marks the outer right edge, at the column just past the table. Only the loop's last
            ' value of strBoldBorderCol is used here.
            strBoldBorderCol = XLNumberToLetter(arrHead.Length + 1)
            ws.Cells(strBoldBorderCol & CStr(TableStartRow + 1) & ":" & strBoldBorderCol & CStr(RowOffset - 2)).Style.Border.Left.Style = ExcelBorderStyle.Medium

            'add border aroud phase numbers section

            ws.Cells("A" & CStr(TableStartRow + 1) & ":" & XLNumberToLetter(arrHead.Length) & CStr(RowOffset - 1)).Style.Border.BorderAround(ExcelBorderStyle.Medium)
            ' Every cell in the table, header included, is centred both ways.
            ws.Cells("A" & CStr(TableStartRow + 1) & ":" & XLNumberToLetter(arrHead.Length) & CStr(RowOffset - 1)).Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
            ws.Cells("A" & CStr(TableStartRow + 1) & ":" & XLNumberToLetter(arrHead.Length) & CStr(RowOffset - 1)).Style.VerticalAlignment = ExcelVerticalAlignment.Center

            'Set columns to Widths autofit
            For i = 3 To arrHead.Length + 8
                ' Columns from the third one to eight past the table are autofitted, each inside
                ' its own Try. The italic check reads array index i but styles column i + 1, which
                ' is the sheet column of that index. It runs only for indices inside arrStatsType.
                Try
                    ws.Column(i).AutoFit()

                    'when combined stats are present in a report, format as italic, 9pt
                    If i <= UBound(arrStatsType) Then
                        ' A non-zero stats type marks a Min, Max or StdDev column. Headers ending
                        ' in the two given texts are also shown in 9pt italic.
                        If (CInt(arrStatsType(i)) <> 0) OrElse (arrHead(i).EndsWith(gc("CAL StDv ending"))) OrElse (arrHead(i).EndsWith(gc("CAL N/A"))) Then
                            ws.Cells(XLNumberToLetter(i + 1) & CStr(TableStartRow + 1) & ":" & XLNumberToLetter(i + 1) & CStr(RowOffset - 1)).Style.Font.Size = 9
                            ws.Cells(XLNumberToLetter(i + 1) & CStr(TableStartRow + 1) & ":" & XLNumberToLetter(i + 1) & CStr(RowOffset - 1)).Style.Font.Italic = True
                        End If
                    End If


                Catch ex As Exception
                End Try
            Next

            'Add group statistics
            If options.bShowGroupStatistics Then
                Dim RowNumber As Integer


                'lets find the first phase table variable.
                RowNumber = -1
                For i = 0 To UBound(arrHead)
                    If arrSelectedVariable(i) = TWS_BIN_KEY Then
                        RowNumber = i
                        Exit For
                    ElseIf arrSelectedVariable(i) = TWA_TWS_DSPL_KEY Then
                        RowNumber = i
                        Exit For

                    ElseIf arrBuiltInNames.Contains(arrSelectedVariable(i)) Then
                        RowNumber = i
                        Exit For
                    ElseIf options.arrVariables.Contains(arrSelectedVariable(i)) Then
                        ' The column's key is mapped back to its position in arrVariables, which
                        ' is then used as the PerfVars index, relying on the same parallel order
                        ' as in the header loop.
                        Dim ovInd As Integer = Array.IndexOf(options.arrVariables.ToArray, arrSelectedVariable(i))
                        If Not IsNothing(options.PerfVars) Then
                            If Not IsNothing(options.PerfVars(ovInd)) Then
                                If Not options.PerfVars(ovInd).IsManualEntry Then
                                    RowNumber = i
                                    Exit For
                                End If
                            End If
                        End If

                    End If
                Next i

                ' If no column qualifies, no statistics rows are written and RowOffset is not
                ' advanced.
                If RowNumber <> -1 Then

                    ' RowNumber is a 0-based column index, so XLNumberToLetter(RowNumber) is the
                    ' column just left of the first statistics column. For example, RowNumber = 3
                    ' puts the label in column C and the first formula in column D. When RowNumber
                    ' is 0 there is no column to the left, so no label is written.
                    If RowNumber > 0 Then
                        ws.Cells(XLNumberToLetter(RowNumber) & CStr(RowOffset)).Value = gc("CAL Statistics")
                        ws.Cells(XLNumberToLetter(RowNumber) & CStr(RowOffset)).Style.Fill.PatternType = ExcelFillStyle.Solid
                        ws.Cells(XLNumberToLetter(RowNumber) & CStr(RowOffset)).Style.Fill.BackgroundColor.SetColor(Color.LightGray)
                        ws.Cells(XLNumberToLetter(RowNumber) & CStr(RowOffset)).Style.HorizontalAlignment = ExcelHorizontalAlignment.Left
                        ws.Cells(XLNumberToLetter(RowNumber) & CStr(RowOffset)).Style.Font.Bold = True
                        ws.Cells(XLNumberToLetter(RowNumber) & CStr(RowOffset)).Style.Border.BorderAround(ExcelBorderStyle.Medium)
                    End If


                    'add show stats column and set options
                    'shift everything else along!
                    ReDim Preserve arrStatsType(0 To arrStatsType.Length)
                    ' The extra Value slot keeps arrStatsType(iCol + 1) inside bounds for the last
                    ' column, and it counts as the end of a group there.
                    arrStatsType(UBound(arrStatsType)) = StatsTypeEnum.Value

                    ' Every column from RowNumber to the end gets a formula, except manual-entry
                    ' variables and variables whose lookup throws. Bin and built-in columns keep
                    ' the default of 2 decimals.
                    For iCol As Integer = RowNumber To UBound(arrHead)

                        Dim dec As Integer = 2
                        If options.arrVariables.Contains(arrSelectedVariable(iCol)) Then
                            Try
                                Dim ovInd As Integer = Array.IndexOf(options.arrVariables.ToArray, arrSelectedVariable(iCol))
                                If Not IsNothing(options.PerfVars) Then
                                    If Not IsNothing(options.PerfVars(ovInd)) Then
                                        If options.PerfVars(ovInd).IsManualEntry Then

                                            Continue For
                                        Else
                                            dec = options.PerfVars(ovInd).Decimals


                                        End If
                                    End If
                                End If
                            Catch ex As Exception

                                Continue For
                            End Try
                        End If

                        ' The range covers only the data rows. For example, TableStartRow 5 with 3
                        ' phases gives rows 7 to 9, the formula in row 10 and its label in row 11.
                        Dim rngCol As String = XLNumberToLetter(iCol + 1) & CStr(TableStartRow + 2) & ":" & XLNumberToLetter(iCol + 1) & CStr(RowOffset - 1)

                        ' Min and Max columns get their own formulas. Every other stats type,
                        ' StdDev included, takes the average branch and the decimals number
                        ' format.
                        Select Case arrStatsType(iCol)
                            Case StatsTypeEnum.Min
                                ws.Cells(XLNumberToLetter(iCol + 1) & CStr(RowOffset)).Value = gc("CAL -stats prefix-") & rngCol & gc("CAL -min(-") & rngCol & gc("CAL -stats suffix-")
                                ws.Cells(XLNumberToLetter(iCol + 1) & CStr(RowOffset + 1)).Value = gc("CAL Min")
                            Case StatsTypeEnum.Max
                                ws.Cells(XLNumberToLetter(iCol + 1) & CStr(RowOffset)).Value = gc("CAL -stats prefix-") & rngCol & gc("CAL -max(-") & rngCol & gc("CAL -stats suffix-")
                                ws.Cells(XLNumberToLetter(iCol + 1) & CStr(RowOffset + 1)).Value = gc("CAL Max")
                            Case Else
                                ws.Cells(XLNumberToLetter(iCol + 1) & CStr(RowOffset)).Value = gc("CAL -stats prefix-") & rngCol & gc("CAL -average(-") & rngCol & gc("CAL -stats suffix-")
                                ws.Cells(XLNumberToLetter(iCol + 1) & CStr(RowOffset)).Style.Numberformat.Format = modExcelUtilities.DecimalsToNumberFormat(dec)
                                ws.Cells(XLNumberToLetter(iCol + 1) & CStr(RowOffset + 1)).Value = gc("CAL Average label")

                        End Select

                        'And add special formatting to statistics area

                        'add shading
                        ws.Cells(XLNumberToLetter(iCol + 1) & CStr(RowOffset)).Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                        ws.Cells(XLNumberToLetter(iCol + 1) & CStr(RowOffset)).Style.Fill.PatternType = ExcelFillStyle.Solid
                        ws.Cells(XLNumberToLetter(iCol + 1) & CStr(RowOffset)).Style.Fill.BackgroundColor.SetColor(Color.LightPink)
                        ws.Cells(XLNumberToLetter(iCol + 1) & CStr(RowOffset + 1)).Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                        ws.Cells(XLNumberToLetter(iCol + 1) & CStr(RowOffset + 1)).Style.Font.Bold = True
                        ws.Cells(XLNumberToLetter(iCol + 1) & CStr(RowOffset + 1)).Style.Fill.PatternType = ExcelFillStyle.Solid
                        ws.Cells(XLNumberToLetter(iCol + 1) & CStr(RowOffset + 1)).Style.Fill.BackgroundColor.SetColor(Color.LightGray)

                        'point formatting to min/max/stdev cells too

                        If (CInt(arrStatsType(iCol)) <> 0) OrElse (arrHead(iCol).EndsWith(gc("CAL StDv ending"))) OrElse (arrHead(iCol).EndsWith(gc("CAL N/A"))) Then

                            'Stat data
                            ws.Cells(XLNumberToLetter(iCol + 1) & CStr(RowOffset)).Style.Font.Size = 9
                            ws.Cells(XLNumberToLetter(iCol + 1) & CStr(RowOffset)).Style.Font.Italic = True
                            'Stat title
                            ws.Cells(XLNumberToLetter(iCol + 1) & CStr(RowOffset + 1)).Style.Font.Size = 9
                            ws.Cells(XLNumberToLetter(iCol + 1) & CStr(RowOffset + 1)).Style.Font.Italic = True
                        End If

                        ' For example, with the types Value, Min, Max, Value: the first Value
                        ' column gets a left edge, the Max column gets a right edge because a
                        ' Value column follows it, and the last Value column gets both edges
                        ' because the padded slot counts as Value.
                        ws.Cells(RowOffset, iCol + 1, RowOffset + 1, iCol + 1).Style.Border.Bottom.Style = ExcelBorderStyle.Medium
                        'check if bold border needs to be added RHS
                        If CInt(arrStatsType(iCol)) = 0 Then
                            ws.Cells(RowOffset, iCol + 1, RowOffset + 1, iCol + 1).Style.Border.Left.Style = ExcelBorderStyle.Medium
                            If CInt(arrStatsType(iCol + 1)) = 0 Then
                                ws.Cells(RowOffset, iCol + 1, RowOffset + 1, iCol + 1).Style.Border.Right.Style = ExcelBorderStyle.Medium

                            End If
                        Else
                            If CInt(arrStatsType(iCol + 1)) = 0 Then
                                ws.Cells(RowOffset, iCol + 1, RowOffset + 1, iCol + 1).Style.Border.Right.Style = ExcelBorderStyle.Medium
                            End If
                        End If

                    Next iCol

                    ' RowOffset now points at the label row. The date-format range below ends at
                    ' RowOffset - 1, so it reaches the formula row but not the labels.
                    RowOffset = RowOffset + 1

                End If
            End If

            ' iEndTimeCol is 1-based, set after the increment, so it is passed to XLNumberToLetter
            ' directly. It stays -1, and no format is applied, when neither time column is shown.
            If iEndTimeCol >= 0 Then

                ws.Cells(XLNumberToLetter(iEndTimeCol) & CStr(TableStartRow + 1) & ":" & XLNumberToLetter(iEndTimeCol) & CStr(RowOffset - 1)).Style.Numberformat.Format = IIf(options.bMultiDays, gc("CAL datetime number format"), gc("CAL time number format"))
            End If

            ' The heading sits in column A of TableStartRow, one row above the column headers.
            ws.Cells(XLNumberToLetter(1) & CStr(TableStartRow)).Value = strHeading

            'set font properties of Pfm Periods
            ws.Cells(XLNumberToLetter(1) & CStr(TableStartRow)).Style.Font.Size = 12
            ws.Cells(XLNumberToLetter(1) & CStr(TableStartRow)).Style.Font.Bold = True

            ' A name the worksheet rejects throws, which is ignored, and the sheet keeps its
            ' current name.
            If options.ExcelSheetLabel <> "" Then
                Try
                    ws.Name = options.ExcelSheetLabel
                Catch ex As Exception
                End Try
            End If

            RowOffset = RowOffset + 2

            ' These clearing calls run whether or not bProgressbar was set.
            eh.Clear(CommonFilesUtil.clErrorHandling.MessageTypeEnum.Message)
            eh.SetProgressBarValue(0)

            eh.SetProgressBarValue(0)

            Return True

        Catch ex As Exception
            ' Only errors raised after the header arrays are built land here. Errors while
            ' building the arrays reach the caller as exceptions.
            eh.Clear(CommonFilesUtil.clErrorHandling.MessageTypeEnum.Message)
            eh.SetProgressBarValue(0)

            eh.SetProgressBarValue(0)

            ' The caller gets the exception text and False. Anything already written to the sheet
            ' stays there.
            strMessage = ex.Message
            Return False
        End Try

    End Function

End Class
