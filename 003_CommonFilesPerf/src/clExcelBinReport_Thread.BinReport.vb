' Builds one Excel workbook of wind bin tables from the phases in inputPh and saves it to
' _strOutputFile, running on a worker thread. CreateExcelBinReport first groups the phases into a
' TWS by TWA grid through clCommonPerfFunctions.GetGroupedBinPhases. It then recomputes
' table-based performance variables that depend on TWS or TWA. Each sheet that follows is switched
' on by its own flag and reads the same binPhases grid, with a bInterrupt check between sheets.
' The outcome goes to callers through blGetDataOk and strGetDataError rather than through
' exceptions, and progress goes through _EE and the SetProgressbarValue event.
Imports System.IO
Imports System.Drawing
Imports System.Windows.Forms
Imports CommonFilesUtil
Imports MathNet.Numerics
Imports System.Math
Imports OfficeOpenXml

Imports System.Threading
Imports System.Globalization
Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesUtil.modUtilities

Partial Public Class clExcelBinReport_Thread

    ' Variables set from main thread
    Private _EE As clErrorHandling

    ' Variables set by the proc
    Private blGetDataOk As Boolean
    ''' <summary>
    ''' Holds the outcome message alongside blGetDataOk: reset to "" at the start of each run, then
    ''' set to the caught exception's message or to "Interrupted by user"; blGetDataOk is True only
    ''' on a saved file or on empty input.
    ''' </summary>
    Private strGetDataError As String
    ''' <summary>
    ''' Keyed by variable name; handed to the bin grouping, scanned afterwards to backfill table
    ''' variables, and indexed by each entry of selectedperfvarnames, so every selected name other
    ''' than the group summary name must be a key here or the lookup throws and the whole report
    ''' fails.
    ''' </summary>
    Private perfVars1 As Dictionary(Of String, PerformanceObjects.clPerfVariable)
    ''' <summary>
    ''' Sheet order for the performance variable section follows this array; the entry equal to
    ''' cGroupTimeSummaryPerfVarName produces the group details sheet instead of a variable sheet.
    ''' </summary>
    Private selectedperfvarnames() As String

    '*********************************************************
    ' Inputs
    '*********************************************************
    Private _strOutputFile As String
    ''' <summary>
    ''' Group name to colour map shared by every group sheet; text variables add colours for group
    ''' names not yet present during the run, so later sheets see the additions.
    ''' </summary>
    Private groupcolours As Dictionary(Of String, Color)

    '*********************************************************
    ' Worker vars
    '*********************************************************
    Private _countDataErrors As Integer
    ''' <summary>
    ''' Passed both to the bin grouping and to the group details sheet.
    ''' </summary>
    Private _PolarPerfObject As CommonFilesUtil.JalneRel.clPolar
    ''' <summary>
    ''' Recreated at the start of every run so it always reports through the current _EE.
    ''' </summary>
    Private _objCommonPerfFunctions As clCommonPerfFunctions

    ''' <summary>
    ''' Column width applied only to the bin count and crossover tables.
    ''' </summary>
    Private intExcelColWidth As Integer

    '****************************************************
    ' Sub to create one big excel report
    ' the main report
    '****************************************************
    Public Sub CreateExcelBinReport()

        ' Colour for the current variable sheet: numeric variables take the next NumberToColour
        ' entry, while text variables keep whatever colour was last set (Color.Empty if none was
        ' set yet).
        Dim dbinclrTextToColour As Color
        Dim strGroupByValueErrors As String = ""
        Dim i, j, k As Integer
        ' Progress runs in steps of 10 and is shown Mod 100, so the value 100 displays as 0 and
        ' 110 as 10 when many sheets are enabled.
        Dim intProgressbarCentile As Integer = 10
        ' Each cell is an array of phases for one TWS/TWA bin, or Nothing for an empty bin; the
        ' sized array is replaced by the grouping result.
        Dim binPhases(UBound(TWSBins), UBound(TWABins))() As clPhase
        ' Starts as Nothing so the Finally block disposes only a package that was actually
        ' created.
        Dim newFile As ExcelPackage = Nothing
        Try

            ' need to set the current thread culture to US as numbers written to excel will be wrong in other cultures
            System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")

            ' Clear the existing message log and set to Report
            blGetDataOk = False
            strGetDataError = ""
            ' Clears only report error messages before the run starts.
            _EE.Clear(clErrorHandling.MessageTypeEnum.ReportError)

            ' set up objects
            _objCommonPerfFunctions = New clCommonPerfFunctions(_EE)
            ' Error count is reset on every run so counts do not carry over.
            _countDataErrors = 0

            _EE.Message("Creating Excel report", clErrorHandling.MessageTypeEnum.Normal)

            intProgressbarCentile += 10
            RaiseEvent SetProgressbarValue(intProgressbarCentile Mod 100, 100)

            ' Empty input counts as success with a warning and no file is written; Exit Sub inside
            ' Try still runs Finally, where newFile is still Nothing.
            If IsNothing(inputPh) OrElse inputPh.Length = 0 Then

                _EE.Clear(clErrorHandling.MessageTypeEnum.Errors)

                ' Set progress bar to zero
                _EE.SetProgressBarValue(0)
                _EE.Message("No data returned. Please review search criteria.", clErrorHandling.MessageTypeEnum.Warning)

                _EE.SetProgressBarValue(0)
                blGetDataOk = True
                Exit Sub

            End If

            ' Declare new workbook
            newFile = New ExcelPackage
            ' The package is held in memory until SaveAs at the end; nothing reaches disk before
            ' that.
            Dim workbook As ExcelWorkbook = newFile.Workbook ' workbook is an Excel document
            workbook.Properties.Title = "test"

            ' Every GoTo InterruptLabel leaves the Try block, so Finally disposes the unsaved
            ' package and no file is written.
            If bInterrupt Then GoTo InterruptLabel

            ' Stays empty in this method and is passed as is to the group details and variable
            ' sheets.
            Dim selectedvarnames As New List(Of String)

            '*************************************************************************
            ' Set up bin array of lists of phases - this is computationally intensive
            '*************************************************************************
            _EE.Message("Phases being grouped by bin", clErrorHandling.MessageTypeEnum.Normal)
            intProgressbarCentile += 10
            RaiseEvent SetProgressbarValue(intProgressbarCentile Mod 100, 100)

            ' Returns Nothing when grouping fails; any text left in strGroupByValueErrors after
            ' the call is appended to the exception message below. The minimum time between phases
            ' is rounded to whole seconds by CInt.
            binPhases = _objCommonPerfFunctions.GetGroupedBinPhases(inputPh,
                                                                TWSBins, TWABins,
                                                                _PolarPerfObject,
                                                                perfCriteriaPerBin,
                                                                perfVars1,
                                                                HasBinGrouping, strGroupBy,
                                                             bIgnoreMainsails, bIgnoreStaysails, bIgnoreReefs,
                                                             intRemoveTopNumPhases, intAverageTopNumPhases, intMinNumPhasesPerGroup,
                                                             CInt(minTimeBetweenPhasesSec),
                                                             DisplayXOSail, XOElements.ToArray, bAverageFromListVar,
                                                             strGroupByValueErrors
                                                                )

            '*******************************************************************
            ' Now we have binPhases, backfill all the performance variables
            '*******************************************************************
            If IsNothing(binPhases) Then Throw New Exception("Error in group by auto fill. Ensure the algebraic calculations in the group by list are valid as order of calculation is important." & vbCrLf & strGroupByValueErrors)
            ' Table-based variables whose inputs include TWS or TWA are re-evaluated per phase,
            ' because those inputs are taken from the bin values rather than from the phases.
            For Each pVar As PerformanceObjects.clPerfVariable In perfVars1.Values
                If pVar.IsFromTable Then
                    Dim xPVar As PerformanceObjects.clPerfVarFromTable = pVar.PerfVarFromTable
                    If Not IsNothing(xPVar.PredictVarNames) AndAlso (xPVar.PredictVarNames.Contains("TWS") Or xPVar.PredictVarNames.Contains("TWA")) Then
                        ' TWA and/or TWS are not set variables in binPhases, so need to eval table with those values
                        Dim predictvalues() As Double = New Double(UBound(xPVar.PredictVarNames)) {}
                        For p As Integer = 0 To UBound(TWSBins)
                            For j = 0 To UBound(TWABins)
                                ' Empty bins are Nothing and are skipped.
                                If Not IsNothing(binPhases(p, j)) Then

                                    For k = 0 To UBound(binPhases(p, j))

                                        ' A failure on one phase is swallowed so that phase keeps
                                        ' its previous value and the loop moves on.
                                        Try

                                            ' eval i,j entry of pVar table, getting the bin ph value if no TWA or TWS
                                            Dim y As Integer = 0
                                            For y = 0 To UBound(xPVar.PredictVarNames)

                                                ' Example: PredictVarNames {"TWA","TWS"} in the bin
                                                ' TWSBins(p)=12, TWABins(j)=45 gives predictvalues
                                                ' {45, 12}; any other name is read from the phase.
                                                If xPVar.PredictVarNames(y) = "TWS" Then
                                                    predictvalues(y) = TWSBins(p)
                                                ElseIf xPVar.PredictVarNames(y) = "TWA" Then
                                                    predictvalues(y) = TWABins(j)
                                                Else
                                                    predictvalues(y) = binPhases(p, j)(k).Value(xPVar.PredictVarNames(y))
                                                End If

                                                ' A NaN input skips the evaluation and leaves this
                                                ' phase's value unchanged.
                                                If Double.IsNaN(predictvalues(y)) Then GoTo 1111
                                                ' Inputs flagged as absolute are folded, so a bin
                                                ' angle of -40 is looked up as 40.
                                                If xPVar.PredictVarAbs(y) Then predictvalues(y) = Math.Abs(predictvalues(y))

                                            Next

                                            Dim dVal As Double
                                            ' 1D tables use only the first input and 2D tables the
                                            ' first two, while MultiLin uses them all; for any
                                            ' other type dVal keeps its default of 0.
                                            If xPVar.TableType = clPerfVarFromTable.TableTypeEnum.Table1D Then
                                                dVal = xPVar.Eval1D(predictvalues(0))
                                            ElseIf xPVar.TableType = clPerfVarFromTable.TableTypeEnum.Table2D Then
                                                dVal = xPVar.Eval2D(predictvalues(0), predictvalues(1))
                                            ElseIf xPVar.TableType = clPerfVarFromTable.TableTypeEnum.MultiLin Then
                                                dVal = xPVar.EvalMultilin(predictvalues)
                                            End If

                                            If Double.IsNaN(dVal) Then GoTo 1111
                                            ' Stored as the phase's average for this variable,
                                            ' rounded to the variable's decimals, e.g. 7.456 with
                                            ' 2 decimals becomes 7.46.
                                            binPhases(p, j)(k).Average(pVar.Name) = Math.Round(dVal, pVar.Decimals)

                                        Catch ex As Exception

                                        End Try

