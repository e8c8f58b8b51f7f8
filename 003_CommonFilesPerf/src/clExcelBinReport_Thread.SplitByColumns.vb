' Turns a two-dimensional grid of clPhase arrays into a formatted table on an OfficeOpenXml
' worksheet, with one cell for each (r, C) pair and the grid size taken from the bounds of E1 and
' E2. Each method walks every cell and picks display text from the first clPhase, and from the
' second one when present. It gives that text a colour from the shared TSColourDict, may build a
' label that lists every clPhase in the cell, and fills parallel arrays for text, labels, colours,
' shading and bold flags. The arrays are then passed together to CreateExcelBinTable. If colouring
' by StrValue matched any keys, a legend is written with CreateBinLayout_InOneColumn to the right
' of the table's header row. The two methods differ only in which sail text they read and in their
' error prefix, and both add new names to TSColourDict in place.
Imports System.Globalization
Imports System.Threading
Imports CommonFilesPerf.clExcelBinReportArguments
Imports OfficeOpenXml
Imports OfficeOpenXml.Style
Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesUtil
Imports CommonFilesUtil.JalneRel
Imports CommonFilesUtil.modUtilities

Partial Public Class clExcelBinReport_Thread

    ''' <summary>
    ''' Both methods call this for progress updates and error reports without checking it for
    ''' Nothing, so it must be set before either method runs.
    ''' </summary>
    Private emsg As clErrorHandling
    ''' <summary>
    ''' Both methods pass this as the final argument to CreateExcelBinTable; neither method assigns
    ''' it.
    ''' </summary>
    Dim LayoutRow As Integer
    ''' <summary>
    ''' Fills the grid from the Mainsail of each cell's first clPhase (second colour from the second
    ''' clPhase), optionally adds per-cell labels and a reference-colour legend, then draws the
    ''' table.
    ''' </summary>
    Private Sub CreateBinResults_SplitByColumns_Objects(WB As ExcelWorkbook, ws As ExcelWorksheet, E1 As Double(), E2 As Double(), ByVal AllObj(,)() As clPhase, ByVal SortedBy As PerfConstants.PerfCriteriaEnum, ByVal ColCriteria(,) As PerfConstants.PerfCriteriaEnum, ByVal StrValue As String, ByVal TSColourDict As Dictionary(Of String, Color), SRow As Integer, ShadeGapCols As Boolean, DisplayMarkers As Boolean, ByVal DisplayNPhotos As Boolean, DisplayTackSummary As Boolean, DisplaySpinOffCounts As Boolean, DisplayBearings As Boolean, DisplayResultTypeOp As DisplayGroupResultType, ColourByStrValue As Boolean)
        Try
            Dim r As Integer
            Dim C As Integer
            Dim StrArr As String(,) = Nothing
            Dim LblArr As String(,) = Nothing
            Dim P1Arr As System.Drawing.Color(,) = Nothing
            Dim P1Arr2 As System.Drawing.Color(,) = Nothing
            Dim RefColourArr As System.Drawing.Color(,) = Nothing
            Dim RefColourDict As Dictionary(Of String, Color) = New Dictionary(Of String, Color)
            Dim ShadeColArr As Integer(,) = Nothing
            Dim BoldArr As Boolean(,) = Nothing
            Dim NPhotos As Boolean(,) = Nothing

            ' Labels below concatenate numbers into strings, so the culture set here (named by
            ' gc(175468)) decides their number format; it stays set on the thread after the method
            ' returns.
            Thread.CurrentThread.CurrentCulture = New CultureInfo(gc(175468))

            ' ReDim takes upper bounds, so every array is (UBound(E1)+1) by (UBound(E2)+1); for
            ' example, E1 with 5 elements and E2 with 8 give 5 by 8 arrays. AllObj and ColCriteria
            ' must be at least that large or indexing below throws.
            ReDim StrArr(UBound(E1), UBound(E2))
            ReDim P1Arr(UBound(E1), UBound(E2))
            ReDim P1Arr2(UBound(E1), UBound(E2))
            ReDim LblArr(UBound(E1), UBound(E2))
            ReDim NPhotos(UBound(E1), UBound(E2))
            ReDim ShadeColArr(UBound(E1), UBound(E2))
            ReDim BoldArr(UBound(E1), UBound(E2))
            ' RefColourArr is allocated only when colouring by StrValue; otherwise it stays
            ' Nothing, which is why the empty-cell branch checks it before writing.
            If ColourByStrValue Then
                ReDim RefColourArr(UBound(E1), UBound(E2))
            End If

            Dim S1 As String
            Dim S2 As String
            ' SailNumber is incremented before each use, so the first new name gets TSColours(2);
            ' indices run 2..9, 0, 1, then repeat, so the eleventh new name reuses the first
            ' name's colour.
            Dim SailNumber As Integer = 1
            Dim TSColours() As Color = GetNDistinctColours(10)
            For r = 0 To UBound(E1)
                ' The percentage reaches 100 on the last row; for example, UBound(E1) = 4 and r =
                ' 2 give 50.
                emsg.SetProgressBarValue(100 * r / UBound(E1))
                For C = 0 To UBound(E2)
                    ' ObjStrValue is the key passed to clPhase.Value for the number shown in
                    ' labels. VMG needs SortedBy VMG, or Mixed together with a VMG cell criterion,
                    ' while SOG and GeoSPD follow the cell's criterion whatever SortedBy is.
                    Dim ObjStrValue As String = gc(71572)
                    If SortedBy = PerfConstants.PerfCriteriaEnum.VMG Or (SortedBy = PerfConstants.PerfCriteriaEnum.Mixed And ColCriteria(r, C) = PerfConstants.PerfCriteriaEnum.VMG) Then
                        ObjStrValue = gc(15698)
                    ElseIf ColCriteria(r, C) = PerfConstants.PerfCriteriaEnum.SOG Then
                        ObjStrValue = gc(4669)
                    ElseIf ColCriteria(r, C) = PerfConstants.PerfCriteriaEnum.GeoSPD Then
                        ObjStrValue = gc(9547)
                    End If

                    ' Cleared for every cell so that cells without a label pass an empty string
                    ' rather than Nothing.
                    LblArr(r, C) = ""
                    If Not IsNothing(AllObj(r, C)) Then
                        If AllObj(r, C).Length > 0 Then
                            Try
                                ' An empty mainsail is replaced by gc(107370), and that value is
                                ' never given a colour, so such cells keep the default colour in
                                ' P1Arr.
                                S1 = AllObj(r, C)(0).SailsUp.Mainsail
                                If S1 = "" Then S1 = gc(107370)
                                StrArr(r, C) = S1
                                If S1 <> gc(107370) Then
                                    ' New names go into the caller's dictionary, so one name gets
                                    ' one colour in every cell and in any later call that shares
                                    ' TSColourDict.
                                    If Not TSColourDict.ContainsKey(S1) Then
                                        SailNumber += 1
                                        Dim TSColour As Color = TSColours(SailNumber Mod 10)
                                        TSColourDict.Add(S1, TSColour)
                                    End If
                                    P1Arr(r, C) = TSColourDict(S1)
                                Else
                                    P1Arr(r, C) = Nothing
                                End If

                                S2 = ""
                                ' Only elements 0 and 1 affect colour; any further clPhase objects
                                ' in the cell appear only in the label built below.
                                If AllObj(r, C).Length > 1 Then
                                    S2 = AllObj(r, C)(1).SailsUp.Mainsail
                                    If S2 = "" Then S2 = gc(107370)
                                    If S2 <> gc(107370) Then
                                        If Not TSColourDict.ContainsKey(S2) Then
                                            SailNumber += 1
                                            Dim TSColour As Color = TSColours(SailNumber Mod 10)
                                            TSColourDict.Add(S2, TSColour)
                                        End If
                                        P1Arr2(r, C) = TSColourDict(S2)
                                    Else
                                        P1Arr2(r, C) = Nothing
                                    End If
                                Else
                                    P1Arr2(r, C) = Nothing
                                End If

                            Catch ex As Exception
                                Stop
                            End Try

                            ' Reference colours are only looked up, never created: a label or
                            ' Value(StrValue) gets a colour only if TSColourDict already holds it
                            ' as a key. Each matched key is copied once into RefColourDict, which
                            ' becomes the legend.
                            If ColourByStrValue Then
                                If StrValue = gc(6694) Then
                                    Dim Lbl As String = AllObj(r, C)(0).SailsUp.Label(True, True, False)
                                    If Lbl = "" OrElse Not TSColourDict.ContainsKey(Lbl) Then
                                        RefColourArr(r, C) = Nothing
                                    Else
                                        RefColourArr(r, C) = TSColourDict(Lbl)
                                        If Not RefColourDict.ContainsKey(Lbl) Then
                                            RefColourDict.Add(Lbl, TSColourDict(Lbl))
                                        End If
                                    End If
                                Else
                                    Dim RefS As String = AllObj(r, C)(0).Value(StrValue)
                                    If RefS = "" OrElse Not TSColourDict.ContainsKey(RefS) Then
                                        RefColourArr(r, C) = Nothing
                                    Else
                                        RefColourArr(r, C) = TSColourDict(RefS)
                                        If Not RefColourDict.ContainsKey(RefS) Then
                                            RefColourDict.Add(RefS, TSColourDict(RefS))
                                        End If
                                    End If
                                End If
                            End If

                            ' Filled cells and empty cells get the same shade code 12 and no bold,
                            ' so these two arrays never vary inside this method.
                            ShadeColArr(r, C) = 12
                            BoldArr(r, C) = False
                        Else
                            ' A zero-length array is handled exactly like a missing one by jumping
                            ' into the empty-cell branch.
                            GoTo NP
                        End If
                    Else
NP:
                        StrArr(r, C) = ""
                        P1Arr(r, C) = Nothing
                        If Not IsNothing(P1Arr2) Then P1Arr2(r, C) = Nothing
                        ' Writing into RefColourArr without this check would fail when
                        ' ColourByStrValue is off, because the array was never allocated.
                        If Not IsNothing(RefColourArr) Then RefColourArr(r, C) = Nothing
                        ShadeColArr(r, C) = 12
                        BoldArr(r, C) = False
                    End If

                    ' Only filled cells get labels: the empty-cell branch writes "", so a
                    ' non-empty StrArr entry means AllObj(r, C) holds at least one clPhase for the
                    ' loop below.
                    If DisplayResultTypeOp = DisplayGroupResultType.MouseOver Or DisplayResultTypeOp = DisplayGroupResultType.InCell Then
                        If StrArr(r, C) <> "" Then
                            LblArr(r, C) = ""
                            Dim LblStr As String = ""
                            If StrArr(r, C) <> "" Then
                                LblStr = ""
                                Dim L As String
                                ' Each clPhase adds its own entry, with gc(12160) between entries.
                                ' An entry is the sail label or Value(StrValue), then gc(118584),
                                ' the ObjStrValue number passed to MathRound with 1, a suffix,
                                ' then gc(53784), NumPhInAvg and gc(187364).
                                For Q = 0 To AllObj(r, C).Length - 1
                                    If LblStr <> "" Then LblStr &= gc(12160)
                                    If StrValue = gc(6694) Then
                                        L = AllObj(r, C)(Q).SailsUp.Label(True, True, True)
                                        LblStr &= L
                                    Else
                                        LblStr &= AllObj(r, C)(Q).Value(StrValue)
                                    End If
                                    ' Under Mixed, BSP cells get suffix gc(187766) and all other
                                    ' criteria gc(187777); otherwise the suffix is gc(36387) if
                                    ' ObjStrValue contains it, else gc(141397).
                                    If SortedBy = PerfConstants.PerfCriteriaEnum.Mixed Then
                                        If ColCriteria(r, C) = PerfConstants.PerfCriteriaEnum.BSP Then
                                            LblStr &= gc(118584) & MathRound(AllObj(r, C)(Q).Value(ObjStrValue), 1) & gc(187766)
                                        Else
                                            LblStr &= gc(118584) & MathRound(AllObj(r, C)(Q).Value(ObjStrValue), 1) & gc(187777)
                                        End If
                                    Else
                                        LblStr &= gc(118584) & MathRound(AllObj(r, C)(Q).Value(ObjStrValue), 1) & IIf(ObjStrValue.Contains(gc(36387)), gc(36387), gc(141397))
                                    End If
                                    LblStr &= gc(53784) & AllObj(r, C)(Q).NumPhInAvg & gc(187364)
                                Next
                            End If
                            ' InCell replaces the cell text with the full label and leaves LblArr
                            ' empty; MouseOver keeps the sail text and puts the label into LblArr
                            ' instead.
                            If DisplayResultTypeOp = DisplayGroupResultType.InCell Then
                                LblArr(r, C) = ""
                                StrArr(r, C) = LblStr
                            ElseIf DisplayResultTypeOp = DisplayGroupResultType.MouseOver Then
                                LblArr(r, C) = LblStr
                            End If
                        End If
                    End If

                    ' hasTwo is worked out again from AllObj, so it is correct for empty cells
                    ' too; with ShadeGapCols, NPhotos flags every cell holding two or more clPhase
                    ' objects.
                    Dim hasTwo = Not IsNothing(AllObj(r, C)) AndAlso AllObj(r, C).Length > 1
                    If ShadeGapCols Then NPhotos(r, C) = hasTwo

                    ' DisplayMarkers blanks text and labels for cells with fewer than two clPhase
                    ' objects, overriding the InCell or MouseOver text set above; cells with two
                    ' or more keep theirs.
                    If DisplayMarkers And Not hasTwo Then
                        StrArr(r, C) = ""
                        LblArr(r, C) = ""
                        NPhotos(r, C) = False
                    End If
                Next
            Next

            ' Without ShadeGapCols the flag array is dropped, so CreateExcelBinTable receives
            ' Nothing rather than an array of False values.
            If Not ShadeGapCols Then
                NPhotos = Nothing
            End If
            ' The parallel arrays all share the grid's shape; the Mixed flag and ColCriteria are
            ' passed so the table can tell cells apart by criterion.
            Dim LastRow As Integer = CreateExcelBinTable(WB, ws, E1, E2, StrArr, LblArr, False, Nothing, P1Arr, P1Arr2, RefColourArr, ShadeColArr, Nothing, BoldArr, NPhotos, Nothing, gc(137563), SRow, DisplayBearings, True, ExcelBorderStyle.Thin, Color.Black, DisplayNPhotos, DisplayTackSummary, DisplaySpinOffCounts, SortedBy = PerfConstants.PerfCriteriaEnum.Mixed, ColCriteria, LayoutRow)

            ' The legend is written only when at least one reference colour was matched, so an
            ' empty RefColourDict adds nothing to the sheet.
            If ColourByStrValue Then
                If RefColourDict.Count > 0 Then
                    Try
                        Dim Row = 2
                        ' Scans header row SRow from column 2 until the first empty cell, then
                        ' skips one column. For example, if columns 2 to 9 are filled, the scan
                        ' stops at 10 and the legend starts in column 11, one row below SRow.
                        Do While CStr(ws.Cells(ExcelColumnName(Row) & SRow).Value) <> "" : Row += 1 : Loop
                        Row += 1
                        ' Errors while writing the legend are swallowed, so a failed legend leaves
                        ' the table already written in place.
                        CreateBinLayout_InOneColumn(ws, SRow + 1, Row, gc(184331), RefColourDict)
                    Catch ex As Exception
                    End Try
                End If
            End If

        Catch ex As Exception
            ' Any other failure ends the method with an error message (prefix gc(188240)), and the
            ' table may be partly written.
            emsg.Message(gc(188240) & ex.Message, clErrorHandling.MessageTypeEnum.ErrorMessage)
        End Try
    End Sub
    ''' <summary>
    ''' Same flow as the objects variant, but the cell text combines the headsail with the staysail,
    ''' and the legend sits one column further right.
    ''' </summary>
    Private Sub CreateBinResults_SplitByColumns_Configs(WB As ExcelWorkbook, ws As ExcelWorksheet, E1 As Double(), E2 As Double(), ByVal AllConfig(,)() As clPhase, ByVal SortedBy As PerfConstants.PerfCriteriaEnum, ByVal ColCriteria(,) As PerfConstants.PerfCriteriaEnum, ByVal StrValue As String, ByVal TSColourDict As Dictionary(Of String, Color), SRow As Integer,
                                    ShadeGapCols As Boolean, DisplayMarkers As Boolean, ByVal DisplayNPhotos As Boolean, DisplayTackSummary As Boolean, DisplaySpinOffCounts As Boolean, DisplayBearings As Boolean, DisplayResultTypeOp As DisplayGroupResultType, ColourByStrValue As Boolean)

        Try
            Dim r As Integer
            Dim C As Integer
            Dim StrArr As String(,) = Nothing
            Dim LblArr As String(,) = Nothing
            Dim P1Arr As System.Drawing.Color(,) = Nothing
            Dim P1Arr2 As System.Drawing.Color(,) = Nothing
            Dim RefColourArr As System.Drawing.Color(,) = Nothing
            Dim RefColourDict As Dictionary(Of String, Color) = New Dictionary(Of String, Color)
            Dim ShadeColArr As Integer(,) = Nothing
            Dim BoldArr As Boolean(,) = Nothing
            Dim NPhotos As Boolean(,) = Nothing

            ' As in the objects variant, this culture sets the number format used in the
            ' concatenated labels and stays set on the thread.
            Thread.CurrentThread.CurrentCulture = New CultureInfo(gc(175468))

            ReDim StrArr(UBound(E1), UBound(E2))
            ReDim P1Arr(UBound(E1), UBound(E2))
            ReDim P1Arr2(UBound(E1), UBound(E2))
            ReDim LblArr(UBound(E1), UBound(E2))
            ReDim NPhotos(UBound(E1), UBound(E2))
            ' RefColourArr exists only when colouring by StrValue; the empty-cell branch depends
            ' on that Nothing check.
            If ColourByStrValue Then
                ReDim RefColourArr(UBound(E1), UBound(E2))
            End If

            ReDim ShadeColArr(UBound(E1), UBound(E2))
            ReDim BoldArr(UBound(E1), UBound(E2))

            Dim S1 As String
            Dim S2 As String
            Dim SailNumber As Integer = 1
            Dim TSColours() As Color = GetNDistinctColours(10)
            ' Grid traversal, colour numbering, and the wrap-around of the ten colours behave
            ' exactly as in the objects variant; SailNumber here starts again at 1 for this call.
            For r = 0 To UBound(E1)
                emsg.SetProgressBarValue(100 * r / UBound(E1))
                For C = 0 To UBound(E2)
                    ' Same criterion-to-key selection as the objects variant: VMG depends on
                    ' SortedBy, while SOG and GeoSPD depend only on the cell criterion.
                    Dim ObjStrValue As String = gc(71572)
                    If SortedBy = PerfConstants.PerfCriteriaEnum.VMG Or (SortedBy = PerfConstants.PerfCriteriaEnum.Mixed And ColCriteria(r, C) = PerfConstants.PerfCriteriaEnum.VMG) Then
                        ObjStrValue = gc(15698)
                    ElseIf ColCriteria(r, C) = PerfConstants.PerfCriteriaEnum.SOG Then
                        ObjStrValue = gc(4669)
                    ElseIf ColCriteria(r, C) = PerfConstants.PerfCriteriaEnum.GeoSPD Then
                        ObjStrValue = gc(9547)
                    End If

                    LblArr(r, C) = ""
                    If Not IsNothing(AllConfig(r, C)) Then
                        If AllConfig(r, C).Length > 0 Then
                            Try
                                S1 = ""
                                ' The headsail is included only when both spinnaker and headsail
                                ' are non-empty. With spinnaker "A", headsail "B" and staysail
                                ' "C", S1 is "B" & gc(6709) & "C"; with no spinnaker it is just
                                ' "C".
                                If AllConfig(r, C)(0).SailsUp.Spinnaker <> "" And AllConfig(r, C)(0).SailsUp.Headsail <> "" Then S1 = AllConfig(r, C)(0).SailsUp.Headsail
                                S1 = S1 & IIf(S1 = "", "", gc(6709)) & AllConfig(r, C)(0).SailsUp.Staysail
                                ' An empty result, with no qualifying headsail and no staysail,
                                ' becomes gc(107370), which gets no colour.
                                If S1 = "" Then S1 = gc(107370)
                                StrArr(r, C) = S1
                                If S1 <> gc(107370) Then
                                    ' Combined names share TSColourDict with any other caller, so
                                    ' one combination keeps one colour across the whole report.
                                    If Not TSColourDict.ContainsKey(S1) Then
                                        SailNumber += 1
                                        Dim TSColour As Color = TSColours(SailNumber Mod 10)
                                        TSColourDict.Add(S1, TSColour)
                                    End If
                                    P1Arr(r, C) = TSColourDict(S1)
                                Else
                                    P1Arr(r, C) = Nothing
                                End If

                                S2 = ""
                                If AllConfig(r, C).Length > 1 Then
                                    ' The second clPhase is combined by the same headsail/staysail
                                    ' rule to give the second colour in P1Arr2.
                                    If AllConfig(r, C)(1).SailsUp.Spinnaker <> "" And AllConfig(r, C)(1).SailsUp.Headsail <> "" Then S2 = AllConfig(r, C)(1).SailsUp.Headsail
                                    S2 = S2 & IIf(S2 = "", "", gc(6709)) & AllConfig(r, C)(1).SailsUp.Staysail
                                    If S2 = "" Then S2 = gc(107370)
                                    If S2 <> gc(107370) Then
                                        If Not TSColourDict.ContainsKey(S2) Then
                                            SailNumber += 1
                                            Dim TSColour As Color = TSColours(SailNumber Mod 10)
                                            TSColourDict.Add(S2, TSColour)
                                        End If
                                        P1Arr2(r, C) = TSColourDict(S2)
                                    Else
                                        P1Arr2(r, C) = Nothing
                                    End If
                                Else
                                    P1Arr2(r, C) = Nothing
                                End If

                            Catch ex As Exception
                                Stop
                            End Try

                            ' Reference colours are only looked up in TSColourDict, never added;
                            ' each matched key is recorded once in RefColourDict for the legend.
                            If ColourByStrValue Then
                                If StrValue = gc(6694) Then
                                    ' The first Label argument is False here, whereas the objects
                                    ' variant passes True.
                                    Dim Lbl As String = AllConfig(r, C)(0).SailsUp.Label(False, True, False)
                                    If Lbl = "" OrElse Not TSColourDict.ContainsKey(Lbl) Then
                                        RefColourArr(r, C) = Nothing
                                    Else
                                        RefColourArr(r, C) = TSColourDict(Lbl)
                                        If Not RefColourDict.ContainsKey(Lbl) Then
                                            RefColourDict.Add(Lbl, TSColourDict(Lbl))
                                        End If
                                    End If
                                Else
                                    Dim RefS As String = AllConfig(r, C)(0).Value(StrValue)
                                    If RefS = "" OrElse Not TSColourDict.ContainsKey(RefS) Then
                                        RefColourArr(r, C) = Nothing
                                    Else
                                        RefColourArr(r, C) = TSColourDict(RefS)
                                        If Not RefColourDict.ContainsKey(RefS) Then
                                            RefColourDict.Add(RefS, TSColourDict(RefS))
                                        End If
                                    End If
                                End If
                            End If

                            ShadeColArr(r, C) = 12
                            BoldArr(r, C) = False
                        Else
                            ' A zero-length array goes to the same empty-cell handling as Nothing.
                            GoTo NP
                        End If
                    Else
NP:
                        StrArr(r, C) = ""
                        P1Arr(r, C) = Nothing
                        If Not IsNothing(P1Arr2) Then P1Arr2(r, C) = Nothing
                        If Not IsNothing(RefColourArr) Then RefColourArr(r, C) = Nothing
                        ShadeColArr(r, C) = 12
                        BoldArr(r, C) = False
                    End If

                    ' Label building matches the objects variant: only non-empty cells, one entry
                    ' per clPhase, then InCell or MouseOver decides where the text goes.
                    If DisplayResultTypeOp = DisplayGroupResultType.MouseOver Or DisplayResultTypeOp = DisplayGroupResultType.InCell Then
                        If StrArr(r, C) <> "" Then
                            LblArr(r, C) = ""
                            Dim LblStr As String = ""
                            If StrArr(r, C) <> "" Then
                                LblStr = ""
                                Dim L As String
                                For Q = 0 To AllConfig(r, C).Length - 1
                                    If LblStr <> "" Then LblStr &= gc(12160)
                                    If StrValue = gc(6694) Then
                                        ' Label(False, True, True) is used for each entry, again
                                        ' with a first argument that differs from the objects
                                        ' variant.
                                        L = AllConfig(r, C)(Q).SailsUp.Label(False, True, True)
                                        LblStr &= L
                                    Else
                                        LblStr &= AllConfig(r, C)(Q).Value(StrValue)
                                    End If
                                    If SortedBy = PerfConstants.PerfCriteriaEnum.Mixed Then
                                        If ColCriteria(r, C) = PerfConstants.PerfCriteriaEnum.BSP Then
                                            LblStr &= gc(118584) & MathRound(AllConfig(r, C)(Q).Value(ObjStrValue), 1) & gc(187766)
                                        Else
                                            LblStr &= gc(118584) & MathRound(AllConfig(r, C)(Q).Value(ObjStrValue), 1) & gc(187777)
                                        End If
                                    Else
                                        LblStr &= gc(118584) & MathRound(AllConfig(r, C)(Q).Value(ObjStrValue), 1) & IIf(ObjStrValue.Contains(gc(36387)), gc(36387), gc(141397))
                                    End If

                                    LblStr &= gc(53784) & AllConfig(r, C)(Q).NumPhInAvg & gc(187364)
                                Next
                            End If
                            If DisplayResultTypeOp = DisplayGroupResultType.InCell Then
                                LblArr(r, C) = ""
                                StrArr(r, C) = LblStr
                            ElseIf DisplayResultTypeOp = DisplayGroupResultType.MouseOver Then
                                LblArr(r, C) = LblStr
                            End If
                        End If
                    End If

                    ' Computed directly from AllConfig, so empty cells count as having fewer than
                    ' two entries.
                    Dim hasTwo = Not IsNothing(AllConfig(r, C)) AndAlso AllConfig(r, C).Length > 1
                    If ShadeGapCols Then NPhotos(r, C) = hasTwo

                    ' With DisplayMarkers on, only cells with two or more entries keep their text
                    ' and labels.
                    If DisplayMarkers And Not hasTwo Then
                        StrArr(r, C) = ""
                        LblArr(r, C) = ""
                        NPhotos(r, C) = False
                    End If
                Next
            Next

            ' The flag array is passed only when ShadeGapCols is on.
            If Not ShadeGapCols Then
                NPhotos = Nothing
            End If
            Dim LastRow As Integer = CreateExcelBinTable(WB, ws, E1, E2, StrArr, LblArr, False, Nothing, P1Arr, P1Arr2, RefColourArr, ShadeColArr, Nothing, BoldArr, NPhotos, Nothing, gc(137563), SRow, DisplayBearings, True, ExcelBorderStyle.Thin, Color.Black, DisplayNPhotos, DisplayTackSummary, DisplaySpinOffCounts, SortedBy = PerfConstants.PerfCriteriaEnum.Mixed, ColCriteria, LayoutRow)

            If ColourByStrValue Then
                If RefColourDict.Count > 0 Then
                    Try
                        Dim Row = 2
                        ' Finds the first empty header cell in row SRow, starting from column 2.
                        Do While CStr(ws.Cells(ExcelColumnName(Row) & SRow).Value) <> "" : Row += 1 : Loop
                        Row += 1
                        ' Row + 1 is passed here, so with columns 2 to 9 filled the legend starts
                        ' in column 12, two columns past the first empty cell.
                        CreateBinLayout_InOneColumn(ws, SRow + 1, Row + 1, gc(184331), RefColourDict)
                    Catch ex As Exception
                    End Try

                End If
            End If

        Catch ex As Exception
            ' Errors are reported with prefix gc(188297), which tells them apart from the objects
            ' variant's messages.
            emsg.Message(gc(188297) & ex.Message, clErrorHandling.MessageTypeEnum.ErrorMessage)
        End Try
    End Sub
End Class
