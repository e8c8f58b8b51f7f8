' Builds an Excel report in which each table row is one entry of TWSBins and each column shows one
' result for that bin. The grouped phases come from GetGroupedAndBinnedVmgPhases as one clPhase
' array per bin. The first element of each array supplies the cell value, and the whole array
' feeds hidden cell comments. Columns are appended left to right through the running index xx,
' each optional section gated by its own flag, and a repeated bin column and a border close the
' table. Results go back through shared fields (bWorkThreadSuccess, strWorkErrorMessage and the
' file at strWorkFilePath), while bInterrupt is polled between sections and rows.
Imports System.Drawing
Imports MathNet.Numerics.Statistics
Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesUtil
Imports System.IO
Imports OfficeOpenXml
Imports OfficeOpenXml.Drawing
Imports System.Threading
Partial Public Class clExcelBinReport_Thread
    ''' <summary>
    ''' Runs as the body of the worker thread and reports only through shared fields, so the caller
    ''' must read bWorkThreadSuccess and strWorkErrorMessage after it returns. It is true after a
    ''' successful save or for empty input, and false after an exception or an interrupt.
    ''' </summary>
    Sub CreateExcelUpDnTargetReport()
        Dim strFunctionName As String = ""
        Dim LeftEdge As Integer
        Dim RightEdge As Integer
        Dim RowOffset As Integer
        Dim ErrorMessage As String = ""
        Dim yy As Integer
        Dim xx As Integer
        ' Progress counter: it starts at 10, each step adds 10, and the value is reported Mod 100.
        ' With many performance variables it wraps, for example 90 + 10 = 100 is reported as 0.
        Dim nInputRowMin As Integer = 10
        ' Sized to TWSBins here but replaced wholesale by the array returned from
        ' GetGroupedAndBinnedVmgPhases.
        Dim phOneBin(UBound(TWSBins))() As clPhase
        Dim ExcelFile As ExcelPackage = Nothing
        Try
            ' Sets the culture of this worker thread from gc(175468), so CStr and number-to-text
            ' conversions below follow that culture instead of the thread default.
            System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo(gc(175468))
            ' Resets the shared result fields before any work, so a failure at any later point
            ' leaves bWorkThreadSuccess false and a stale message is not reported.
            strWorkErrorMessage = ""
            bWorkThreadSuccess = False
            oWorkErrorHandler.Clear()
            ' The new clCommonPerfFunctions instance is given the same error handler, so its
            ' messages land in the same log as this method's.
            oWorkPerfFunctions = New clCommonPerfFunctions(oWorkErrorHandler)
            iBoatPictureCount = 0
            oWorkErrorHandler.Message(gc(186994), (clErrorHandling.MessageTypeEnum.EndOneStep Or clErrorHandling.MessageTypeEnum.Information))
            nInputRowMin += 10
            RaiseEvent SetProgressbarValue(nInputRowMin Mod 100, 100)
            ' With no input phases there is nothing to bin. The warning is shown and the method
            ' returns before any workbook is created, so no file is written.
            If IsNothing(inputPh) OrElse inputPh.Length = 0 Then
                oWorkErrorHandler.Clear(clErrorHandling.MessageTypeEnum.StartAllSteps)
                oWorkErrorHandler.SetProgressBarValue(0)
                oWorkErrorHandler.Message(gc(187069), clErrorHandling.MessageTypeEnum.WarningError)
                oWorkErrorHandler.SetProgressBarValue(0)
                bWorkThreadSuccess = True   'need to do this in order to show the message "empty result" and not "interrupt"
                Exit Sub
            End If

            Dim ExcelWkBk As ExcelWorkbook
            Dim ExcelWkSht As ExcelWorksheet

            ' From here on, the Finally block disposes the package on any path that does not reach
            ' the save.
            ExcelFile = New ExcelPackage
            'Create a new Excel workbook
            ExcelWkBk = ExcelFile.Workbook
            ExcelWkBk.Properties.Title = CStr(IIf(bWorkByAngle, gc(35915), gc(35879))) & gc(187108)
            ' An interrupt at this point jumps past the Catch to the check after the Try, so
            ' nothing is saved.
            If bInterrupt Then Exit Try

            Dim strTitle As String = gc(15698)
            Dim nRound As Integer = 1
            ' strTitle is later passed to Value() as the key of the number shown in group
            ' comments, and nRound gives its digits. Criteria not listed keep gc(15698) with 1
            ' digit, while SOG and GeoSPD use 2.
            Select Case PerfCriteria
                Case PerfConstants.PerfCriteriaEnum.BSP
                    strTitle = gc(71572)
                Case PerfConstants.PerfCriteriaEnum.SOG
                    strTitle = gc(4669)
                    nRound = 2
                Case PerfConstants.PerfCriteriaEnum.GeoSPD
                    strTitle = gc(9547)
                    nRound = 2
            End Select

            'Create the data needed
            oWorkErrorHandler.Message(gc(185951), (clErrorHandling.MessageTypeEnum.EndOneStep Or clErrorHandling.MessageTypeEnum.Information))
            nInputRowMin += 10
            RaiseEvent SetProgressbarValue(nInputRowMin Mod 100, 100)
            strFunctionName = ""
            ' Returns one clPhase array per TWSBins entry, in the same order. A Nothing entry
            ' means the bin has no result, and its row stays empty in every data column.
            phOneBin = oWorkPerfFunctions.GetGroupedAndBinnedVmgPhases(inputPh, bWorkByAngle, TWSBins, AsymmetricalWindowHalfBin, PerfCriteria,
                                dicPerfVariableDef, HasBinGrouping, strGroupBy, bIgnoreMainsails, bIgnoreStaysails, bIgnoreReefs,
                                intRemoveTopNumPhases, intAverageTopNumPhases, intMinNumPhasesPerGroup, minTimeBetweenPhasesSec,
                                DisplayXOSail, XOElements.ToArray, bAverageFromListVar, strFunctionName)
            ' A Nothing result goes to the outer Catch, which stores the message and fails the
            ' whole report.
            If IsNothing(phOneBin) Then Throw New Exception(gc(186010) & ErrorMessage)
            ' Finds the first and last non-empty bins. For example, with 6 bins where bins 0 and 5
            ' are Nothing, LeftEdge = 1 and RightEdge = 4. If every bin is Nothing, neither loop
            ' assigns a value, both edges keep their starting values, and nothing is trimmed.
            LeftEdge = 0
            RightEdge = UBound(phOneBin)
            For bb = 0 To UBound(phOneBin)
                If Not IsNothing(phOneBin(bb)) Then
                    LeftEdge = bb
                    Exit For
                End If
            Next
            For bb = UBound(phOneBin) To 0 Step -1
                If Not IsNothing(phOneBin(bb)) Then
                    RightEdge = bb
                    Exit For
                End If
            Next
            ' Trims both arrays by the same offsets so that index bb still refers to the same bin
            ' in TWSBins and phOneBin. In the example, twsTemp gets 4 elements copied from indices
            ' 1 to 4. TWSBins is a shared field, so the bin-count dictionary and every loop below
            ' use the trimmed list.
            If LeftEdge > 0 Or RightEdge < UBound(phOneBin) Then
                'we need to resize the tws bin array
                Dim twsTemp(RightEdge - LeftEdge) As Double
                Array.Copy(TWSBins, LeftEdge, twsTemp, 0, RightEdge - LeftEdge + 1)
                TWSBins = twsTemp

                Dim phTemp((RightEdge - LeftEdge))() As clPhase
                For bb = LeftEdge To RightEdge
                    phTemp(bb - LeftEdge) = phOneBin(bb)
                Next
                phOneBin = phTemp
            End If

            ' Blanks bins with fewer than 2 groups so that only bins with a crossover show values.
            ' The trimming is not redone, so such rows remain in the table but empty.
            If OnlyCellsWithCrossover = True Then
                For twsBin = 0 To UBound(phOneBin)
                    If Not IsNothing(phOneBin(twsBin)) Then
                        If phOneBin(twsBin).Length < 2 Then
                            phOneBin(twsBin) = Nothing
                        End If
                    End If
                Next
            End If

            'write the data
            oWorkErrorHandler.Message(gc(187145), (clErrorHandling.MessageTypeEnum.EndOneStep Or clErrorHandling.MessageTypeEnum.Information))
            nInputRowMin += 10
            RaiseEvent SetProgressbarValue(nInputRowMin Mod 100, 100)
            'Create a new Excel sheet
            ExcelWkSht = ExcelWkBk.Worksheets.Add(CStr(IIf(bWorkByAngle, gc(35915), gc(35879))).ToString & gc(187198))

            ExcelWkSht.Cells(gc(175714)).Value = gc(187221)
            ExcelWkSht.Cells(gc(176986)).Value = strTitle
            ExcelWkSht.Cells(gc(175719)).Value = gc(187240)
            ExcelWkSht.Cells(gc(187253)).Value = PolarName

            ' The comment block is written only when ReportComments is not empty, and RowOffset
            ' below shifts down one row to make room for it.
            If ReportComments <> "" Then
                ExcelWkSht.Cells(gc(187258)).Value = gc(24568)
                ReportComments = ReportComments.Replace(gc(175738), gc(26403))
                ReportComments = ReportComments.Replace(gc(164693), "")
                ExcelWkSht.Cells(gc(187263)).Value = ReportComments
            End If

            ExcelWkSht.Cells(gc(187268)).Style.Font.Bold = True
            ExcelWkSht.Cells(gc(187268)).Style.HorizontalAlignment = Style.ExcelHorizontalAlignment.Right
            ' RowOffset is the table's header row: 5 without comments, 6 with them. The title sits
            ' on row RowOffset - 1.
            RowOffset = CInt(IIf(ReportComments = "", 5, 6))
            ExcelWkSht.Cells(CStr(RowOffset - 1) & gc(70629) & CStr(RowOffset - 1)).Style.Font.Bold = True
            ExcelWkSht.Cells(CStr(RowOffset - 1) & gc(70629) & CStr(RowOffset - 1)).Style.Font.Size = 16
            ExcelWkSht.Cells(bcol2A1(1) & CStr(RowOffset - 1)).Value = CStr(IIf(bWorkByAngle, gc(35915), gc(35879))).ToString
            ' xx is the current column number, and column 1 holds the bin values. strUL records
            ' the table's top-left corner for the border drawn at the end.
            xx = 0
            xx += 1
            Dim strUL As String = bcol2A1(xx) & CStr(RowOffset)
            ExcelWkSht.Cells(CStr(RowOffset) & gc(70629) & CStr(RowOffset)).Style.Font.Bold = True
            ExcelWkSht.Cells(CStr(RowOffset) & gc(70629) & CStr(RowOffset)).Style.Font.Size = 12
            ExcelWkSht.Cells(bcol2A1(xx) & CStr(RowOffset)).Value = gc(5186)
            ExcelWkSht.Cells(CStr(RowOffset) & gc(70629) & CStr(RowOffset)).Style.HorizontalAlignment = Style.ExcelHorizontalAlignment.Center
            ExcelWkSht.Cells(CStr(RowOffset) & gc(70629) & CStr(RowOffset)).Style.VerticalAlignment = Style.ExcelVerticalAlignment.Center
            ' Writes the bins in reverse, so the last bin is at the top. With RowOffset 5 and 4
            ' bins, row 6 gets TWSBins(3) and row 9 gets TWSBins(0). This matches yy = RowOffset +
            ' TWSBins.Length - bb used by every data column.
            For bb = 0 To UBound(TWSBins)
                ExcelWkSht.Cells(bcol2A1(xx) & (RowOffset + 1 + bb).ToString).Value = TWSBins(UBound(TWSBins) - bb)
            Next bb
            ExcelWkSht.Cells(bcol2A1(xx) & CStr(RowOffset) & gc(70629) & bcol2A1(xx) & CStr(RowOffset + TWSBins.Length)).Style.HorizontalAlignment = Style.ExcelHorizontalAlignment.Center
            ExcelWkSht.Cells(bcol2A1(xx) & CStr(RowOffset) & gc(70629) & bcol2A1(xx) & CStr(RowOffset + TWSBins.Length)).Style.VerticalAlignment = Style.ExcelVerticalAlignment.Center
            ExcelWkSht.Cells(bcol2A1(xx) & CStr(RowOffset) & gc(70629) & bcol2A1(xx) & CStr(RowOffset + TWSBins.Length)).Style.Fill.PatternType = Style.ExcelFillStyle.Solid
            ExcelWkSht.Cells(bcol2A1(xx) & CStr(RowOffset) & gc(70629) & bcol2A1(xx) & CStr(RowOffset + TWSBins.Length)).Style.Fill.BackgroundColor.SetColor(Color.LightGray)

            ' This section uses two columns, xx for raw phase counts and xx + 1 for NumPhInAvg,
            ' which is why xx is advanced once more after the loop.
            If bBinCountReport = True Then
                oWorkErrorHandler.Message(gc(187279), (clErrorHandling.MessageTypeEnum.EndOneStep Or clErrorHandling.MessageTypeEnum.Information))
                nInputRowMin += 10
                RaiseEvent SetProgressbarValue(nInputRowMin Mod 100, 100)
                ' One dictionary per bin, mapping a group key to a count. It is computed from the
                ' already trimmed TWSBins, so dicBinCount(bb) lines up with phOneBin(bb).
                Dim dicBinCount() As Dictionary(Of String, Integer) = oWorkPerfFunctions.GetVmgBinCountGroupDictionnary(inputPh, bWorkByAngle, TWSBins, strGroupBy,
                                                                                                                        bIgnoreMainsails, bIgnoreStaysails, bIgnoreReefs)
                xx += 1
                ExcelWkSht.Cells(bcol2A1(xx) & CStr(RowOffset)).Value = gc(187342)
                ExcelWkSht.Cells(bcol2A1(xx) & CStr(RowOffset)).Style.Fill.PatternType = Style.ExcelFillStyle.Solid
                ExcelWkSht.Cells(bcol2A1(xx) & CStr(RowOffset)).Style.Fill.BackgroundColor.SetColor(Color.LightGray)

                ExcelWkSht.Cells(bcol2A1(xx + 1) & CStr(RowOffset)).Value = gc(187353)
                ExcelWkSht.Cells(bcol2A1(xx + 1) & CStr(RowOffset)).Style.Fill.PatternType = Style.ExcelFillStyle.Solid
                ExcelWkSht.Cells(bcol2A1(xx + 1) & CStr(RowOffset)).Style.Fill.BackgroundColor.SetColor(Color.LightGray)

                For bb = 0 To UBound(TWSBins)
                    If bInterrupt Then Exit Try
                    oWorkErrorHandler.SetProgressBarValue(bb + 1, TWSBins.Length)
                    ' Row of bin bb: with RowOffset 5 and 4 bins, bb = 0 goes to row 9 and bb = 3
                    ' to row 6, the same rows that carry those bins in column 1.
                    yy = RowOffset + TWSBins.Length - bb
                    Dim nCount As Integer = 0
                    ' Counts the raw input phases whose TWS_Bin exactly equals this bin value and
                    ' whose mode is Upwind when bWorkByAngle is set, or Downwind otherwise.
                    For zz = 0 To UBound(inputPh)
                        If inputPh(zz).TWS_Bin = TWSBins(bb) Then
                            If bWorkByAngle And (inputPh(zz).SailingMode = SailingModeEnum.Upwind) = False Then Continue For
                            If bWorkByAngle = False And (inputPh(zz).SailingMode = SailingModeEnum.Downwind) = False Then Continue For
                            nCount += 1
                        End If
                    Next zz
                    ' A zero count skips the whole row, including the NumPhInAvg column, even if
                    ' phOneBin(bb) has data.
                    If nCount = 0 Then Continue For
                    ExcelWkSht.Cells(bcol2A1(xx) & CStr(yy)).Value = nCount
                    'point of sail polar
                    If Not IsNothing(phOneBin(bb)) Then
                        ' Only the first group's NumPhInAvg is shown, and the other groups appear
                        ' only in the comment.
                        ExcelWkSht.Cells(bcol2A1(xx + 1) & CStr(yy)).Value = phOneBin(bb)(0).NumPhInAvg
                    End If
                    'add comment to the polar
                    If HasBinGrouping = True Then
                        ' The count cell is underlined when the dictionary holds more than one
                        ' group, and the NumPhInAvg cell when the bin has at least two grouped
                        ' phases.
                        If dicBinCount(bb).Count > 0 Then
                            If UnderLineCellsWithCrossover = True Then
                                If dicBinCount(bb).Count > 1 Then
                                    ExcelWkSht.Cells(bcol2A1(xx) & CStr(yy)).Style.Font.UnderLine = True
                                End If
                                If Not IsNothing(phOneBin(bb)) Then
                                    If phOneBin(bb).Length >= 2 Then
                                        ExcelWkSht.Cells(bcol2A1(xx + 1) & CStr(yy)).Style.Font.UnderLine = True
                                    End If
                                End If
                            End If
                            If DisplayGroupResult <> DisplayGroupResultType.None Then
                                'add label
                                Dim comment As String = ""
                                ' One entry per dictionary key, made of the key, gc(118584), the
                                ' count and gc(971), with entries separated by gc(12160).
                                For Each strone In dicBinCount(bb).Keys
                                    comment &= IIf(comment = "", "", gc(12160)) & strone & gc(118584) & dicBinCount(bb).Item(strone) & gc(971)
                                Next
                                Dim commentThis As ExcelComment = ExcelWkSht.Cells(bcol2A1(xx) & CStr(yy)).AddComment(comment, gc(14372))
                                ' Hidden comment, sized to its text, so it appears only when the
                                ' cell is hovered.
                                commentThis.Visible = False
                                commentThis.AutoFit = True

                                ' The second comment lists every grouped phase of the bin. When
                                ' strGroupBy equals gc(6694) the entry uses the SailsUp label with
                                ' the ignore flags inverted; otherwise it uses Value(strGroupBy).
                                comment = ""
                                If Not IsNothing(phOneBin(bb)) Then
                                    For cc = 0 To UBound(phOneBin(bb))
                                        If comment <> "" Then comment &= gc(12160)
                                        ' If building one entry throws, the text already appended
                                        ' for it stays and the loop moves on to the next group.
                                        Try
                                            If strGroupBy = gc(6694) Then
                                                comment &= phOneBin(bb)(cc).SailsUp.Label(Not bIgnoreMainsails, Not bIgnoreReefs, Not bIgnoreStaysails)
                                            Else
                                                comment &= phOneBin(bb)(cc).Value(strGroupBy)
                                            End If
                                            comment &= gc(118584) & phOneBin(bb)(cc).NumPhInAvg & gc(187364)
                                        Catch ex As Exception

                                        End Try
                                    Next
                                    Dim commentw As ExcelComment = ExcelWkSht.Cells(bcol2A1(xx + 1) & CStr(yy)).AddComment(comment, gc(14372))
                                    commentw.Visible = False
                                    commentw.AutoFit = True
                                End If
                            End If
                        End If
                    End If
                Next bb
                ExcelWkSht.Cells(bcol2A1(xx) & CStr(RowOffset) & gc(70629) & bcol2A1(xx + 1) & CStr(RowOffset + TWSBins.Length)).Style.HorizontalAlignment = Style.ExcelHorizontalAlignment.Center
                ExcelWkSht.Cells(bcol2A1(xx) & CStr(RowOffset) & gc(70629) & bcol2A1(xx + 1) & CStr(RowOffset + TWSBins.Length)).Style.VerticalAlignment = Style.ExcelVerticalAlignment.Center
                ' Accounts for the second column (xx + 1) used by this section.
                xx = xx + 1
            End If
            If bInterrupt Then Exit Try

            ' Shows the first group's SailsUp label. Underline and comment are added only when
            ' grouping is on and the bin has at least two groups; the Continue For statements skip
            ' them otherwise.
            If bSailsUpReport = True Then
                oWorkErrorHandler.Message(gc(187371), (clErrorHandling.MessageTypeEnum.EndOneStep Or clErrorHandling.MessageTypeEnum.Information))
                nInputRowMin += 10
                RaiseEvent SetProgressbarValue(nInputRowMin Mod 100, 100)
                xx += 1
                ExcelWkSht.Cells(bcol2A1(xx) & CStr(RowOffset)).Value = gc(6694)
                ExcelWkSht.Cells(bcol2A1(xx) & CStr(RowOffset)).Style.Fill.PatternType = Style.ExcelFillStyle.Solid
                ExcelWkSht.Cells(bcol2A1(xx) & CStr(RowOffset)).Style.Fill.BackgroundColor.SetColor(Color.LightGray)
                For bb = 0 To UBound(TWSBins)
                    If bInterrupt Then Exit Try
                    oWorkErrorHandler.SetProgressBarValue(bb + 1, TWSBins.Length)
                    yy = RowOffset + TWSBins.Length - bb
                    If Not IsNothing(phOneBin(bb)) Then
                        If phOneBin(bb).Length = 0 Then Continue For
                        ' Argument order of Label as used throughout: mainsail flag, reef flag,
                        ' staysail flag, each the inverse of the matching bIgnore option.
                        ExcelWkSht.Cells(bcol2A1(xx) & CStr(yy)).Value = phOneBin(bb)(0).SailsUp.Label(Not bIgnoreMainsails, Not bIgnoreReefs, Not bIgnoreStaysails)
                        If HasBinGrouping = False Then Continue For
                        If phOneBin(bb).Length <= 1 Then Continue For
                        If UnderLineCellsWithCrossover = True Then
                            ExcelWkSht.Cells(bcol2A1(xx) & CStr(yy)).Style.Font.UnderLine = True
                        End If
                        If DisplayGroupResult <> DisplayGroupResultType.None Then
                            Dim comment As String = ""
                            For c = 0 To UBound(phOneBin(bb))
                                If comment <> "" Then comment &= gc(12160)
                                Try
                                    If strGroupBy = gc(6694) Then
                                        comment &= phOneBin(bb)(c).SailsUp.Label(Not bIgnoreMainsails, Not bIgnoreReefs, Not bIgnoreStaysails)
                                    Else
                                        comment &= phOneBin(bb)(c).Value(strGroupBy)
                                    End If
                                    ' Adds the group's strTitle value rounded to nRound digits.
                                    ' The suffix is gc(36387) when strTitle contains that text,
                                    ' and gc(141397) otherwise.
                                    comment &= gc(118584) & JalneRel.Misc.MathRound(phOneBin(bb)(c).Value(strTitle), nRound) & IIf(strTitle.Contains(gc(36387)), gc(36387), gc(141397))
                                    comment &= gc(53784) & phOneBin(bb)(c).NumPhInAvg & gc(187364)
                                Catch ex As Exception

                                End Try
                            Next
                            Dim commentsu As ExcelComment = ExcelWkSht.Cells(bcol2A1(xx) & CStr(yy)).AddComment(comment, gc(14372))
                            commentsu.Visible = False
                            commentsu.AutoFit = True
                        End If
                    End If
                Next bb
                ExcelWkSht.Cells(bcol2A1(xx) & CStr(RowOffset) & gc(70629) & bcol2A1(xx) & CStr(RowOffset + TWSBins.Length)).Style.HorizontalAlignment = Style.ExcelHorizontalAlignment.Center
                ExcelWkSht.Cells(bcol2A1(xx) & CStr(RowOffset) & gc(70629) & bcol2A1(xx) & CStr(RowOffset + TWSBins.Length)).Style.VerticalAlignment = Style.ExcelVerticalAlignment.Center
            End If
            If bInterrupt Then Exit Try

            ' Each of the following three columns is gated by bMainsailReport. This one shows
            ' Label(True, False, False), which sets only the first (mainsail) position.
            If bMainsailReport = True Then
                oWorkErrorHandler.Message(gc(187438), (clErrorHandling.MessageTypeEnum.EndOneStep Or clErrorHandling.MessageTypeEnum.Information))
                nInputRowMin += 10
                RaiseEvent SetProgressbarValue(nInputRowMin Mod 100, 100)
                xx += 1
                ExcelWkSht.Cells(bcol2A1(xx) & CStr(RowOffset)).Value = gc(4529)
                ExcelWkSht.Cells(bcol2A1(xx) & CStr(RowOffset)).Style.Fill.PatternType = Style.ExcelFillStyle.Solid
                ExcelWkSht.Cells(bcol2A1(xx) & CStr(RowOffset)).Style.Fill.BackgroundColor.SetColor(Color.LightGray)
                For bb = 0 To UBound(TWSBins)
                    If bInterrupt Then Exit Try
                    oWorkErrorHandler.SetProgressBarValue(bb + 1, TWSBins.Length)
                    yy = RowOffset + TWSBins.Length - bb
                    If Not IsNothing(phOneBin(bb)) Then
                        If phOneBin(bb).Length = 0 Then Continue For
                        ExcelWkSht.Cells(bcol2A1(xx) & CStr(yy)).Value = phOneBin(bb)(0).SailsUp.Label(True, False, False)
                        If HasBinGrouping = False Then Continue For
                        If phOneBin(bb).Length <= 1 Then Continue For
                        If UnderLineCellsWithCrossover = True Then
                            ExcelWkSht.Cells(bcol2A1(xx) & CStr(yy)).Style.Font.UnderLine = True
                        End If
                        If DisplayGroupResult <> DisplayGroupResultType.None Then
                            Dim comment As String = ""
                            For c = 0 To UBound(phOneBin(bb))
                                If comment <> "" Then comment &= gc(12160)
                                Try
                                    comment &= phOneBin(bb)(c).SailsUp.Label(True, False, False)
                                    comment &= gc(118584) & JalneRel.Misc.MathRound(phOneBin(bb)(c).Value(strTitle), nRound) & IIf(strTitle.Contains(gc(36387)), gc(36387), gc(141397))
                                    comment &= gc(53784) & phOneBin(bb)(c).NumPhInAvg & gc(187364)
                                Catch ex As Exception

                                End Try
                            Next
                            Dim commentms As ExcelComment = ExcelWkSht.Cells(bcol2A1(xx) & CStr(yy)).AddComment(comment, gc(14372))
                            commentms.Visible = False
                            commentms.AutoFit = True
                        End If
                    End If
                Next bb
                ExcelWkSht.Cells(bcol2A1(xx) & CStr(RowOffset) & gc(70629) & bcol2A1(xx) & CStr(RowOffset + TWSBins.Length)).Style.HorizontalAlignment = Style.ExcelHorizontalAlignment.Center
                ExcelWkSht.Cells(bcol2A1(xx) & CStr(RowOffset) & gc(70629) & bcol2A1(xx) & CStr(RowOffset + TWSBins.Length)).Style.VerticalAlignment = Style.ExcelVerticalAlignment.Center
            End If
            If bInterrupt Then Exit Try

            ' Shows Label(False, True, False), which sets only the position filled from the reef
            ' flag at the sails-up column.
            If bMainsailReport = True Then
                oWorkErrorHandler.Message(gc(187507), (clErrorHandling.MessageTypeEnum.EndOneStep Or clErrorHandling.MessageTypeEnum.Information))
                nInputRowMin += 10
                RaiseEvent SetProgressbarValue(nInputRowMin Mod 100, 100)
                xx += 1
                ExcelWkSht.Cells(bcol2A1(xx) & CStr(RowOffset)).Value = gc(4588)
                ExcelWkSht.Cells(bcol2A1(xx) & CStr(RowOffset)).Style.Fill.PatternType = Style.ExcelFillStyle.Solid
                ExcelWkSht.Cells(bcol2A1(xx) & CStr(RowOffset)).Style.Fill.BackgroundColor.SetColor(Color.LightGray)
                For bb = 0 To UBound(TWSBins)
                    If bInterrupt Then Exit Try
                    oWorkErrorHandler.SetProgressBarValue(bb + 1, TWSBins.Length)
                    yy = RowOffset + TWSBins.Length - bb
                    If Not IsNothing(phOneBin(bb)) Then
                        If phOneBin(bb).Length = 0 Then Continue For
                        ExcelWkSht.Cells(bcol2A1(xx) & CStr(yy)).Value = phOneBin(bb)(0).SailsUp.Label(False, True, False)
                        If HasBinGrouping = False Then Continue For
                        If phOneBin(bb).Length <= 1 Then Continue For
                        If UnderLineCellsWithCrossover = True Then
                            ExcelWkSht.Cells(bcol2A1(xx) & CStr(yy)).Style.Font.UnderLine = True
                        End If
                        If DisplayGroupResult <> DisplayGroupResultType.None Then
                            Dim comment As String = ""
                            For c = 0 To UBound(phOneBin(bb))
                                If comment <> "" Then comment &= gc(12160)
                                Try
                                    comment &= phOneBin(bb)(c).SailsUp.Label(False, True, False)
                                    comment &= gc(118584) & JalneRel.Misc.MathRound(phOneBin(bb)(c).Value(strTitle), nRound) & IIf(strTitle.Contains(gc(36387)), gc(36387), gc(141397))
                                    comment &= gc(53784) & phOneBin(bb)(c).NumPhInAvg & gc(187364)
                                Catch ex As Exception

                                End Try
                            Next
                            Dim commentms As ExcelComment = ExcelWkSht.Cells(bcol2A1(xx) & CStr(yy)).AddComment(comment, gc(14372))
                            commentms.Visible = False
                            commentms.AutoFit = True
                        End If
                    End If
                Next bb
                ExcelWkSht.Cells(bcol2A1(xx) & CStr(RowOffset) & gc(70629) & bcol2A1(xx) & CStr(RowOffset + TWSBins.Length)).Style.HorizontalAlignment = Style.ExcelHorizontalAlignment.Center
                ExcelWkSht.Cells(bcol2A1(xx) & CStr(RowOffset) & gc(70629) & bcol2A1(xx) & CStr(RowOffset + TWSBins.Length)).Style.VerticalAlignment = Style.ExcelVerticalAlignment.Center
            End If
            If bInterrupt Then Exit Try

            ' Shows the MainsailReef property of the first group, with the same underline and
            ' comment rules as the columns before it.
            If bMainsailReport = True Then
                oWorkErrorHandler.Message(gc(187576), (clErrorHandling.MessageTypeEnum.EndOneStep Or clErrorHandling.MessageTypeEnum.Information))
                nInputRowMin += 10
                RaiseEvent SetProgressbarValue(nInputRowMin Mod 100, 100)
                xx += 1
                ExcelWkSht.Cells(bcol2A1(xx) & CStr(RowOffset)).Value = gc(6134)
                ExcelWkSht.Cells(bcol2A1(xx) & CStr(RowOffset)).Style.Fill.PatternType = Style.ExcelFillStyle.Solid
                ExcelWkSht.Cells(bcol2A1(xx) & CStr(RowOffset)).Style.Fill.BackgroundColor.SetColor(Color.LightGray)
                For bb = 0 To UBound(TWSBins)
                    If bInterrupt Then Exit Try
                    oWorkErrorHandler.SetProgressBarValue(bb + 1, TWSBins.Length)
                    yy = RowOffset + TWSBins.Length - bb
                    If Not IsNothing(phOneBin(bb)) Then
                        If phOneBin(bb).Length = 0 Then Continue For
                        ExcelWkSht.Cells(bcol2A1(xx) & CStr(yy)).Value = phOneBin(bb)(0).SailsUp.MainsailReef
                        If HasBinGrouping = False Then Continue For
                        If phOneBin(bb).Length <= 1 Then Continue For
                        If UnderLineCellsWithCrossover = True Then
                            ExcelWkSht.Cells(bcol2A1(xx) & CStr(yy)).Style.Font.UnderLine = True
                        End If

                        If DisplayGroupResult <> DisplayGroupResultType.None Then
                            Dim comment As String = ""
                            For cc = 0 To UBound(phOneBin(bb))
                                If comment <> "" Then comment &= gc(12160)
                                Try
                                    comment &= phOneBin(bb)(cc).SailsUp.MainsailReef
                                    comment &= gc(118584) & JalneRel.Misc.MathRound(phOneBin(bb)(cc).Value(strTitle), nRound) & IIf(strTitle.Contains(gc(36387)), gc(36387), gc(141397))
                                    comment &= gc(53784) & phOneBin(bb)(cc).NumPhInAvg & gc(187364)
                                Catch ex As Exception

                                End Try
                            Next
                            Dim commentms As ExcelComment = ExcelWkSht.Cells(bcol2A1(xx) & CStr(yy)).AddComment(comment, gc(14372))
                            commentms.Visible = False
                            commentms.AutoFit = True
                        End If
                    End If
                Next bb
                ExcelWkSht.Cells(bcol2A1(xx) & CStr(RowOffset) & gc(70629) & bcol2A1(xx) & CStr(RowOffset + TWSBins.Length)).Style.HorizontalAlignment = Style.ExcelHorizontalAlignment.Center
                ExcelWkSht.Cells(bcol2A1(xx) & CStr(RowOffset) & gc(70629) & bcol2A1(xx) & CStr(RowOffset + TWSBins.Length)).Style.VerticalAlignment = Style.ExcelVerticalAlignment.Center
            End If

            If bInterrupt Then Exit Try
            'see if any of the performance variable are defined as from table
            If bPerfVariableReport = True Then
                ' dicPerfVariableDef is indexed by each name. A name missing from it throws, and
                ' the outer Catch then fails the whole report.
                If Not IsNothing(PerfVariableNames) AndAlso PerfVariableNames.Length > 0 Then
                    'create a list of all performance variables that are defined as "from tables"
                    Dim lstPerfVarNames As New List(Of String)
                    ' Collects the FromTable variables whose predictor list contains gc(5186), the
                    ' same text used as the bin column header. Only these are recomputed per bin
                    ' below.
                    For Each strPV In PerfVariableNames
                        If dicPerfVariableDef(strPV).CalculationType = CalculatedPerfVarType.FromTable Then
                            Dim varFromTable As clPerfVarFromTable = dicPerfVariableDef(strPV).PerfVarFromTable
                            If Not IsNothing(varFromTable.PredictVarNames) Then
                                For pp = 0 To UBound(varFromTable.PredictVarNames)
                                    If varFromTable.PredictVarNames(pp) = gc(5186) Then
                                        lstPerfVarNames.Add(strPV)
                                        Exit For
                                    End If
                                Next
                            End If
                        End If
                    Next
                    ' Adds one column per variable, in the order of PerfVariableNames.
                    For Each strPV In PerfVariableNames
                        oWorkErrorHandler.Message(gc(187637) & strPV & gc(187658), (clErrorHandling.MessageTypeEnum.EndOneStep Or clErrorHandling.MessageTypeEnum.Information))
                        nInputRowMin += 10
                        RaiseEvent SetProgressbarValue(nInputRowMin Mod 100, 100)
                        xx += 1
                        ExcelWkSht.Cells(bcol2A1(xx) & CStr(RowOffset)).Value = strPV
                        ExcelWkSht.Cells(bcol2A1(xx) & CStr(RowOffset)).Style.Fill.PatternType = Style.ExcelFillStyle.Solid
                        ExcelWkSht.Cells(bcol2A1(xx) & CStr(RowOffset)).Style.Fill.BackgroundColor.SetColor(Color.LightGray)
                        For bb = 0 To UBound(TWSBins)
                            If bInterrupt Then Exit Try
                            oWorkErrorHandler.SetProgressBarValue(bb + 1, TWSBins.Length)
                            yy = RowOffset + TWSBins.Length - bb
                            If Not IsNothing(phOneBin(bb)) Then
                                If phOneBin(bb).Length = 0 Then Continue For
                                ' Table variables are evaluated with this bin's value in place of
                                ' the gc(5186) predictor. Every other predictor is taken from the
                                ' first group's averaged values.
                                If lstPerfVarNames.Contains(strPV) Then
                                    'now we calculate the perf variable from the table
                                    Dim varFromTable As clPerfVarFromTable = dicPerfVariableDef(strPV).PerfVarFromTable
                                    ' One input per predictor, in PredictVarNames order, which is
                                    ' the order Eval1D, Eval2D and EvalMultilin receive them.
                                    Dim sngTableInput(UBound(varFromTable.PredictVarNames)) As Double
                                    For pp = 0 To UBound(varFromTable.PredictVarNames)
                                        If varFromTable.PredictVarNames(pp) = gc(5186) Then
                                            sngTableInput(pp) = TWSBins(bb)
                                        Else
                                            sngTableInput(pp) = phOneBin(bb)(0).Value(varFromTable.PredictVarNames(pp))
                                        End If
                                        ' A NaN input jumps past the evaluation and the write,
                                        ' leaving the cell empty.
                                        If Double.IsNaN(sngTableInput(pp)) = True Then GoTo SkipTableValue
                                        ' PredictVarAbs marks predictors that enter the table as
                                        ' absolute values; for example, -12.5 becomes 12.5.
                                        If varFromTable.PredictVarAbs(pp) = True Then sngTableInput(pp) = Math.Abs(sngTableInput(pp))
                                    Next pp
                                    Dim sngOut As Double
                                    ' If TableType matches none of the three cases, sngOut keeps
                                    ' its default of 0 and 0 is written.
                                    Select Case varFromTable.TableType
                                        Case clPerfVarFromTable.TableTypeEnum.Table1D
                                            sngOut = varFromTable.Eval1D(sngTableInput(0))
                                        Case clPerfVarFromTable.TableTypeEnum.Table2D
                                            sngOut = varFromTable.Eval2D(sngTableInput(0), sngTableInput(1))
                                        Case clPerfVarFromTable.TableTypeEnum.MultiLin
                                            sngOut = varFromTable.EvalMultilin(sngTableInput)
                                    End Select
                                    ' Rounds to the variable's Decimals. A NaN result is left
                                    ' unwritten, so the cell stays empty.
                                    If Double.IsNaN(sngOut) = False Then sngOut = Math.Round(sngOut, dicPerfVariableDef(strPV).Decimals)
                                    If Double.IsNaN(sngOut) = False Then
                                        ExcelWkSht.Cells(bcol2A1(xx) & CStr(yy)).Value = sngOut
                                    End If
                                Else
                                    ' Other variables show the first group's value directly.
                                    ExcelWkSht.Cells(bcol2A1(xx) & CStr(yy)).Value = phOneBin(bb)(0).Value(strPV)
                                End If
' Reached both after a normal write and after a NaN input skipped the table evaluation.
SkipTableValue:
                                'add comments and underline, depending on the options
                                If HasBinGrouping = False Then Continue For
                                If phOneBin(bb).Length <= 1 Then Continue For
                                ' Table-derived values are computed per bin rather than per group,
                                ' so they get no underline and no group comment.
                                If lstPerfVarNames.Contains(strPV) Then Continue For
                                If UnderLineCellsWithCrossover = True Then
                                    ExcelWkSht.Cells(bcol2A1(xx) & CStr(yy)).Style.Font.UnderLine = True
                                End If

                                If DisplayGroupResult <> DisplayGroupResultType.None Then
                                    Dim comment As String = ""
                                    For cc = 0 To UBound(phOneBin(bb))
                                        If comment <> "" Then comment &= gc(12160)
                                        Try
                                            If strGroupBy = gc(6694) Then
                                                comment &= phOneBin(bb)(cc).SailsUp.Label(Not bIgnoreMainsails, Not bIgnoreReefs, Not bIgnoreStaysails)
                                            Else
                                                comment &= phOneBin(bb)(cc).Value(strGroupBy)
                                            End If
                                            ' Each entry shows the group's value of this variable,
                                            ' then its strTitle value rounded to nRound digits
                                            ' with the same suffix rule as the other columns.
                                            comment &= gc(118584) & phOneBin(bb)(cc).Value(strPV) & gc(53784) & JalneRel.Misc.MathRound(phOneBin(bb)(cc).Value(strTitle), nRound) & IIf(strTitle.Contains(gc(36387)), gc(36387), gc(141397))
                                            comment &= gc(53784) & phOneBin(bb)(cc).NumPhInAvg & gc(187364)
                                        Catch ex As Exception

                                        End Try
                                    Next
                                    Dim commentPV As ExcelComment = ExcelWkSht.Cells(bcol2A1(xx) & CStr(yy)).AddComment(comment, gc(14372))
                                    commentPV.Visible = False
                                    commentPV.AutoFit = True
                                End If
                            End If
                        Next bb

                        ExcelWkSht.Cells(bcol2A1(xx) & CStr(RowOffset) & gc(70629) & bcol2A1(xx) & CStr(RowOffset + TWSBins.Length)).Style.HorizontalAlignment = Style.ExcelHorizontalAlignment.Center
                        ExcelWkSht.Cells(bcol2A1(xx) & CStr(RowOffset) & gc(70629) & bcol2A1(xx) & CStr(RowOffset + TWSBins.Length)).Style.VerticalAlignment = Style.ExcelVerticalAlignment.Center
                    Next strPV
                End If
            End If
            If bInterrupt Then Exit Try

            ' Repeats the bin column at the right edge with the same reversed row order as column
            ' 1, so bins can be read from both sides of a wide table.
            xx += 1
            ExcelWkSht.Cells(CStr(RowOffset) & gc(70629) & CStr(RowOffset)).Style.Font.Bold = True
            ExcelWkSht.Cells(CStr(RowOffset) & gc(70629) & CStr(RowOffset)).Style.Font.Size = 12
            ExcelWkSht.Cells(bcol2A1(xx) & CStr(RowOffset)).Value = gc(5186)
            ExcelWkSht.Cells(CStr(RowOffset) & gc(70629) & CStr(RowOffset)).Style.HorizontalAlignment = Style.ExcelHorizontalAlignment.Center
            ExcelWkSht.Cells(CStr(RowOffset) & gc(70629) & CStr(RowOffset)).Style.VerticalAlignment = Style.ExcelVerticalAlignment.Center
            For bb = 0 To UBound(TWSBins)
                ExcelWkSht.Cells(bcol2A1(xx) & (RowOffset + 1 + bb).ToString).Value = TWSBins(UBound(TWSBins) - bb)
            Next bb
            ExcelWkSht.Cells(bcol2A1(xx) & CStr(RowOffset) & gc(70629) & bcol2A1(xx) & CStr(RowOffset + TWSBins.Length)).Style.HorizontalAlignment = Style.ExcelHorizontalAlignment.Center
            ExcelWkSht.Cells(bcol2A1(xx) & CStr(RowOffset) & gc(70629) & bcol2A1(xx) & CStr(RowOffset + TWSBins.Length)).Style.VerticalAlignment = Style.ExcelVerticalAlignment.Center
            ExcelWkSht.Cells(bcol2A1(xx) & CStr(RowOffset) & gc(70629) & bcol2A1(xx) & CStr(RowOffset + TWSBins.Length)).Style.Fill.PatternType = Style.ExcelFillStyle.Solid
            ExcelWkSht.Cells(bcol2A1(xx) & CStr(RowOffset) & gc(70629) & bcol2A1(xx) & CStr(RowOffset + TWSBins.Length)).Style.Fill.BackgroundColor.SetColor(Color.LightGray)

            ' strLL is the bottom-right corner after the last column, so the medium border
            ' encloses every column written, whichever sections were enabled.
            Dim strLL As String = bcol2A1(xx) & CStr(RowOffset + TWSBins.Length)
            ExcelWkSht.Cells(strUL & gc(70629) & strLL).Style.Border.Top.Style = Style.ExcelBorderStyle.Medium
            ExcelWkSht.Cells(strUL & gc(70629) & strLL).Style.Border.Bottom.Style = Style.ExcelBorderStyle.Medium
            ExcelWkSht.Cells(strUL & gc(70629) & strLL).Style.Border.Left.Style = Style.ExcelBorderStyle.Medium
            ExcelWkSht.Cells(strUL & gc(70629) & strLL).Style.Border.Right.Style = Style.ExcelBorderStyle.Medium

            ' Adds a second sheet with the comments and query options. A failure there is only
            ' logged, and the report is still saved.
            If bShowDBQueryOptions Then
                'add the file options
                Try
                    ExcelWkSht = ExcelWkBk.Worksheets.Add(gc(4684))
                    oWorkErrorHandler.Message(gc(186783), clErrorHandling.MessageTypeEnum.Progress)
                    WriteUpComments(ExcelWkSht)
                    WriteUpQueryOptions(ExcelWkSht, CStr(IIf(bWorkByAngle, gc(35915), gc(35879))).ToString & gc(187198), ReportComments)
                    oWorkErrorHandler.Message(gc(186857), clErrorHandling.MessageTypeEnum.Progress)
                Catch ex As Exception
                    oWorkErrorHandler.Message(gc(186872) & ex.Message, clErrorHandling.MessageTypeEnum.Progress)
                End Try
            End If

            ' Saving writes the file at strWorkFilePath.
            ExcelFile.SaveAs(New IO.FileInfo(strWorkFilePath))
            ExcelFile.Dispose()
            ' Clearing the reference keeps the Finally block from disposing the package a second
            ' time.
            ExcelFile = Nothing
            bWorkThreadSuccess = True
            ' Success and the Catch both leave with Exit Sub, so the interrupt check after the Try
            ' runs only when an Exit Try was taken.
            Exit Sub
        Catch ex As Exception
            ' Any failure, including a missing dictionary key or a save error, ends up here with
            ' its message kept for the caller.
            strWorkErrorMessage = ex.Message
            bWorkThreadSuccess = False
            Exit Sub
        Finally
            ' Disposes the package on the error and interrupt paths, where the save was never
            ' reached.
            If ExcelFile IsNot Nothing Then ExcelFile.Dispose()
        End Try
        ' Reached only through an Exit Try, which is taken only while bInterrupt is set. No file
        ' has been saved, and the interrupt message replaces any earlier one.
        If bInterrupt = True Then
            oWorkErrorHandler.Message(gc(186955), clErrorHandling.MessageTypeEnum.Progress)
            strWorkErrorMessage = gc(186955)
            bWorkThreadSuccess = False
        End If
    End Sub

End Class