1111:

                                    Next

                                End If
                            Next

                        Next

                    End If

                End If
            Next

            If IsNothing(binPhases) Then Throw New Exception("Error in group by auto fill. Ensure the algebraic calculations in the group by list are valid as order of calculation is important." & vbCrLf & strGroupByValueErrors)

            _EE.Message("Report creation in progress", clErrorHandling.MessageTypeEnum.Normal)
            intProgressbarCentile += 10
            RaiseEvent SetProgressbarValue(intProgressbarCentile Mod 100, 100)

            If bInterrupt Then GoTo InterruptLabel

            '********************************************
            ' Bin count report
            '********************************************
            If bBinCountReport Then

                intProgressbarCentile += 10
                RaiseEvent SetProgressbarValue(intProgressbarCentile Mod 100, 100)

                _EE.Message("Creating bin count sheet", clErrorHandling.MessageTypeEnum.Normal)

                ' Per bin, a map from group name to phase count; it is only read when crossover
                ' underlining is on.
                Dim GroupDictionary(,) As Dictionary(Of String, Integer) = _objCommonPerfFunctions.GetBinCountGroupDictionnary(inputPh,
                                                                    TWSBins, TWABins, strGroupBy,
                                                                    bIgnoreMainsails, bIgnoreStaysails, bIgnoreReefs)

                ' Three parallel grids over the bins: count text, per-group breakdown text, and
                ' whether to underline the cell.
                Dim strBinCount(UBound(TWSBins), UBound(TWABins)) As String
                Dim strBinCountXO(UBound(TWSBins), UBound(TWABins)) As String
                Dim bUndelineBinCount(UBound(TWSBins), UBound(TWABins)) As Boolean
                For i = 0 To UBound(TWSBins)
                    ' Progress here advances once per TWS row out of the number of TWS bins.
                    _EE.SetProgressBarValue(i + 1, TWSBins.Length)
                    For j = 0 To UBound(TWABins)
                        strBinCount(i, j) = ""
                        For k = 0 To UBound(inputPh)
                            ' Counts come from the raw inputPh bin labels, not from binPhases, so
                            ' phases filtered out during grouping are still counted; a bin with no
                            ' match stays "", and three matches end as "3".
                            If (inputPh(k).TWS_Bin = TWSBins(i) And inputPh(k).TWA_Bin = TWABins(j)) Then
                                If strBinCount(i, j) = "" Then
                                    strBinCount(i, j) = "1"
                                Else
                                    strBinCount(i, j) = CInt(strBinCount(i, j)) + 1
                                End If
                            End If
                        Next

                        ' Breakdown lists one "group (count)" per line, e.g. "A (4)" and "B (2)"
                        ' joined by a line feed; a line feed means two or more groups, which marks
                        ' a crossover cell.
                        strBinCountXO(i, j) = ""
                        If UnderLineCellsWithCrossover Then
                            If Not IsNothing(GroupDictionary(i, j)) Then
                                For Each strGroup In GroupDictionary(i, j).Keys
                                    strBinCountXO(i, j) = strBinCountXO(i, j) _
                                        & IIf(strBinCountXO(i, j) = "", "", vbLf)
                                    strBinCountXO(i, j) = strBinCountXO(i, j) & strGroup & " (" & GroupDictionary(i, j).Item(strGroup) & ")"
                                Next
                                Dim bHasCrossovers As Boolean = strBinCountXO(i, j).Contains(vbLf)
                                If UnderLineCellsWithCrossover Then bUndelineBinCount(i, j) = bHasCrossovers
                                ' With OnlyCellsWithCrossover, a bin holding a single group is
                                ' blanked and not underlined.
                                If OnlyCellsWithCrossover And Not bHasCrossovers Then
                                    strBinCount(i, j) = ""
                                    strBinCountXO(i, j) = ""
                                    bUndelineBinCount(i, j) = False
                                End If
                            End If
                        Else
                            strBinCountXO(i, j) = ""
                            bUndelineBinCount(i, j) = False
                        End If
                    Next
                Next

                ' Spacing is 6 when there are report comments and 5 otherwise; the same rule is
                ' repeated inline for every later sheet.
                Dim iCommentVerticalSpacing As Integer = IIf(ReportComments = "", 5, 6)
                ' Without crossover underlining the table receives no underline grid at all.
                If Not UnderLineCellsWithCrossover Then bUndelineBinCount = Nothing
                Dim toTable As ExcelWorksheet = newFile.Workbook.Worksheets.Add("BinTable")
                ' Count table is drawn in orange with thin light grey borders, and is flagged as
                ' mixed when PerfCriteria is Mixed.
                Dim binTableLastColm = CreateExcelBinTable _
                    (newFile.Workbook, toTable, TWSBins, TWABins, strBinCount, strBinCountXO,
                     True,
                     System.Drawing.Color.Orange, Nothing, Nothing, Nothing, Nothing,
                     Nothing, Nothing,
                     bUndelineBinCount, Nothing,
                    "Group Count Results", iCommentVerticalSpacing,
                     bShrinkTable, True,
                     OfficeOpenXml.Style.ExcelBorderStyle.Thin,
                     Color.LightGray,
                     bTwaAtTop, bTwaAsc, bTwsAsc, (PerfCriteria = PerfConstants.PerfCriteriaEnum.Mixed),
                     perfCriteriaPerBin, intExcelColWidth
                    )
                ' Title and report comments are written onto the sheet after the table.
                WriteComments(toTable, "Group Count Report", ReportComments)


            End If

            If bInterrupt Then GoTo InterruptLabel

            '********************************************
            ' Group sail up report
            '********************************************
            If bSailsUpReport Then

                _EE.Message("Creating group sails up sheet", clErrorHandling.MessageTypeEnum.Normal)
                intProgressbarCentile += 10
                RaiseEvent SetProgressbarValue(intProgressbarCentile Mod 100, 100)

                ' Worksheet names must be unique within the workbook; EPPlus throws on a
                ' duplicate, which fails the whole report through the Catch below.
                Dim toTable As ExcelWorksheet = newFile.Workbook.Worksheets.Add("Sails Up Table")
                ' Sails up table reads the grouped binPhases and skips the same sail kinds as the
                ' grouping.
                CreateSailsUpBinTable(newFile.Workbook, toTable, TWSBins, TWABins, binPhases _
                                      , PerfCriteria, perfCriteriaPerBin, strGroupBy _
                                      , bIgnoreMainsails, bIgnoreStaysails, bIgnoreReefs, groupcolours _
                                      , IIf(ReportComments = "", 5, 6), UnderLineCellsWithCrossover, OnlyCellsWithCrossover _
                                      , bTwaAtTop, bTwaAsc, bTwsAsc, bShrinkTable)
                WriteComments(toTable, "Group Sails Up Report", ReportComments)

            End If

            '********************************************
            ' Group crossover report
            '********************************************
            If bInterrupt Then GoTo InterruptLabel

            If bCrossoverReport Then

                _EE.Message("Creating group crossover sheet", clErrorHandling.MessageTypeEnum.Normal)

                intProgressbarCentile += 10
                RaiseEvent SetProgressbarValue(intProgressbarCentile Mod 100, 100)

                Dim toTable As ExcelWorksheet = newFile.Workbook.Worksheets.Add("Best Crossover Table")
                ' Crossover table passes False for one of its options, unlike the other group
                ' sheets, and uses the shared column width.
                CreateExcelCrossoverBinTable(newFile.Workbook, toTable, TWSBins, TWABins, binPhases _
                                             , PerfCriteria, perfCriteriaPerBin, strGroupBy _
                                             , groupcolours _
                                             , IIf(ReportComments = "", 5, 6), bShrinkTable, DisplayXOSail _
                                             , False, bTwaAtTop, bTwaAsc, bTwsAsc _
                                             , intExcelColWidth)
                WriteComments(toTable, "Group Crossover Report", ReportComments)

            End If

            '********************************************
            ' Group mainsail report
            '********************************************
            If bInterrupt Then GoTo InterruptLabel

            If bMainsailReport Then

                _EE.Message("Creating mainsail table", clErrorHandling.MessageTypeEnum.Normal)

                intProgressbarCentile += 10
                RaiseEvent SetProgressbarValue(intProgressbarCentile Mod 100, 100)

                Dim toTable As ExcelWorksheet = newFile.Workbook.Worksheets.Add("Mainsail Table")
                ' Mainsail and staysail tables take the same group and crossover options,
                ' including the winning group corner colour.
                CreateExcelMainsailTable(newFile.Workbook, toTable, TWSBins, TWABins, binPhases _
                                         , PerfCriteria, perfCriteriaPerBin, strGroupBy _
                                         , groupcolours, IIf(ReportComments = "", 5, 6), UnderLineCellsWithCrossover, OnlyCellsWithCrossover _
                                         , bTwaAtTop, bTwaAsc, bTwsAsc, bShrinkTable _
                                         , DisplayGroupResult, bWinningGroupCornerColour _
                                         )
                WriteComments(toTable, "Group Mainsail Report", ReportComments)

            End If

            '********************************************
            ' Group staysail report
            '********************************************
            If bInterrupt Then GoTo InterruptLabel

            If bStaysailReport Then

                _EE.Message("Creating staysail table", clErrorHandling.MessageTypeEnum.Normal)

                intProgressbarCentile += 10
                RaiseEvent SetProgressbarValue(intProgressbarCentile Mod 100, 100)

                Dim toTable As ExcelWorksheet = newFile.Workbook.Worksheets.Add("Staysail Table")
                ' Staysail sheet is built with the same inputs as the mainsail sheet.
                CreateExcelStaysailTable_V2(newFile.Workbook, toTable, TWSBins, TWABins, binPhases _
                                            , PerfCriteria, perfCriteriaPerBin, strGroupBy _
                                            , groupcolours, IIf(ReportComments = "", 5, 6), UnderLineCellsWithCrossover, OnlyCellsWithCrossover _
                                            , bTwaAtTop, bTwaAsc, bTwsAsc, bShrinkTable _
                                            , DisplayGroupResult, bWinningGroupCornerColour _
                                            )
                WriteComments(toTable, "Group Staysail Report", ReportComments)

            End If

            '********************************************
            ' Group reef report
            '********************************************
            If bInterrupt Then GoTo InterruptLabel

            If bReefReport Then

                _EE.Message("Creating reef sheet", clErrorHandling.MessageTypeEnum.Normal)
                intProgressbarCentile += 10
                ' Reef progress is set through _EE directly rather than through the event.
                _EE.SetProgressBarValue(intProgressbarCentile Mod 100, 100)

                Dim toTable As ExcelWorksheet = newFile.Workbook.Worksheets.Add("Reefs Table")
                ' Reef table takes the group colours after the layout flags, unlike the other
                ' group sheets.
                CreateExcelReefTable(newFile.Workbook, toTable, TWSBins, TWABins, binPhases _
                                                      , PerfCriteria, perfCriteriaPerBin, strGroupBy _
                                                      , IIf(ReportComments = "", 5, 6), UnderLineCellsWithCrossover, OnlyCellsWithCrossover _
                                                      , bTwaAtTop, bTwaAsc, bTwsAsc, bShrinkTable, groupcolours, DisplayGroupResult, bWinningGroupCornerColour)
                WriteComments(toTable, "Reefs Report", ReportComments)

            End If
            If bInterrupt Then GoTo InterruptLabel
            '********************************************
            ' Performance variables summary. Create a table for each perf variable
            '********************************************
            Dim iTextColourIndx As Integer = -1

            If bPerfVariableReport Then

                ' Create table for each perf variable
                If Not IsNothing(selectedperfvarnames) AndAlso
                    selectedperfvarnames.Length > 0 Then

                    ' One sheet per selected entry, added in array order.
                    For iblock As Integer = 0 To UBound(selectedperfvarnames)

                        If selectedperfvarnames(iblock) = cGroupTimeSummaryPerfVarName Then

                            Dim toTable As ExcelWorksheet = newFile.Workbook.Worksheets.Add(cGroupTimeSummaryPerfVarName)
                            _EE.Message("Creating " & cGroupTimeSummaryPerfVarName, clErrorHandling.MessageTypeEnum.Normal)
                            intProgressbarCentile += 10
                            _EE.SetProgressBarValue(intProgressbarCentile Mod 100, 100)
                            ' Group details are built under the summary name and renamed
                            ' afterwards, so a second selection of the same entry would clash on
                            ' "GroupDetailsTable".
                            CreateExcelBinReportForGroups_V2(newFile.Workbook, toTable, TWSBins, TWABins, binPhases _
                                                , PerfCriteria, perfCriteriaPerBin _
                                                , Color.Blue, _PolarPerfObject _
                                                , IIf(ReportComments = "", 5, 6), UnderLineCellsWithCrossover, OnlyCellsWithCrossover _
                                                , bTwaAtTop, bTwaAsc, bTwsAsc, bShrinkTable _
                                                , strGroupBy, groupcolours _
                                                , DisplayGroupResult, bWinningGroupCornerColour, selectedvarnames)

                            toTable.Name = "GroupDetailsTable"
                            WriteComments(toTable, "GroupDetailsTable", ReportComments)

                        Else

                            ' Throws KeyNotFoundException if the name is not in perfVars1, which
                            ' ends the report through the Catch.
                            Dim pVar As PerformanceObjects.clPerfVariable = perfVars1(selectedperfvarnames(iblock))

                            _EE.Message("Getting performance variables - " & pVar.Name & " table", clErrorHandling.MessageTypeEnum.Normal)
                            ' Progress here counts selected variables, e.g. the third of five
                            ' shows 3 of 5.
                            _EE.SetProgressBarValue(iblock + 1, selectedperfvarnames.Length)

                            ' Numeric variables get colours in order 0, 1, 2 from NumberToColour;
                            ' text variables do not advance the index.
                            If Not pVar.IsTextValue Then
                                iTextColourIndx += 1
                                dbinclrTextToColour = NumberToColour(iTextColourIndx)
                            End If

                            If pVar.IsTextValue Then
                                Dim distinctColours As Color() = Nothing
                                Dim iGroupCount As Integer = -1
                                For i = 0 To UBound(TWSBins)
                                    For j = 0 To UBound(TWABins)
                                        If Not IsNothing(binPhases(i, j)) Then
                                            ' Only the first phase of each non-empty bin is read
                                            ' for the group name.
                                            Dim strGroupName As String = binPhases(i, j)(0).Value(pVar.Name)
                                            If Not groupcolours.ContainsKey(strGroupName) Then
                                                ' Ten distinct colours are made at most once per
                                                ' variable and cycled, so the eleventh new group
                                                ' (iGroupCount 10) reuses colour 0; the counter
                                                ' restarts for each text variable.
                                                If IsNothing(distinctColours) Then distinctColours = GetNDistinctColours(10)
                                                iGroupCount += 1
                                                groupcolours.Add(strGroupName, distinctColours((iGroupCount) Mod 10))
                                            End If
                                        End If
                                    Next
                                Next
                            End If

                            ' Create table for that perf variable
                            Dim strPerfVarReportMessage As String = ""
                            ' Sheet is named after the variable, so a name equal to an earlier
                            ' sheet's name throws.
                            Dim newSheet As ExcelWorksheet = newFile.Workbook.Worksheets.Add(pVar.Name)
                            ' Returns False when no bin has usable data; the winning group corner
                            ' colour is turned off when the variable is itself the group-by
                            ' variable.
                            If PerfVariableBinReport(newFile.Workbook,
                                                     newSheet,
                                                    binPhases,
                                                    PerfCriteria,
                                                    perfCriteriaPerBin,
                                                    pVar,
                                                    dbinclrTextToColour,
                                                    groupcolours,
                                                    IIf(ReportComments = "", 5, 6),
                                                    UnderLineCellsWithCrossover, OnlyCellsWithCrossover,
                                                    bTwaAtTop, bTwaAsc, bTwsAsc, bShrinkTable,
                                                    strGroupBy,
                                                    bIgnoreMainsails, bIgnoreStaysails, bIgnoreReefs,
                                                    DisplayGroupResult, bWinningGroupCornerColour And strGroupBy <> pVar.Name,
                                                    selectedvarnames, strPerfVarReportMessage
                                                    ) Then
                                WriteComments(newSheet, pVar.Name, ReportComments)
                            Else
                                ' On failure the sheet still exists and carries a reason in F10
                                ' and the function's message in F11.
                                newSheet.Cells.Item("F10").Value = "No data found: " & pVar.Name & " value exceeds max/min limits"
                                newSheet.Cells.Item("F11").Value = strPerfVarReportMessage
                            End If

                        End If

                    Next

                End If

            End If

            If bInterrupt Then GoTo InterruptLabel

            '********************************************
            ' Print the criteria used for the report
            '********************************************
            If bShowDBQueryOptions Then
                ' A failure here is only logged at low level and does not stop the file being
                ' saved.
                Try
                    Dim toTable As ExcelWorksheet = newFile.Workbook.Worksheets.Add("DB Criteria Options")
                    _EE.Message("Writing criteria options", clErrorHandling.MessageTypeEnum.Low)
                    WriteUpComments(toTable)

                    _EE.Message("Criteria options done", clErrorHandling.MessageTypeEnum.Low)
                    _EE.Message("", clErrorHandling.MessageTypeEnum.Low)
                Catch ex As Exception
                    _EE.Message("Query Options Error" & ex.Message, clErrorHandling.MessageTypeEnum.Low)
                End Try
            End If

            '********************************************
            ' Save the file
            '********************************************
            newFile.SaveAs(New FileInfo(_strOutputFile))
            ' Disposed and cleared after saving so Finally does not dispose it again.
            newFile.Dispose()
            newFile = Nothing

            ' Only reached after SaveAs succeeds.
            blGetDataOk = True

        Catch ex As Exception

            ' Exceptions are not rethrown; callers must read blGetDataOk and strGetDataError.
            strGetDataError = ex.Message
            blGetDataOk = False

        Finally
            ' Disposes the package on error or on an early exit, discarding any unsaved sheets.
            If Not IsNothing(newFile) Then newFile.Dispose()
        End Try

        ' Keeps the normal path from falling through into the interrupt handling below.
        Exit Sub

InterruptLabel:

        ' Reached only through the GoTo checks, after Finally has already disposed the package.
        If bInterrupt Then
            _EE.Message("Interrupted by user", clErrorHandling.MessageTypeEnum.Low)
            ' Reported as a failure so callers do not expect an output file.
            strGetDataError = "Interrupted by user"
            blGetDataOk = False

        End If

    End Sub

End Class
