' Builds a calibration workbook for one boat day with EPPlus. The first sheet, Variance, is a
' summary; BSP, Tack Jibe, Mark Rounding and Sail Change sheets follow only when their report is
' requested. CreateCalibrationReport first fills in missing option lists and collects the
' variables to tabulate. It then groups phases by sailing mode and tack, writes counts and daily
' comments to the summary, and hands those same groupings and the same variable list to the
' OutputTables overloads that fill the detail sheets. The Has*Report flags on the options choose
' the sections and sheets, and this code clears a flag when its source data is absent.
Imports CommonFilesPerf.PerformanceObjects
Imports OfficeOpenXml.Style.XmlAccess
Imports OfficeOpenXml.Table
Imports OfficeOpenXml.Table.PivotTable
Imports OfficeOpenXml
Imports OfficeOpenXml.Style
Imports TenTec.Windows.iGridLib
Imports CommonFilesPerf.References
Imports CommonFilesPerf.Constants
Imports System.Globalization.CultureInfo

Partial Public Class clExcelPerfReport

#Region "Create Calibration Report"

    ''' <summary>
    ''' Returns the path of a saved temporary .xlsx file, or "" with err set to the exception
    ''' message when anything throws. The options object is changed in place: null extra-variable
    ''' lists become empty lists, report flags may be cleared, and each kept sail change gets
    ''' bSwapBeforeAfter set, so the caller sees these changes after return. err can also hold a
    ''' Tack Jibe sheet message while a path is still returned.
    ''' </summary>
    Public Function CreateCalibrationReport(opt As CommonFilesPerf.PerformanceObjects.clCalibrationReportOptions, ByRef err As String) As String
        ' Declared outside the Try so the Catch block can dispose a package that was only partly
        ' built.
        Dim pkgExcel As ExcelPackage = Nothing
        ' Captured before any change so the Finally block can restore it whether the method
        ' returns a path or fails.
        Dim prevCulture As System.Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture
        Try
            err = ""

            ' Replacing a null list with an empty one lets the loops below run without null
            ' checks. With no extras at all, only the three base variables are tabulated.
            If IsNothing(opt.ExtraBSPCalibVars) Then
                opt.ExtraBSPCalibVars = New List(Of String)
            End If

            If IsNothing(opt.ExtraTJCalibVars) Then
                opt.ExtraTJCalibVars = New List(Of String)
            End If

            If IsNothing(opt.ExtraMRCalibVars) Then
                opt.ExtraMRCalibVars = New List(Of String)
            End If

            If IsNothing(opt.ExtraSCCalibVars) Then
                opt.ExtraSCCalibVars = New List(Of String)
            End If

            ' 
            ' setup document
            Dim file As String = CommonFilesUtil.modUtilities.GetTmpFile("xlsx")

            ' This switches the calling thread to en-US until return. The month name written
            ' into the date cell follows that culture.
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")


            eh.Message("Exporting Speed and Angle Tables to Spreadsheet Table Perf Report", CommonFilesUtil.clErrorHandling.MessageTypeEnum.KeyStep)

            ' define the list of variables to display in the BSP Calibration 
            Dim lCalibBSPVars As New List(Of String)
            ' BSP, TWS and TWA always come first. Extras are appended after them in the order BSP,
            ' tack-jibe, mark-rounding, then sail-change lists. This one list is handed to every
            ' detail sheet.
            lCalibBSPVars.Add(cnVarnames.BSP)
            lCalibBSPVars.Add(cnVarnames.TWS)
            lCalibBSPVars.Add(cnVarnames.TWA)
            If opt.ExtraBSPCalibVars.Count > 0 Then
                For Each v As String In opt.ExtraBSPCalibVars
                    Try
                        ' An extra is kept only if its variable type is Angle360, and Contains
                        ' drops a name that is already present, so a name found in several option
                        ' lists appears once. A dcPerfVar lookup that throws is caught and that
                        ' name is skipped.
                        If opt.dcPerfVar.Item(v).VariableType = PerfVarTypeEnum.Angle360 And Not lCalibBSPVars.Contains(v) Then
                            lCalibBSPVars.Add(v)
                        End If
                    Catch ex As Exception
                    End Try
                Next
            End If

            ' Same filter as for the BSP extras, so a variable already added from another list is
            ' not added twice.
            If Not IsNothing(opt.ExtraTJCalibVars) Then
                For Each v As String In opt.ExtraTJCalibVars
                    Try
                        If opt.dcPerfVar.Item(v).VariableType = PerfVarTypeEnum.Angle360 And Not lCalibBSPVars.Contains(v) Then
                            lCalibBSPVars.Add(v)
                        End If
                    Catch ex As Exception
                    End Try
                Next
            End If

            If Not IsNothing(opt.ExtraMRCalibVars) Then
                For Each v As String In opt.ExtraMRCalibVars
                    Try
                        If opt.dcPerfVar.Item(v).VariableType = PerfVarTypeEnum.Angle360 And Not lCalibBSPVars.Contains(v) Then
                            lCalibBSPVars.Add(v)
                        End If
                    Catch ex As Exception
                    End Try
                Next
            End If

            If Not IsNothing(opt.ExtraSCCalibVars) Then
                For Each v As String In opt.ExtraSCCalibVars
                    Try
                        If opt.dcPerfVar.Item(v).VariableType = PerfVarTypeEnum.Angle360 And Not lCalibBSPVars.Contains(v) Then
                            lCalibBSPVars.Add(v)
                        End If
                    Catch ex As Exception
                    End Try
                Next
            End If


            '
            ' Initialise an Excel workbook
            pkgExcel = New ExcelPackage
            Dim wbExcel As ExcelWorkbook = pkgExcel.Workbook
            wbExcel.Properties.Title = opt.title
            '
            ' create Variance Worksheet
            Dim wsVariance As ExcelWorksheet = wbExcel.Worksheets.Add("Variance")

            ' Row 1 holds the title, and the summary blocks below start at row 2.
            wsVariance.Cells("A1").Value = opt.title
            wsVariance.Cells("A1").Style.Font.Size = 14

            '
            ' define the style for table headings
            Dim stlCat As ExcelNamedStyleXml = wbExcel.Styles.CreateNamedStyle(UniqueStyleName("RaceStyle"))
            ' Five named styles are registered on the workbook, each from its own UniqueStyleName
            ' call. stlCat is for bold right-aligned labels in column A, stlDate for left-aligned
            ' values in column B, stlCol and stlTitle for shaded bold headers, and stlContent for
            ' centred counts.
            stlCat.Style.HorizontalAlignment = ExcelHorizontalAlignment.Right
            stlCat.Style.Font.Bold = True

            Dim stlDate As ExcelNamedStyleXml = wbExcel.Styles.CreateNamedStyle(UniqueStyleName("RaceStyle"))
            stlDate.Style.HorizontalAlignment = ExcelHorizontalAlignment.Left
            stlDate.Style.Font.Bold = False

            Dim stlCol As ExcelNamedStyleXml = wbExcel.Styles.CreateNamedStyle(UniqueStyleName("RaceStyle"))
            stlCol.Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
            stlCol.Style.Font.Bold = True
            stlCol.Style.Fill.PatternType = ExcelFillStyle.Solid
            stlCol.Style.Fill.BackgroundColor.SetColor(System.Drawing.SystemColors.ControlLight)

            Dim stlTitle As ExcelNamedStyleXml = wbExcel.Styles.CreateNamedStyle(UniqueStyleName("RaceStyle"))
            stlTitle.Style.HorizontalAlignment = ExcelHorizontalAlignment.Right
            stlTitle.Style.Font.Bold = True
            stlTitle.Style.Fill.PatternType = ExcelFillStyle.Solid
            stlTitle.Style.Fill.BackgroundColor.SetColor(System.Drawing.SystemColors.ControlLight)

            Dim stlContent As ExcelNamedStyleXml = wbExcel.Styles.CreateNamedStyle(UniqueStyleName("RaceStyle"))
            stlContent.Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
            stlContent.Style.Font.Bold = False
            '
            ' First define the list of phases satisfying the current tacks and sailing mode 
            Dim curphase(8)() As List(Of clPhase)
            Dim curIdx As Integer
            Dim curRaceIdx As Integer
            Dim dcSC As Dictionary(Of String, List(Of clSailChange))

            Dim curSailingMode As SailingModeEnum
            ' curphase is a jagged array indexed first by the SailingModeEnum value and then by
            ' the TackEnum value. Only these four modes get an inner array of three slots, and
            ' only the Port and Stbd slots get lists, so every other entry stays Nothing.
            For Each curSailingMode In {SailingModeEnum.Upwind, SailingModeEnum.Reaching, SailingModeEnum.BroadReaching, SailingModeEnum.Downwind}

                ReDim curphase(curSailingMode)(2)

                Dim curTack As TackEnum
                For Each curTack In {TackEnum.Port, TackEnum.Stbd}

                    curphase(curSailingMode)(curTack) = New List(Of clPhase)

                Next

                ' Each phase goes into the one list for its tack and mode, and phases with any
                ' other tack are counted nowhere. The whole phase collection is scanned once per
                ' mode, and an empty collection leaves all eight lists empty with counts of 0.
                If opt.PHs.HasPhases Then
                    For Each curPh As clPhase In opt.PHs.Ph
                        If {TackEnum.Port, TackEnum.Stbd}.Contains(curPh.PhaseTack) AndAlso curPh.SailingMode = curSailingMode Then
                            curphase(curSailingMode)(curPh.PhaseTack).Add(curPh)
                        End If
                    Next
                End If
            Next
            '     
            '---------------------------------------
            ' we display an individual line for each race
            curIdx = 2
            ' curIdx is the running row number on the Variance sheet. Each block advances it, so
            ' blocks stack in the order written here and a skipped block takes no rows.
            With wsVariance
                .Cells("A" & curIdx).Value = cnVarnames.date_
                .Cells("A" & curIdx).StyleName = stlCat.Name
                .Cells("B" & curIdx).Value = opt.BoatDay.dtDate.ToString("dd MMM yyyy")
                .Cells("B" & curIdx).StyleName = stlDate.Name
                .Cells("B" & curIdx).Style.Numberformat.Format = "yyyy-mm-dd"

                curIdx += 1
                .Cells("A" & curIdx).Value = "Boat Name"
                .Cells("A" & curIdx).StyleName = stlCat.Name
                .Cells("B" & curIdx).Value = opt.BoatDay.BoatName
                .Cells("B" & curIdx).StyleName = stlDate.Name

                curIdx += 1
                .Cells("A" & curIdx).Value = "Location"
                .Cells("A" & curIdx).StyleName = stlCat.Name
                .Cells("B" & curIdx).Value = opt.BoatDay.Location
                .Cells("B" & curIdx).StyleName = stlDate.Name

                If opt.HasSpeedoReport Then
                    curIdx += 1
                    .Cells("A" & curIdx).Value = "Speed"
                    .Cells("A" & curIdx).StyleName = stlCat.Name

                    .Cells("C" & curIdx).Value = "Upwind" & vbCrLf & "Count"
                    .Cells("D" & curIdx).Value = "Reaching" & vbCrLf & "Count"
                    .Cells("E" & curIdx).Value = "BroadReaching" & vbCrLf & "Count"
                    .Cells("F" & curIdx).Value = "Downwind" & vbCrLf & "Count"

                    ' The header cells C to F hold one sailing mode each, in the same order as the
                    ' loop that fills the counts below.
                    .Cells(String.Format("C{0}:F{1}", curIdx, curIdx)).StyleName = stlCol.Name
                    .Cells(String.Format("C{0}", curIdx)).Style.Border.BorderAround(ExcelBorderStyle.Medium)
                    .Cells(String.Format("D{0}", curIdx)).Style.Border.BorderAround(ExcelBorderStyle.Medium)
                    .Cells(String.Format("E{0}", curIdx)).Style.Border.BorderAround(ExcelBorderStyle.Medium)
                    .Cells(String.Format("F{0}", curIdx)).Style.Border.BorderAround(ExcelBorderStyle.Medium)

                    curIdx += 1
                    .Cells("B" & curIdx).Value = "Port"
                    .Cells("B" & (curIdx + 1)).Value = "Stbd"
                    .Cells(String.Format("B{0}:B{1}", curIdx, curIdx + 1)).StyleName = stlCol.Name
                    .Cells(String.Format("B{0}", curIdx)).Style.Border.BorderAround(ExcelBorderStyle.Medium)
                    .Cells(String.Format("B{0}", curIdx + 1)).Style.Border.BorderAround(ExcelBorderStyle.Medium)


                    ' Port fills the first row under the header and Stbd the second, matching the
                    ' labels just placed in column B.
                    For Each curTack As TackEnum In {TackEnum.Port, TackEnum.Stbd}

                        ' create the row
                        curRaceIdx = 2

                        ' curRaceIdx starts at 2 and is incremented before use, so the four modes
                        ' land in columns 3 to 6, which are C to F.
                        For Each curSailingMode In {SailingModeEnum.Upwind, SailingModeEnum.Reaching, SailingModeEnum.BroadReaching, SailingModeEnum.Downwind}
                            curRaceIdx += 1
                            .Cells(AdrX(curRaceIdx) & curIdx).Value = curphase(curSailingMode)(curTack).Count
                            .Cells(AdrX(curRaceIdx) & curIdx).StyleName = stlContent.Name
                            .Cells(AdrX(curRaceIdx) & curIdx).Style.Border.BorderAround(ExcelBorderStyle.Medium)
                        Next
                        ' After the loop curRaceIdx is 6, so this range is columns 3 to 6 of the
                        ' current row, the four counts just written.
                        .Cells(curIdx, curRaceIdx - 3, curIdx, curRaceIdx).Style.Fill.PatternType = ExcelFillStyle.Solid
                        .Cells(curIdx, curRaceIdx - 3, curIdx, curRaceIdx).Style.Fill.BackgroundColor.SetColor(AdrX(curTack))

                        ' move to the next line
                        curIdx += 1
                    Next

                End If

                ' Clearing the flag here when there is no tack-jibe data also stops the Tack Jibe
                ' sheet from being added later.
                If IsNothing(opt.TJs) Then
                    opt.HasTackJibeReport = False
                Else
                    If Not opt.TJs.HasTackJibes Then
                        opt.HasTackJibeReport = False
                    End If
                End If
                ' With every section present the rows run: date 2, boat 3, location 4, speed
                ' header 5, Port 6, Stbd 7. curIdx is then 8, and the increment below leaves row 8
                ' blank and puts the tack header at 9, Tack at 10 and Jibe at 11. Each later block
                ' likewise starts after one blank row.
                If opt.HasTackJibeReport Then

                    ' we display an individual line for each race
                    curIdx += 1
                    .Cells("A" & curIdx).Value = "Tack Calibration"
                    .Cells("A" & curIdx).StyleName = stlCat.Name

                    .Cells("C" & curIdx).Value = "Number of Calibration Tack"
                    .Cells("D" & curIdx).Value = "Number of Calibration Jibes"
                    .Cells(String.Format("C{0}:D{1}", curIdx, curIdx)).StyleName = stlCol.Name
                    .Cells(String.Format("C{0}", curIdx)).Style.Border.BorderAround(ExcelBorderStyle.Medium)
                    .Cells(String.Format("D{0}", curIdx)).Style.Border.BorderAround(ExcelBorderStyle.Medium)

                    curIdx += 1
                    .Cells("B" & curIdx).Value = "Tack"
                    .Cells("B" & (curIdx + 1)).Value = "Jibe"
                    .Cells(String.Format("B{0}:B{1}", curIdx, curIdx + 1)).StyleName = stlCol.Name
                    .Cells(String.Format("B{0}", curIdx)).Style.Border.BorderAround(ExcelBorderStyle.Medium)
                    .Cells(String.Format("B{0}", curIdx + 1)).Style.Border.BorderAround(ExcelBorderStyle.Medium)


                    ' Rows follow IsTack, with True on the row labelled Tack and False on the Jibe
                    ' row. Columns follow IsPortToStbd, with True in C and False in D. Only
                    ' entries with IsValidCalib are counted, and the full TJ collection is scanned
                    ' once for each of the four cells.
                    For Each curIsTack As Boolean In {True, False}

                        ' create the row
                        curRaceIdx = 2
                        For Each curIsPortToStbd As Boolean In {True, False}
                            curRaceIdx += 1
                            Dim curCalibTJ As Integer = 0
                            For Each curTJ As clTackJibe In opt.TJs.TJ
                                If curTJ.IsValidCalib AndAlso curTJ.IsTack = curIsTack AndAlso curTJ.IsPortToStbd = curIsPortToStbd Then
                                    curCalibTJ += 1
                                End If
                            Next
                            .Cells(AdrX(curRaceIdx) & curIdx).Value = curCalibTJ
                            .Cells(AdrX(curRaceIdx) & curIdx).StyleName = stlContent.Name
                            .Cells(AdrX(curRaceIdx) & curIdx).Style.Border.BorderAround(ExcelBorderStyle.Medium)
                            .Cells(AdrX(curRaceIdx) & curIdx).Style.Fill.PatternType = ExcelFillStyle.Solid
                            ' Tack cells are filled orange and jibe cells gold.
                            If curIsTack Then
                                .Cells(AdrX(curRaceIdx) & curIdx).Style.Fill.BackgroundColor.SetColor(System.Drawing.Color.Orange)
                            Else
                                .Cells(AdrX(curRaceIdx) & curIdx).Style.Fill.BackgroundColor.SetColor(System.Drawing.Color.Gold)
                            End If

                        Next


                        ' move to the next line
                        curIdx += 1
                    Next

                End If

                ' As with tack-jibes, a missing or empty collection clears the flag, so neither
                ' this block nor the Mark Rounding sheet is produced.
                If IsNothing(opt.MRs) Then
                    opt.HasMarkRoundingReport = False
                Else
                    If Not opt.MRs.HasMarkRoundings Then
                        opt.HasMarkRoundingReport = False
                    End If
                End If

                If opt.HasMarkRoundingReport Then
                    ' we display an individual line for each race
                    curIdx += 1
                    .Cells("A" & curIdx).Value = "Mark Rounding Calibration"
                    .Cells("A" & curIdx).StyleName = stlCat.Name

                    .Cells("C" & curIdx).Value = "Count"
                    .Cells(String.Format("C{0}", curIdx)).StyleName = stlCol.Name
                    .Cells(String.Format("C{0}", curIdx)).Style.Border.BorderAround(ExcelBorderStyle.Medium)

                    curIdx += 1
                    .Cells("B" & curIdx).Value = "Top Mark"
                    .Cells("B" & (curIdx + 1)).Value = "Bottom Mark"
                    .Cells(String.Format("B{0}:B{1}", curIdx, curIdx + 1)).StyleName = stlCol.Name
                    .Cells(String.Format("B{0}", curIdx)).Style.Border.BorderAround(ExcelBorderStyle.Medium)
                    .Cells(String.Format("B{0}", curIdx + 1)).Style.Border.BorderAround(ExcelBorderStyle.Medium)

                    ' Only column C is used, because curRaceIdx is fixed at 3. The top-mark row
                    ' counts valid roundings with IsTopMark True and the bottom-mark row counts
                    ' the other valid ones, filled blue and cyan respectively.
                    For Each curIsTopMark As Boolean In {True, False}

                        ' create the row
                        curRaceIdx = 3
                        Dim curCalibMR As Integer = 0
                        For Each curMR As clMarkRounding In opt.MRs.MR
                            If curMR.IsValid AndAlso curMR.IsTopMark = curIsTopMark Then
                                curCalibMR += 1
                            End If
                        Next
                        .Cells(AdrX(curRaceIdx) & curIdx).Value = curCalibMR
                        .Cells(AdrX(curRaceIdx) & curIdx).StyleName = stlContent.Name
                        .Cells(AdrX(curRaceIdx) & curIdx).Style.Border.BorderAround(ExcelBorderStyle.Medium)
                        .Cells(AdrX(curRaceIdx) & curIdx).Style.Fill.PatternType = ExcelFillStyle.Solid
                        If curIsTopMark Then
                            .Cells(AdrX(curRaceIdx) & curIdx).Style.Fill.BackgroundColor.SetColor(System.Drawing.Color.Blue)
                        Else
                            .Cells(AdrX(curRaceIdx) & curIdx).Style.Fill.BackgroundColor.SetColor(System.Drawing.Color.Cyan)
                        End If

                        ' move to the next line
                        curIdx += 1
                    Next

                End If


                ' Created even when no sail-change report is made, so the later sheet call always
                ' gets a dictionary. Each key is a sail-change type string and its value holds the
                ' kept sail changes of that type.
                dcSC = New Dictionary(Of String, List(Of clSailChange))

                If IsNothing(opt.SCs) Then
                    opt.HasSailChangeReport = False
                Else
                    If Not opt.SCs.HasSailChanges Then
                        opt.HasSailChangeReport = False
                    End If
                End If
                If opt.HasSailChangeReport Then

                    For idxSailChange = 0 To UBound(opt.SCs.SC)
                        eh.SetProgressBarValue(idxSailChange + 1, opt.SCs.SC.Length)
                        ' Invalid sail changes are dropped first; the checks below may drop more
                        ' with Continue For, which moves straight to the next index.
                        If opt.SCs.SC(idxSailChange).IsValid Then

                            '
                            ' we filter out those sail changes that do not satisfy the upwashtable criteria
                            Dim sUpwashTableBefore = opt.SCs.SC(idxSailChange).SailsUpBefore.Label(False, True, True)
                            Dim sUpwashTableAfter = opt.SCs.SC(idxSailChange).SailsUpAfter.Label(False, True, True)
                            ' The labels of the sails up before and after are looked up in the
                            ' list stored under cnSailingMethods.AC72, and a match on either side
                            ' drops the sail change. When that key is absent, this filter drops
                            ' nothing.
                            If opt.SCs.dcUpwashTableMapping.ContainsKey(cnSailingMethods.AC72) Then
                                If opt.SCs.dcUpwashTableMapping(cnSailingMethods.AC72).Contains(sUpwashTableBefore) Then
                                    Continue For
                                End If
                                If opt.SCs.dcUpwashTableMapping(cnSailingMethods.AC72).Contains(sUpwashTableAfter) Then
                                    Continue For
                                End If
                            End If
                            ' skip that table if it uses the same upwash table before and after...
                            If opt.IgnoreSameUpwashTableBeforeAfter Then
                                ' With the option set, a change whose upwash table name is the
                                ' same before and after is not counted.
                                If opt.SCs.SC(idxSailChange).UpwashTableNameBefore = opt.SCs.SC(idxSailChange).UpwashTableNameAfter Then
                                    Continue For
                                End If
                            End If
                            ' skip that table if it is Unassigned
                            If opt.IgnoreUnassignedUpwashTable Then
                                ' With the option set, Unassigned on either side is enough to skip
                                ' the change.
                                If opt.SCs.SC(idxSailChange).UpwashTableNameBefore = cnConfig.Unassigned Or opt.SCs.SC(idxSailChange).UpwashTableNameAfter = cnConfig.Unassigned Then
                                    Continue For
                                End If
                            End If

                            ' The type key puts the two upwash table names in sorted order, so a
                            ' change and its reverse share one group. For example, before B and
                            ' after A gives bSwapBeforeAfter True and the key A, connector, B, the
                            ' same key as a change from A to B. The flag is stored on the sail
                            ' change itself for the sheet output.
                            opt.SCs.SC(idxSailChange).bSwapBeforeAfter = (opt.SCs.SC(idxSailChange).UpwashTableNameBefore > opt.SCs.SC(idxSailChange).UpwashTableNameAfter)
                            Dim curSCType As String = IIf(opt.SCs.SC(idxSailChange).bSwapBeforeAfter, opt.SCs.SC(idxSailChange).UpwashTableNameAfter, opt.SCs.SC(idxSailChange).UpwashTableNameBefore) & UPWASH_CONNECTOR & IIf(opt.SCs.SC(idxSailChange).bSwapBeforeAfter, opt.SCs.SC(idxSailChange).UpwashTableNameBefore, opt.SCs.SC(idxSailChange).UpwashTableNameAfter)
                            If Not dcSC.ContainsKey(curSCType) Then
                                Dim loSC As New List(Of clSailChange)
                                dcSC.Add(curSCType, loSC)
                            End If
                            ' regardless whether we want to swap the sails before/after in the calibration table created here, we store all sail changes 
                            ' if we want to swap, it will be done in every step.
                            dcSC(curSCType).Add(opt.SCs.SC(idxSailChange))

                        End If
                    Next


                    ' we display an individual line for each race
                    curIdx += 1
                    .Cells("A" & curIdx).Value = "Sail Change Calibration"
                    .Cells("A" & curIdx).StyleName = stlCat.Name


                    ' dcSC can be empty even with the report on, when every sail change was
                    ' invalid or filtered out. In that case only a message is written.
                    If dcSC.Count = 0 Then
                        .Cells("B" & curIdx).Value = "No Sail Changes in the Calibration Condition Table"
                    Else
                        .Cells("B" & curIdx).Value = "Count"
                        .Cells("C" & curIdx).Value = "Sail Change Type"
                        .Cells(String.Format("B{0}:C{1}", curIdx, curIdx)).StyleName = stlCol.Name
                        .Cells(String.Format("B{0}", curIdx)).Style.Border.BorderAround(ExcelBorderStyle.Medium)
                        .Cells(String.Format("C{0}", curIdx)).Style.Border.BorderAround(ExcelBorderStyle.Medium)

                        ' One row per type in the dictionary's enumeration order, with the number
                        ' of kept sail changes in B and the type key in C.
                        For Each curSCType As String In dcSC.Keys
                            ' move to the next line
                            curIdx += 1
                            .Cells("B" & curIdx).Value = dcSC(curSCType).Count
                            .Cells("B" & curIdx).Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                            .Cells(String.Format("B{0}", curIdx)).Style.Border.BorderAround(ExcelBorderStyle.Medium)
                            .Cells("C" & curIdx).Value = curSCType
                            .Cells(String.Format("C{0}", curIdx)).Style.Border.BorderAround(ExcelBorderStyle.Medium)
                        Next

                    End If

                End If

                ' move to the next line
                If Not IsNothing(opt.BoatDay.DailyComments) Then
                    ' This increment leaves a blank row before the comments. Each comment that is
                    ' present takes one row and advances curIdx, and an absent one takes none.
                    curIdx += 1
                    If opt.BoatDay.DailyComments.CalibrationQuality <> Nothing Then
                        .Cells("A" & curIdx).Value = "Calibration Quality"
                        .Cells("A" & curIdx).StyleName = stlCat.Name
                        .Cells("B" & curIdx).Value = opt.BoatDay.DailyComments.CalibrationQuality
                        .Cells("B" & curIdx).StyleName = stlDate.Name
                        .Cells("B" & curIdx).Style.WrapText = False

                        curIdx += 1
                    End If
                    If opt.BoatDay.DailyComments.CalibrationComments <> "" Then
                        .Cells("A" & curIdx).Value = "Calibration Comments"
                        .Cells("A" & curIdx).StyleName = stlCat.Name
                        .Cells("B" & curIdx).Value = opt.BoatDay.DailyComments.CalibrationComments
                        .Cells("B" & curIdx).StyleName = stlDate.Name
                        .Cells("B" & curIdx).Style.WrapText = False

                        curIdx += 1
                    End If
                    If opt.BoatDay.DailyComments.ElectronicsComments <> "" Then
                        .Cells("A" & curIdx).Value = "Electronics Comments"
                        .Cells("A" & curIdx).StyleName = stlCat.Name
                        .Cells("B" & curIdx).Value = opt.BoatDay.DailyComments.ElectronicsComments
                        .Cells("B" & curIdx).StyleName = stlDate.Name
                        .Cells("B" & curIdx).Style.WrapText = False

                        curIdx += 1
                    End If

                End If

            End With

            ' Only column A, which holds the labels, is autofitted.
            wsVariance.Column(1).AutoFit()


            ' Detail sheets are added after Variance in the order BSP, Tack Jibe, Mark Rounding,
            ' Sail Change, each only while its flag is still set.
            If opt.HasSpeedoReport Then
                ' add BSP spreadsheet
                Dim wsBSP As OfficeOpenXml.ExcelWorksheet = wbExcel.Worksheets.Add("BSP")
                ' Gets the same phase grouping that produced the summary counts, so the sheet and
                ' the counts come from one filtering.
                OutputTables(wsBSP, curphase, opt, lCalibBSPVars)
            End If

            If opt.HasTackJibeReport Then
                ' add Tack spreadsheet
                If Not IsNothing(opt.TJs) Then
                    If opt.TJs.HasTackJibes Then
                        Dim wsTack As OfficeOpenXml.ExcelWorksheet = wbExcel.Worksheets.Add("Tack Jibe")
                        err = ""
                        ' This overload reports failure through its return value and err. A
                        ' failure is only logged as a warning, the rest of the workbook is still
                        ' built, and err stays set while a path is returned.
                        If Not OutputTables(wbExcel, wsTack, opt, lCalibBSPVars, err) Then
                            eh.Message("Error while exporting Table Analysis' Tack Jibe Table: " & err, CommonFilesUtil.clErrorHandling.MessageTypeEnum.Warning)
                        End If
                    End If
                End If
            End If

            If opt.HasMarkRoundingReport Then
                ' add MarkRounding spreadsheet
                If Not IsNothing(opt.MRs) Then
                    If opt.MRs.HasMarkRoundings Then
                        Dim wsMR As OfficeOpenXml.ExcelWorksheet = wbExcel.Worksheets.Add("Mark Rounding")
                        OutputTables(wsMR, opt, lCalibBSPVars)
                    End If
                End If
            End If

            If opt.HasSailChangeReport Then
                ' add SailChange spreadsheet
                If Not IsNothing(opt.SCs) AndAlso opt.SCs.HasSailChanges Then
                    Dim wsSC As OfficeOpenXml.ExcelWorksheet = wbExcel.Worksheets.Add("Sail Change")
                    ' dcSC carries the filtered, grouped sail changes built above, so this sheet
                    ' applies the same skip rules and type keys as the summary.
                    OutputTables(wsSC, opt, dcSC, lCalibBSPVars)
                End If
            End If

            ' then we save the Excel File
            pkgExcel.SaveAs(New IO.FileInfo(file))
            ' Disposed only after SaveAs has written the file to the temporary path that is
            ' returned.
            pkgExcel.Dispose()

            Return file

        Catch ex As Exception
            ' pkgExcel is still Nothing if the failure came before the package was created.
            If Not IsNothing(pkgExcel) Then
                pkgExcel.Dispose()
            End If
            err = ex.Message
            Return ""
        Finally
            ' Runs on both the success path and the failure path, so the thread never keeps en-US
            ' after this method.
            System.Threading.Thread.CurrentThread.CurrentCulture = prevCulture
        End Try
    End Function

#End Region

End Class
