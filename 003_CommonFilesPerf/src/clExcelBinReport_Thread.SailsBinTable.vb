' Writes the run-settings block and the bin-table sheets of the Excel bin report on EPPlus
' worksheets. WriteUpComments lays out label/value pairs down two columns from row 2, using the
' report's class-level settings. The two WriteSailsBinTable overloads walk a grid of phase arrays
' indexed by the BinLow and BinHigh bins. For each bin they build text, colour, font and highlight
' arrays of the same shape, then hand them all to CreateExcelBinTable, which draws the table. Both
' overloads set the thread culture first and report progress and errors through the bww handler.
Imports System.Threading
Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesPerf.PerfConstants
Imports CommonFilesPerf.PerfConstants.PerfCriteriaEnum

Imports CommonFilesUtil


Imports OfficeOpenXml
Imports OfficeOpenXml.Table
Imports OfficeOpenXml.Style
Imports OfficeOpenXml.Drawing.Chart
Imports CommonFilesUtil.clErrorHandling.MessageTypeEnum
Imports System.Drawing
Imports CommonFilesPerf.PerformanceObjects.clPerfCombinationStatistics
Imports System.Globalization
Imports CommonFilesUtil.JalneRel
Imports System.Math

Partial Public Class clExcelBinReport_Thread
    ''' <summary>
    ''' Error and progress handler shared by both table writers: each outer bin row advances its
    ''' progress bar, and an exception that ends a table is reported through its Message as an
    ''' error.
    ''' </summary>
    Private bww As clErrorHandling

    ''' <summary>
    ''' Passed as the final CreateExcelBinTable argument by the first WriteSailsBinTable overload,
    ''' the same slot the second overload fills with its ByRef startAtRowNum.
    ''' </summary>
    Private bxh As Integer

    ''' <summary>
    ''' Writes one setting per row, with the label in the column named by liq and the value in the
    ''' column named by bTp; each name plus the row number forms an A1 address. Rows are fixed up to
    ''' the SQL text: criterion at 2, polar at 3, sail selection at 5, then group-by, minimum
    ''' phases, removed top phases, averaged top phases and minimum gap at 6 to 10, and the SQL from
    ''' 12.
    ''' </summary>
    Public Sub WriteUpComments(ws As ExcelWorksheet)

        Dim inx As Integer = 1
        Dim ro As ExcelRange
        ' Only turns off wrapping in the row-1 value cell; any failure here is ignored and the
        ' rest of the block is written regardless.
        Try
            ro = ws.Cells(bTp & inx)
            ro.Style.WrapText = False
        Catch ex As Exception
        End Try

        inx += 1
        ro = ws.Cells(liq & inx)
        ro.Value = bTr

        ' A PerfCriteria value not listed here, such as SOG, leaves the row-2 value cell empty.
        Select Case PerfCriteria
            Case PerfCriteriaEnum.BSP
                ro = ws.Cells(bTp & inx)
                ro.Value = bTs
            Case PerfCriteriaEnum.VMG
                ro = ws.Cells(bTp & inx)
                ro.Value = bTt
            Case PerfCriteriaEnum.Mixed
                ro = ws.Cells(bTp & inx)
                ro.Value = bTu
            Case PerfCriteriaEnum.GeoSPD
                ro = ws.Cells(bTp & inx)
                ro.Value = bTv
        End Select

        inx += 1
        ro = ws.Cells(liq & inx)
        ro.Value = bTw

        ro = ws.Cells(bTp & inx)
        ro.Value = PolarName

        ' Skips row 4, leaving a blank spacer row; row 11 further down is skipped the same way.
        inx += 1

        inx += 1
        ro = ws.Cells(liq & inx)
        ro.Value = bTx

        ro = ws.Cells(bTp & inx)
        ro.Value = QuerySailSelection

        inx += 1

        ro = ws.Cells(liq & inx)
        ro.Value = bTy

        ro = ws.Cells(bTp & inx)
        ro.Value = strGroupBy

        inx += 1

        ro = ws.Cells(liq & inx)
        ro.Value = bTz

        ro = ws.Cells(bTp & inx)
        ro.Value = intMinNumPhasesPerGroup
        inx += 1

        ro = ws.Cells(liq & inx)
        ro.Value = bTA

        ro = ws.Cells(bTp & inx)
        ro.Value = intRemoveTopNumPhases
        inx += 1
        ro = ws.Cells(liq & inx)
        ro.Value = bTB

        ro = ws.Cells(bTp & inx)
        ro.Value = intAverageTopNumPhases

        inx += 1
        ro = ws.Cells(liq & inx)
        ro.Value = bTC

        ro = ws.Cells(bTp & inx)
        ' SecondsToHourMinuteSeconds turns the minimum gap, held in seconds, into time text, which
        ' is then prefixed by bpl.
        ro.Value = bpl & modUtilities.SecondsToHourMinuteSeconds(minTimeBetweenPhasesSec)

        inx += 1

        inx += 1
        ro = ws.Cells(liq & inx)
        ro.Value = bTD

        ' An empty query writes bNE in a single row; otherwise the query is cut into 100-character
        ' pieces, one per row. A 250-character query fills rows 12, 13 and 14 with 100, 100 and 50
        ' characters.
        Select Case strSQLQueryString
            Case ""
                ro = ws.Cells(bTp & inx)
                ro.Value = bNE
                inx += 1
            Case Else
                Dim str As String = strSQLQueryString
                Do While str <> ""
                    ro = ws.Cells(bTp & inx)
                    ro.Value = Mid(str, 1, 100)
                    inx += 1
                    ' Mid(str, 101) on a string of exactly 100 characters returns an empty string,
                    ' so that case also ends the loop after one row without writing an extra empty
                    ' row.
                    If str.Length < 100 Then
                        str = ""
                    Else
                        str = Mid(str, 101)
                    End If
                Loop
        End Select

        ' One row is skipped after the last SQL row before the bold cell in the bTE column. In the
        ' 250-character example inx ends at 15, so the bold cell is on row 16.
        inx += 1
        ro = ws.Cells(bTE & inx)
        ro.Style.Font.Bold = True

        ' Column 1 is autofitted only after every row has been written, so its width reflects the
        ' final content.
        ws.Column(1).AutoFit()

    End Sub

    ''' <summary>
    ''' ColumnNumberToLetter, bcol2A1 and ExcelColumnName all delegate to
    ''' modExcelUtilities.XLNumberToLetter with the same argument, so they return identical results;
    ''' editing one does not change the other two.
    ''' </summary>
    Private Function ColumnNumberToLetter(ByVal lngColumnNum As Integer) As String
        ColumnNumberToLetter = modExcelUtilities.XLNumberToLetter(lngColumnNum)
    End Function

    Private Function bcol2A1(ByVal lngColumnNum As Integer) As String
        Return modExcelUtilities.XLNumberToLetter(lngColumnNum)
    End Function

    Private Function ExcelColumnName(ByVal lngColumnNum As Integer) As String
        Return modExcelUtilities.XLNumberToLetter(lngColumnNum)
    End Function


    ''' <summary>
    ''' Heading variant: for each bin, the first phase's sail label goes into HeelsForEachBin, the
    ''' joined text of all phases into HeadingForEachBin, and that label's colour from
    ''' SelectedMaxScale into the background. Every per-bin array is sized by UBound of BinLow and
    ''' BinHigh, so gridElement and criteriaPerBin need at least that shape. Row index aw follows
    ''' BinLow and column index awa follows BinHigh.
    ''' </summary>
    Private Sub WriteSailsBinTable(ByVal theExcelbook As ExcelWorkbook, ByVal exWS As ExcelWorksheet, ByVal BinLow() As Double, ByVal BinHigh() As Double, ByVal gridElement(,)() As clPhase, ByVal criteria As PerfCriteriaEnum, ByVal criteriaPerBin(,) As PerfConstants.PerfCriteriaEnum, ByVal ValueFieldName As String, ByVal BaseOnSailsUp As Boolean, ByVal RemoveSingleSails As Boolean, ByVal RemoveMultipleSails As Boolean, ByVal SelectedMaxScale As Dictionary(Of String, Color), ByVal DecPlace As Integer, ByVal HighlightMultiPhases As Boolean, ByVal OnlyMultiPhaseBins As Boolean, ByVal MarkMultiPhaseBins As Boolean, ByVal noResults_UseLineBorders As Boolean, ByVal noResults_UseInsideBorders As Boolean, ByVal noResults_UseAutoFit As Boolean)

        Dim HeelsForEachBin(,) As String = Nothing
        Dim HeadingForEachBin(,) As String = Nothing
        Dim BackgroundColorForEachBin(,) As Color = Nothing
        Dim FontSizeForEachBin(,) As Integer = Nothing
        Dim FontBoldForEachBin(,) As Boolean = Nothing
        Dim HighlightMultiPhaseBin(,) As Boolean = Nothing

        ' Sets the thread culture to bTF before any number becomes text, because the &
        ' concatenations and CDbl below use the current culture; the setting stays on the calling
        ' thread after this method returns.
        Thread.CurrentThread.CurrentCulture = New CultureInfo(bTF)

        ' An exception outside the per-phase Try ends the whole table, for example a non-Nothing
        ' grid entry with no element at index 0. The Catch reports it and CreateExcelBinTable is
        ' never called.
        Try
            ReDim HeelsForEachBin(UBound(BinLow), UBound(BinHigh))
            ReDim BackgroundColorForEachBin(UBound(BinLow), UBound(BinHigh))
            ReDim HeadingForEachBin(UBound(BinLow), UBound(BinHigh))
            ReDim FontSizeForEachBin(UBound(BinLow), UBound(BinHigh))
            ReDim FontBoldForEachBin(UBound(BinLow), UBound(BinHigh))
            ReDim HighlightMultiPhaseBin(UBound(BinLow), UBound(BinHigh))

            Dim aw As Integer
            Dim awa As Integer

            For aw = 0 To UBound(BinLow)

                ' Progress counts outer bin rows: with five BinLow entries the bar moves through 1
                ' to 5 of 5.
                bww.SetProgressBarValue(aw + 1, BinLow.Length)

                For awa = 0 To UBound(BinHigh)

                    ' Picks the phase field that supplies the number shown after each label, with
                    ' bbY as the default. The test reads as VMG Or (Mixed And per-bin VMG),
                    ' because And binds tighter than Or, so with criteria VMG the per-bin value is
                    ' ignored and bpn is chosen. Otherwise per-bin SOG selects bpm and GeoSPD
                    ' selects bpo; criteria Mixed with per-bin BSP keeps bbY.
                    Dim FieldNameVMGofCriteria As String = bbY

                    If criteria = PerfConstants.PerfCriteriaEnum.VMG Or criteria = PerfConstants.PerfCriteriaEnum.Mixed And criteriaPerBin(aw, awa) = PerfConstants.PerfCriteriaEnum.VMG Then
                        FieldNameVMGofCriteria = bpn
                    ElseIf criteriaPerBin(aw, awa) = PerfConstants.PerfCriteriaEnum.SOG Then
                        FieldNameVMGofCriteria = bpm
                    ElseIf criteriaPerBin(aw, awa) = PerfConstants.PerfCriteriaEnum.GeoSPD Then
                        FieldNameVMGofCriteria = bpo
                    End If

                    HeadingForEachBin(aw, awa) = ""

                    If Not IsNothing(gridElement(aw, awa)) Then
                        ' The three Label flags are the inverses of BaseOnSailsUp,
                        ' RemoveMultipleSails and RemoveSingleSails. The same label is the key
                        ' into SelectedMaxScale, and a label missing from it gets Nothing, which
                        ' is the empty Color.
                        HeelsForEachBin(aw, awa) = gridElement(aw, awa)(0).SailsUp.Label(Not BaseOnSailsUp, Not RemoveMultipleSails, Not RemoveSingleSails)
                        Dim sLabel As String = gridElement(aw, awa)(0).SailsUp.Label(Not BaseOnSailsUp, Not RemoveMultipleSails, Not RemoveSingleSails)
                        If SelectedMaxScale.ContainsKey(sLabel) Then
                            BackgroundColorForEachBin(aw, awa) = SelectedMaxScale(sLabel)
                        Else
                            BackgroundColorForEachBin(aw, awa) = Nothing
                        End If
                        FontSizeForEachBin(aw, awa) = 12
                        FontBoldForEachBin(aw, awa) = False
                    Else
                        HeelsForEachBin(aw, awa) = ""
                        BackgroundColorForEachBin(aw, awa) = Nothing
                        FontSizeForEachBin(aw, awa) = 12
                        FontBoldForEachBin(aw, awa) = False
                    End If

                    HeadingForEachBin(aw, awa) = ""

                    ' A bin whose first label is empty gets no heading text, even when it holds
                    ' phases.
                    If HeelsForEachBin(aw, awa) <> "" Then
                        Dim FinalString As String = ""
                        Dim inx As Integer
                        ' Adds one entry per phase, joined by bXN. Each entry is the label (when
                        ' ValueFieldName is bpB) or that field's value, then bXM and the criterion
                        ' value rounded to one decimal with a unit suffix, then bXu, the phase's
                        ' NumPhInAvg and bTG.
                        For inx = 0 To gridElement(aw, awa).Length - 1
                            If FinalString <> "" Then
                                FinalString = FinalString & bXN
                            End If
                            ' A failing phase is skipped silently, but any text it had already
                            ' appended stays in FinalString, and the next phase still gets a
                            ' separator.
                            Try
                                If ValueFieldName = bpB Then
                                    FinalString = FinalString & gridElement(aw, awa)(inx).SailsUp.Label(Not BaseOnSailsUp, Not RemoveMultipleSails, Not RemoveSingleSails)
                                Else
                                    FinalString = FinalString & gridElement(aw, awa)(inx).Value(ValueFieldName)
                                End If
                                ' Under Mixed the suffix follows the per-bin criterion: bTP for
                                ' BSP and bTQ otherwise. Under any other criterion the suffix is
                                ' bXq when the chosen field name contains bXq, else bXv.
                                If criteria = PerfConstants.PerfCriteriaEnum.Mixed Then
                                    If criteriaPerBin(aw, awa) = PerfConstants.PerfCriteriaEnum.BSP Then
                                        FinalString = FinalString & bXM & JalneRel.Misc.MathRound(CDbl(gridElement(aw, awa)(inx).Value(FieldNameVMGofCriteria)), 1) & bTP
                                    Else
                                        FinalString = FinalString & bXM & JalneRel.Misc.MathRound(CDbl(gridElement(aw, awa)(inx).Value(FieldNameVMGofCriteria)), 1) & bTQ
                                    End If
                                Else
                                    FinalString = FinalString & bXM & JalneRel.Misc.MathRound(CDbl(gridElement(aw, awa)(inx).Value(FieldNameVMGofCriteria)), 1) & If(FieldNameVMGofCriteria.Contains(bXq), bXq, bXv)
                                End If

                                FinalString = FinalString & bXu & gridElement(aw, awa)(inx).NumPhInAvg & bTG

                            Catch ex As Exception
                            End Try
                        Next

                        HeadingForEachBin(aw, awa) = FinalString
                    End If

                    ' A bin counts as multi-phase only when it holds two or more phases; Nothing
                    ' and single-phase bins do not.
                    Dim isMultiPhaseForBin As Boolean = Not IsNothing(gridElement(aw, awa)) AndAlso gridElement(aw, awa).Length > 1
                    If HighlightMultiPhases Then
                        HighlightMultiPhaseBin(aw, awa) = isMultiPhaseForBin
                    End If

                    ' With OnlyMultiPhaseBins, single-phase bins lose their text and highlight,
                    ' while the background colour and font set above are kept.
                    If OnlyMultiPhaseBins And Not isMultiPhaseForBin Then
                        HeelsForEachBin(aw, awa) = ""
                        HeadingForEachBin(aw, awa) = ""
                        HighlightMultiPhaseBin(aw, awa) = False
                    End If

                Next
            Next

            ' Without highlighting the whole array is dropped, so CreateExcelBinTable receives
            ' Nothing instead of an all-False grid.
            If Not HighlightMultiPhases Then
                HighlightMultiPhaseBin = Nothing
            End If

            ' This variant draws thin black borders and passes MarkMultiPhaseBins as the marking
            ' flag. It also passes the Mixed test of the criteria parameter together with
            ' criteriaPerBin, and bxh as the final argument.
            CreateExcelBinTable(theExcelbook, exWS, BinLow, BinHigh, HeelsForEachBin, HeadingForEachBin, False, Nothing, BackgroundColorForEachBin, Nothing, Nothing, FontSizeForEachBin, Nothing, FontBoldForEachBin,
                                HighlightMultiPhaseBin, Nothing, bTp, DecPlace, noResults_UseAutoFit, True, ExcelBorderStyle.Thin, Color.Black, MarkMultiPhaseBins, noResults_UseLineBorders,
                                noResults_UseInsideBorders, criteria = PerfConstants.PerfCriteriaEnum.Mixed, criteriaPerBin, bxh)

            ' Runs after the table is drawn, so the bTH cell ends up holding bpB whatever
            ' CreateExcelBinTable wrote there.
            exWS.Cells(bTH).Value = bpB

        Catch ex As Exception
            bww.Message(bTI & ex.Message, clErrorHandling.MessageTypeEnum.ErrorMessage)
        End Try

    End Sub
    ''' <summary>
    ''' Two-sail variant: labels always include single and multiple sails, because both later flags
    ''' are True. The full per-phase text goes into HeelsForEachBin with no heading array, and the
    ''' labels of the first two phases colour two separate background arrays. Array shapes and
    ''' indexing follow the same BinLow by BinHigh rule as the other overload.
    ''' </summary>
    Private Sub WriteSailsBinTable(ByVal theExcelbook As ExcelWorkbook, ByVal exWS As ExcelWorksheet, ByVal BinLow() As Double, ByVal BinHigh() As Double, ByVal gridElement(,)() As clPhase, ByVal criteria As PerfConstants.PerfCriteriaEnum, ByVal criteriaPerBin(,) As PerfCriteriaEnum,
                         ByVal ValueFieldName As String, ByVal SelectedMaxScale As Dictionary(Of String, Color), ByVal DecPlace As Integer, ByVal noResults_UseAutoFit As Boolean, ByVal ShowCrossoverSails As Boolean, ByVal BaseOnSailsUp As Boolean, ByVal HighlightMultiPhases As Boolean, ByVal noResults_UseLineBorders As Boolean, ByVal noResults_UseInsideBorders As Boolean, ByRef startAtRowNum As Integer)

        Dim HeelsForEachBin(,) As String = Nothing
        Dim HeadingForEachBin(,) As String = Nothing
        Dim BackgroundColorFirstSailForEachBin(,) As Color = Nothing
        Dim BackgroundColorSecondSailForEachBin(,) As Color = Nothing
        Dim FontSizeForEachBin(,) As Integer = Nothing
        Dim FontBoldForEachBin(,) As Boolean = Nothing
        Dim HighlightMultiPhaseBin(,) As Boolean = Nothing

        Thread.CurrentThread.CurrentCulture = New CultureInfo(bTF)

        With exWS
            Try
                ' Every array is allocated before the loop, so each bin, including empty ones, has
                ' defined values when passed on.
                ReDim HeelsForEachBin(UBound(BinLow), UBound(BinHigh))
                ReDim BackgroundColorFirstSailForEachBin(UBound(BinLow), UBound(BinHigh))
                ReDim BackgroundColorSecondSailForEachBin(UBound(BinLow), UBound(BinHigh))
                ReDim HeadingForEachBin(UBound(BinLow), UBound(BinHigh))
                ReDim FontSizeForEachBin(UBound(BinLow), UBound(BinHigh))
                ReDim FontBoldForEachBin(UBound(BinLow), UBound(BinHigh))
                ReDim HighlightMultiPhaseBin(UBound(BinLow), UBound(BinHigh))

                Dim aw As Integer
                Dim awa As Integer

                For aw = 0 To UBound(BinLow)

                    bww.SetProgressBarValue(aw + 1, BinLow.Length)

                    For awa = 0 To UBound(BinHigh)

                        ' Same field choice as the other overload: VMG, or Mixed with per-bin VMG,
                        ' selects bpn; per-bin SOG selects bpm; GeoSPD selects bpo; anything else
                        ' keeps bbY.
                        Dim FieldNameVMGofCriteria As String = bbY

                        If criteria = PerfConstants.PerfCriteriaEnum.VMG Or criteria = PerfConstants.PerfCriteriaEnum.Mixed And criteriaPerBin(aw, awa) = PerfConstants.PerfCriteriaEnum.VMG Then
                            FieldNameVMGofCriteria = bpn
                        ElseIf criteriaPerBin(aw, awa) = PerfConstants.PerfCriteriaEnum.SOG Then
                            FieldNameVMGofCriteria = bpm
                        ElseIf criteriaPerBin(aw, awa) = PerfConstants.PerfCriteriaEnum.GeoSPD Then
                            FieldNameVMGofCriteria = bpo
                        End If

                        HeadingForEachBin(aw, awa) = ""

                        If Not IsNothing(gridElement(aw, awa)) Then
                            ' The first label flag follows BaseOnSailsUp, for both the colour
                            ' lookup and the text.
                            Dim sLabel As String = gridElement(aw, awa)(0).SailsUp.Label(Not BaseOnSailsUp, True, True)
                            If SelectedMaxScale.ContainsKey(sLabel) Then
                                BackgroundColorFirstSailForEachBin(aw, awa) = SelectedMaxScale(sLabel)
                            Else
                                BackgroundColorFirstSailForEachBin(aw, awa) = Nothing
                            End If

                            ' A second colour is taken only when the bin has at least two phases
                            ' and the second label is non-empty and present in SelectedMaxScale;
                            ' otherwise the second background is the empty Color.
                            Dim sLabel2 As String = ""
                            If gridElement(aw, awa).Length > 1 Then
                                sLabel2 = gridElement(aw, awa)(1).SailsUp.Label(Not BaseOnSailsUp, True, True)
                                If sLabel2 <> "" And SelectedMaxScale.ContainsKey(sLabel2) Then
                                    BackgroundColorSecondSailForEachBin(aw, awa) = SelectedMaxScale(sLabel2)
                                Else
                                    BackgroundColorSecondSailForEachBin(aw, awa) = Nothing
                                End If
                            Else
                                BackgroundColorSecondSailForEachBin(aw, awa) = Nothing
                            End If

                            FontSizeForEachBin(aw, awa) = 12
                            FontBoldForEachBin(aw, awa) = False
                        Else
                            HeelsForEachBin(aw, awa) = ""
                            BackgroundColorFirstSailForEachBin(aw, awa) = Nothing
                            BackgroundColorSecondSailForEachBin(aw, awa) = Nothing
                            FontSizeForEachBin(aw, awa) = 12
                            FontBoldForEachBin(aw, awa) = False
                        End If

                        HeadingForEachBin(aw, awa) = ""

                        ' Unlike the other overload, the text here depends only on the bin holding
                        ' at least one phase, not on its first label being non-empty.
                        If Not IsNothing(gridElement(aw, awa)) Then
                            If gridElement(aw, awa).Length > 0 Then
                                Dim FinalString As String = ""
                                Dim inx As Integer
                                For inx = 0 To gridElement(aw, awa).Length - 1
                                    If FinalString <> "" Then
                                        FinalString = FinalString & bXN
                                    End If
                                    Try
                                        If ValueFieldName = bpB Then
                                            FinalString = FinalString & gridElement(aw, awa)(inx).SailsUp.Label(Not BaseOnSailsUp, True, True)
                                        Else
                                            FinalString = FinalString & gridElement(aw, awa)(inx).Value(ValueFieldName)
                                        End If
                                        If criteria = PerfConstants.PerfCriteriaEnum.Mixed Then
                                            If criteriaPerBin(aw, awa) = PerfConstants.PerfCriteriaEnum.BSP Then
                                                FinalString = FinalString & bXM & JalneRel.Misc.MathRound(CDbl(gridElement(aw, awa)(inx).Value(FieldNameVMGofCriteria)), 1) & bTP
                                            Else
                                                FinalString = FinalString & bXM & JalneRel.Misc.MathRound(CDbl(gridElement(aw, awa)(inx).Value(FieldNameVMGofCriteria)), 1) & bTQ
                                            End If
                                        Else
                                            FinalString = FinalString & bXM & JalneRel.Misc.MathRound(CDbl(gridElement(aw, awa)(inx).Value(FieldNameVMGofCriteria)), 1) & If(FieldNameVMGofCriteria.Contains(bXq), bXq, bXv)
                                        End If

                                        ' The count is preceded by bKb here, where the heading
                                        ' variant uses bXu.
                                        FinalString = FinalString & bKb & gridElement(aw, awa)(inx).NumPhInAvg & bTG
                                    Catch ex As Exception
                                    End Try
                                Next

                                ' With ShowCrossoverSails, one extra entry is appended after bXN
                                ' when text already exists. It is bTJ followed by the recommended
                                ' crossover sails of the first phase only.
                                If ShowCrossoverSails Then
                                    If FinalString <> "" Then
                                        FinalString = FinalString & bXN
                                    End If
                                    FinalString = FinalString & bTJ & gridElement(aw, awa)(0).GetRecommendedCrossoverSails_String()
                                End If

                                HeelsForEachBin(aw, awa) = FinalString

                            End If
                        End If
                    Next
                Next

                ' Passes Nothing for the heading and highlight arrays, HighlightMultiPhases as the
                ' marking flag, and medium black borders. The Mixed test and the per-bin array
                ' come from the class members PerfCriteria and perfCriteriaPerBin, not from the
                ' criteria and criteriaPerBin parameters used in the loop above.
                Dim numRows As Integer = CreateExcelBinTable(theExcelbook, exWS, BinLow, BinHigh, HeelsForEachBin, Nothing, False, Nothing, BackgroundColorFirstSailForEachBin, BackgroundColorSecondSailForEachBin, Nothing, FontSizeForEachBin, Nothing, FontBoldForEachBin,
                                                             Nothing, Nothing, bTp, DecPlace, noResults_UseAutoFit, True, ExcelBorderStyle.Medium, Color.Black, HighlightMultiPhases, noResults_UseLineBorders, noResults_UseInsideBorders, PerfCriteria = PerfConstants.PerfCriteriaEnum.Mixed, perfCriteriaPerBin, startAtRowNum)

                ' After the table is drawn, writes the sheet's own name into row 1 of the liq
                ' column.
                exWS.Cells(liq & 1).Value = exWS.Name

            Catch ex As Exception
                bww.Message(bTI & ex.Message, clErrorHandling.MessageTypeEnum.ErrorMessage)
            End Try
        End With

    End Sub

End Class
