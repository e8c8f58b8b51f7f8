' Builds Excel output for performance reports with the OfficeOpenXml package, and holds the option
' set that phase reports read. ManualEntryVarBinReport fills a TWS-by-TWA grid on an existing
' worksheet with the values one manually entered variable takes across phases, then passes the
' grid and any per-cell colours to CreateExcelBinTable for layout. CreateCloseUpNumbersReport
' writes a standalone workbook with a five-column header block and a captioned table of values
' with optional fills, then saves it to a file. Both switch the thread culture to en-US while they
' run, restore the caller's culture in a Finally block, and report progress and errors through eh.
' The nested clPhaseReportOptions class keeps per-variable settings in private lists and a
' dictionary behind indexed properties, alongside public flags and fields.
Imports System.IO
Imports CommonFilesUtil.modUtilities
Imports CommonFilesUtil.JalneRel.Statistics
Imports CommonFilesUtil.JalneRel.Misc
Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesChart
Imports OfficeOpenXml
Imports OfficeOpenXml.Style
Imports CommonFilesUtil
Imports TenTec.Windows.iGridLib
Imports System.Drawing
Imports System.Globalization
Imports System.Threading.Thread
Imports System.Math

Partial Public Class clExcelPerfReport


    ''' <summary>
    ''' Builds one display string for each (TWS bin, TWA bin) pair from every phase whose bins equal
    ''' that pair. Double bin values are compared with =, so a phase counts only when its bins are
    ''' exactly equal to entries of TWS_Bin and TWA_Bin. Phases whose bins match no entry are left
    ''' out. Text variables also get a fill colour per cell, while other variables pass Nothing as
    ''' the colour grid.
    ''' </summary>
    Public Sub ManualEntryVarBinReport(ByVal wb As ExcelWorkbook, ByVal ws As ExcelWorksheet,
                                       ByVal TWS_Bin() As Double, ByVal TWA_Bin() As Double, Ph() As clPhase, ByVal pv As clPerfVariable,
                                       ByVal NotFromListAutoColour As Color, ByVal StartRow As Integer, ByVal bTwaAtTop As Boolean, ByVal bTwaAsc As Boolean, ByVal bTwsAsc As Boolean)

        Dim i, j, k As Integer
        Dim s(,) As String = Nothing

        ' The culture is set before any CStr or CDbl, so numbers use "." as the decimal point. The
        ' caller's culture is restored on return.
        Dim prevCulture As System.Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture
        CurrentThread.CurrentCulture = New CultureInfo("en-us")

        Try

            ' s and dc have the same shape, with the TWS bin as the first index and the TWA bin as
            ' the second. For example, 5 TWS bins and 8 TWA bins give 5×8 cells.
            ReDim s(UBound(TWS_Bin), UBound(TWA_Bin))

            Dim dc(UBound(TWS_Bin), UBound(TWA_Bin)) As Color

            Dim htColours As Hashtable

            If pv.IsManualEntry Then

                If pv.IsTextValue Then
                    ' Maps each allowed text value to a colour chosen by its position in
                    ' pv.TextFields, so the first field gets NumberToColour(0), the second
                    ' NumberToColour(1), and so on.
                    htColours = New Hashtable

                    For j = 0 To UBound(pv.TextFields)
                        ' Hashtable.Add throws on a repeated key, so TextFields must hold distinct
                        ' entries. A repeat ends the report through the Catch below.
                        htColours.Add(pv.TextFields(j), NumberToColour(j))
                    Next j

                End If

            End If

            ' Iterate over all bins
            For i = 0 To UBound(TWS_Bin)
                For j = 0 To UBound(TWA_Bin)
                    ' Each cell starts as the empty string, so a bin pair with no matching phase
                    ' renders blank instead of holding Nothing.
                    s(i, j) = ""
                    ' arr collects one value per matching phase and grows by one slot per match,
                    ' so its order follows the order of Ph.
                    Dim arr() As String = Nothing
                    For k = 0 To UBound(Ph)
                        If Ph(k).TWS_Bin = TWS_Bin(i) And Ph(k).TWA_Bin = TWA_Bin(j) Then
                            If IsNothing(arr) Then
                                ReDim arr(0)
                            Else
                                ReDim Preserve arr(arr.Length)
                            End If
                            ' The phase average is stored as text, so numeric and text variables
                            ' share the same list and the same duplicate removal.
                            arr(UBound(arr)) = CStr(Ph(k).Average(pv.Name))

                            If Not pv.IsTextValue Then

                                If pv.IsNumeric Then
                                    If IsNumeric(arr(UBound(arr))) Then
                                        Try
                                            ' Values are rounded to pv.Decimals before duplicates
                                            ' are removed, which merges values that differ only
                                            ' beyond the shown precision. With Decimals = 1,
                                            ' averages 5.23 and 5.21 both become 5.2, and the cell
                                            ' shows a single 5.2. A value that fails to convert
                                            ' keeps its unrounded text.
                                            arr(UBound(arr)) = MathRound(CDbl(arr(UBound(arr))), pv.Decimals)
                                        Catch ex As Exception
                                        End Try
                                    End If
                                End If

                            End If

                        End If
                    Next k

                    If Not IsNothing(arr) AndAlso arr.Length > 0 Then
                        arr = StringArray_RemoveDuplicates(arr)

                        ' The distinct values are joined with ", " and no trailing separator, e.g.
                        ' two distinct values 5.2 and 6.0 give "5.2, 6.0".
                        Dim sOut As String = ""

                        For k = 0 To UBound(arr)
                            sOut &= arr(k) & IIf(k < UBound(arr), ", ", "")
                        Next k

                        s(i, j) = sOut

                    End If
                Next j
            Next i

            If pv.IsTextValue Then

                For i = 0 To UBound(TWS_Bin)
                    For j = 0 To UBound(TWA_Bin)
                        ' Assigning Nothing to a Color gives Color.Empty, the no-colour value kept
                        ' by every cell that finds no key.
                        dc(i, j) = Nothing

                        If Not IsNothing(s(i, j)) Then
                            If s(i, j) <> "" Then

                                ' The lookup uses the whole cell string. A cell whose phases
                                ' recorded two different text values, joined as "A, B", matches no
                                ' key and stays uncoloured, so only single-valued cells are
                                ' coloured.
                                If htColours.ContainsKey(s(i, j)) Then
                                    dc(i, j) = htColours(s(i, j))

                                End If

                            End If
                        End If
                    Next j
                Next i

            Else
                ' Non-text variables pass no colour grid at all, only the strings.
                dc = Nothing
            End If

            Dim sTitle As String = ""

            ' The table is placed from column A at StartRow. The orientation and sort-direction
            ' flags are passed through unchanged, and Not pv.IsTextValue is True for every
            ' variable that is not text valued.
            CreateExcelBinTable(wb, ws, TWS_Bin, TWA_Bin, s, Nothing, Not pv.IsTextValue, NotFromListAutoColour, dc, Nothing, Nothing, Nothing,
                                Nothing, Nothing, Nothing, Nothing, "A", StartRow, False, False, ExcelBorderStyle.None, System.Drawing.Color.Black,
                                bTwaAtTop, bTwaAsc, bTwsAsc, False, Nothing, ExcelShapeCount)

            ' AutoFitColumns(6) fits column B to its contents with a minimum width of 6.
            ws.Cells("B:B").AutoFitColumns(6)

        Catch ex As Exception
            ' Errors are reported through eh and not rethrown, so the caller gets no sign that
            ' the report failed.
            eh.Message("ManualEntryVarBinReport error: " & ex.Message, clErrorHandling.MessageTypeEnum.Critical)
        Finally
            System.Threading.Thread.CurrentThread.CurrentCulture = prevCulture
        End Try

    End Sub


    ''' <summary>
    ''' Writes a new workbook to outputFile and reports the outcome through the return value and
    ''' err. Success returns True with err empty, and failure returns False with the exception
    ''' message. value and colour are indexed [row, column] with numRows rows and one column per
    ''' label, so both must be at least numRows by labels.Length. Nothing entries in value are
    ''' replaced with "" inside the caller's array, because arrays are reference types.
    ''' </summary>
    Public Function CreateCloseUpNumbersReport(strLabel As String, dtCloseUpTime As DateTime, sails As String, TWS As Double, TWD As Double,
                                               labels() As String, value(,) As Object, numRows As Integer, colour(,) As System.Drawing.Color,
                                               outputFile As String, ByRef err As String) As Boolean

        ' pkg starts as Nothing, so the Catch can tell whether a package was created before
        ' disposing it.
        Dim pkg As ExcelPackage

        err = ""

        Dim prevCulture As System.Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture
        Try

            ' This return happens before the culture changes. The Finally block still runs and
            ' restores the same culture.
            If IsNothing(labels) Then
                err = "No variables defined in variables database"
                Return False
            End If

            CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-us")

            eh.Message("Creating Close-up Table in Excel", clErrorHandling.MessageTypeEnum.Normal)
            eh.SetProgressBarValue(0)
            eh.Message("  Creating workbook and worksheet...", clErrorHandling.MessageTypeEnum.NoHeader)

            pkg = New ExcelPackage()
            Dim wb As ExcelWorkbook = pkg.Workbook
            wb.Properties.Title = "Close-up Data"

            Dim ws As ExcelWorksheet = wb.Worksheets.Add("Close-up Data")

            eh.SetProgressBarValue(1, 4)

            ' R is the current sheet row, and the header block uses rows R and R + 1. & binds more
            ' loosely than +, so with R = 1 the expression ExcelColName(1) & R + 1 addresses row 2
            ' of the first column, not row 11.
            Dim R As Integer = 1

            ws.Cells(ExcelColName(1) & R).Value = "Leg Type"
            ws.Cells(ExcelColName(1) & R + 1).Value = strLabel

            ws.Cells(ExcelColName(2) & R).Value = "Close-up Time"
            ' Only the time of day is written, and the date part of dtCloseUpTime is dropped.
            ws.Cells(ExcelColName(2) & R + 1).Value = dtCloseUpTime.ToString("HH:mm:ss")

            ws.Cells(ExcelColName(3) & R).Value = "Sails"
            ws.Cells(ExcelColName(3) & R + 1).Value = sails

            ws.Cells(ExcelColName(4) & R).Value = "TWS (kts)"
            ws.Cells(ExcelColName(4) & R + 1).Value = TWS

            ws.Cells(ExcelColName(5) & R).Value = "TWD (° mag)"
            ws.Cells(ExcelColName(5) & R + 1).Value = TWD

            ' Row R holds the five captions in bold. Rows R and R + 1 together are centred and
            ' boxed with medium borders.
            ws.Cells(ExcelColName(1) & R & ":" & ExcelColName(5) & R).Style.Font.Bold = True
            ws.Cells(ExcelColName(1) & R & ":" & ExcelColName(5) & R + 1).Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
            ws.Cells(ExcelColName(1) & R & ":" & ExcelColName(5) & R + 1).Style.Border.Top.Style = ExcelBorderStyle.Medium
            ws.Cells(ExcelColName(1) & R & ":" & ExcelColName(5) & R + 1).Style.Border.Bottom.Style = ExcelBorderStyle.Medium
            ws.Cells(ExcelColName(1) & R & ":" & ExcelColName(5) & R + 1).Style.Border.Left.Style = ExcelBorderStyle.Medium
            ws.Cells(ExcelColName(1) & R & ":" & ExcelColName(5) & R + 1).Style.Border.Right.Style = ExcelBorderStyle.Medium

            ' Moving on by three leaves one blank row between the header block and the table, so
            ' with R = 1 the column captions land on row 4.
            R += 3
            eh.SetProgressBarValue(2, 4)
            eh.Message("  Creating table header...", clErrorHandling.MessageTypeEnum.NoHeader)

            ' strRange spans one column per label on the caption row, e.g. six labels on row 4
            ' cover columns 1 to 6 of that row.
            Dim strRange = ExcelColName(1) & R & ":" & ExcelColName(labels.Length) & R

            For c As Integer = 0 To UBound(labels)
                ws.Cells(ExcelColName(c + 1) & R).Value = labels(c)
            Next

            ws.Cells(strRange).Style.Fill.PatternType = ExcelFillStyle.Solid
            ws.Cells(strRange).Style.Fill.BackgroundColor.SetColor(Color.LightGray)
            ws.Cells(strRange).Style.Font.Bold = True

            ' Data starts on the row after the captions, so row index row of value is written to
            ' sheet row R + row.
            R += 1
            eh.Message("  Creating table values...", clErrorHandling.MessageTypeEnum.NoHeader)

            For row As Integer = 0 To numRows - 1
                For c As Integer = 0 To UBound(labels)
                    ' Nothing entries are replaced in place so that the ToString calls below have
                    ' a string to work on.
                    If IsNothing(value(row, c)) Then
                        value(row, c) = ""

                    End If

                    ' See if we need to pad the value to avoid triggering 
                    ' the Accounting Style alignment
                    If value(row, c).ToString.Contains(":") And value(row, c).ToString.Contains("@degrees") Then
                        value(row, c) = " " & value(row, c) & " "
                    End If

                    ws.Cells(ExcelColName(c + 1) & R + row).Value = value(row, c)
                Next
            Next

            eh.SetProgressBarValue(3, 4)

            For row As Integer = 0 To numRows - 1
                For c As Integer = 0 To UBound(labels)
                    ' White, the system window colour and transparent all count as no fill, so
                    ' those cells keep the sheet's default background.
                    If colour(row, c) <> SystemColors.Window And colour(row, c) <> Color.White And colour(row, c) <> Color.Transparent Then
                        ws.Cells(ExcelColName(c + 1) & R + row).Style.Fill.PatternType = ExcelFillStyle.Solid
                        ws.Cells(ExcelColName(c + 1) & R + row).Style.Fill.BackgroundColor.SetColor(colour(row, c))
                    End If
                Next
            Next

            ' R - 1 is the caption row, so this range covers the captions plus the data. For
            ' example, R = 5, numRows = 10 and six labels give rows 4 to 14 across six columns.
            ' Max keeps the start row at 1 or more.
            strRange = ExcelColName(1) & CStr(Max(1, R - 1)) & ":" & ExcelColName(labels.Length) & R + numRows - 1
            ws.Cells(strRange).Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
            ws.Cells(strRange).Style.Border.Top.Style = ExcelBorderStyle.Medium
            ws.Cells(strRange).Style.Border.Bottom.Style = ExcelBorderStyle.Medium
            ws.Cells(strRange).Style.Border.Left.Style = ExcelBorderStyle.Medium
            ws.Cells(strRange).Style.Border.Right.Style = ExcelBorderStyle.Medium

            For c As Integer = 0 To UBound(labels)
                ' Each column box runs from row R to R + numRows - 1, which is the last data
                ' row of the table.
                ws.Cells(ExcelColName(c + 1) & R & ":" & ExcelColName(c + 1) & R + numRows - 1).Style.Border.BorderAround(ExcelBorderStyle.Medium)
            Next

            For c As Integer = 1 To labels.Length
                ' AutoFit(3) sizes each table column to its contents with a minimum width of 3.
                ' Only the first labels.Length columns are resized, so with fewer than five labels
                ' some header-block columns keep their default width.
                ws.Column(c).AutoFit(3)
            Next

            ' After saving, the package is disposed here. If any exception occurs earlier, the
            ' Catch disposes it instead.
            pkg.SaveAs(New FileInfo(outputFile))

            pkg.Dispose()

            eh.Clear(clErrorHandling.MessageTypeEnum.NoHeader)

            eh.Message("Excel table saved", clErrorHandling.MessageTypeEnum.Normal)

            eh.Clear(clErrorHandling.MessageTypeEnum.NoHeader)

            eh.SetProgressBarValue(0)

            Return True

        Catch ex2 As Exception
            If Not IsNothing(pkg) Then pkg.Dispose()
            err = ex2.Message

            Return False

        Finally
            System.Threading.Thread.CurrentThread.CurrentCulture = prevCulture
        End Try

    End Function

    Partial Public Class clPhaseReportOptions


        ''' <summary>
        ''' Option set read by phase reports. Public fields hold flags and lookups, while
        ''' per-variable choices sit in private lists and one dictionary reached through indexed
        ''' properties. dcPhGroup and arrGroupLabels start empty, and no member of this class fills
        ''' them.
        ''' </summary>
        Public dcPhGroup As New Dictionary(Of String, clPhase())
        Public arrGroupLabels As New List(Of String)


        ' Phase Options
        Public SortPhasesBy As PhasesSortByEnum = PhasesSortByEnum.Time
        Public GroupPhasesBy As PhasesGroupByEnum = PhasesGroupByEnum.None
        Public GroupPhasesBy2 As PhasesGroupByEnum = PhasesGroupByEnum.None
        Public GroupPhasesBy3 As PhasesGroupByEnum = PhasesGroupByEnum.None

        ' Variable Options
        Public arrVariables As New List(Of String)
        Public PerfVars As New List(Of clPerfVariable)
        Public IsRaceLegStatsReport As Boolean = False
        Public RaceLegsReport_SplitPortStbd As Boolean = True
        Public ShowSailsUp As Boolean
        Public ShowReef As Boolean
        Public ShowStaysail As Boolean
        Public ShowMainsail As Boolean
        Public ShowXOSail As Boolean

        'Overall Options
        Public outputFileName As String
        Public bShowGroupStatistics As Boolean = False
        Public bShowOverallStatistics As Boolean = False
        Public bDisplayUnits As Boolean = False
        Public bShowDateAndPolarInfo As Boolean = True

        Public DistanceUnits As DistanceUnitsEnum = DistanceUnitsEnum.WholeNM

        Public ReportNamePrefix As String = ""
        Public ExcelSheetLabel As String = ""

        ' Header
        Public BoatName As String = ""
        ''' <summary>
        ''' Assigning Nothing to a DateTime gives its default value, DateTime.MinValue, so an unset
        ''' start or stop time reads as that minimum and not as null.
        ''' </summary>
        Public dtStartTime As DateTime = Nothing
        Public dtStopTime As DateTime = Nothing
        Public bMultiDays As Boolean = True
        Public ReportComments As String

        Public PolarName As String = ""

        Public ShowBoatname As Boolean
        Public ShowStartTime As Boolean
        Public ShowEndTime As Boolean
        Public ShowDuration As Boolean
        Public ShowPhaseSubject As Boolean
        Public ShowNumTackJibes As Boolean = False
        Public ShowPhaseComments As Boolean
        Public ShowPhaseRating As Boolean
        Public ShowPhaseNumber As Boolean
        Public ShowPhaseName As Boolean
        Public ShowPhaseTackAndMode As Boolean
        Public ShowPhaseRaceLeg As Boolean
        Public ShowPhaseType As Boolean
        Public ShowTwaTwsBin As Boolean

        Public ShowGrafanaLink As Boolean = False

        ''' <summary>
        ''' These dictionaries use the default string comparer, so keys are matched
        ''' case-sensitively.
        ''' </summary>
        Public dcSailToColour As New Dictionary(Of String, System.Drawing.Color)

        Public dcColourSchemes_Numeric As New Dictionary(Of String, ColourSchemeNumeric)
        Public dcColourSchemes_Text As New Dictionary(Of String, ColourSchemeFromList)

        ''' <summary>
        ''' This is the default property, so opts("TWS") reads a label. An unknown name falls back
        ''' to the name itself, and a Nothing name gives "". The setter removes any old entry before
        ''' adding, so assigning a label twice replaces it instead of throwing on a duplicate key. A
        ''' Nothing name is ignored, since Dictionary keys cannot be Nothing.
        ''' </summary>
        Default Public Property DisplayLabel(varName As String) As String
            Get
                If IsNothing(varName) Then
                    Return ""
                Else

                    If dacDisplayLabels.ContainsKey(varName) Then
                        Return dacDisplayLabels(varName)
                    Else
                        Return varName
                    End If

                End If

            End Get

            Set(value As String)

                If Not IsNothing(varName) Then

                    If dacDisplayLabels.ContainsKey(varName) Then
                        Dim bRet As Boolean = dacDisplayLabels.Remove(varName)
                    End If

                    dacDisplayLabels.Add(varName, value)

                End If
            End Set
        End Property

        ''' <summary>
        ''' Each per-variable flag below uses the same scheme, in which membership of the name in a
        ''' private list is the flag. Setting True adds the name only if it is absent, so no list
        ''' holds duplicates. Setting False removes the name and does nothing if it was absent.
        ''' Names are compared case-sensitively.
        ''' </summary>
        Public Property DontShowAvg(varName As String) As Boolean
            Get
                Return arrDontShowAverage.Contains(varName)
            End Get
            Set(value As Boolean)
                If value Then
                    If Not arrDontShowAverage.Contains(varName) Then
                        arrDontShowAverage.Add(varName)
                    End If
                Else
                    Dim bRet As Boolean = arrDontShowAverage.Remove(varName)
                End If
            End Set
        End Property

        Public Property ShowMin(varName As String) As Boolean
            Get
                Return arrShowMinimum.Contains(varName)
            End Get
            Set(value As Boolean)
                If value Then
                    If Not arrShowMinimum.Contains(varName) Then
                        arrShowMinimum.Add(varName)
                    End If
                Else
                    Dim bRet As Boolean = arrShowMinimum.Remove(varName)
                End If
            End Set
        End Property

        Public Property ShowMax(varName As String) As Boolean
            Get
                Return arrShowMaximum.Contains(varName)
            End Get
            Set(value As Boolean)
                If value Then
                    If Not arrShowMaximum.Contains(varName) Then
                        arrShowMaximum.Add(varName)
                    End If
                Else
                    Dim bRet As Boolean = arrShowMaximum.Remove(varName)
                End If
            End Set
        End Property

        Public Property ShowStdDev(varName As String) As Boolean
            Get
                Return arrShowStdDev.Contains(varName)
            End Get
            Set(value As Boolean)
                If value Then
                    If Not arrShowStdDev.Contains(varName) Then
                        arrShowStdDev.Add(varName)
                    End If
                Else
                    Dim bRet As Boolean = arrShowStdDev.Remove(varName)
                End If
            End Set
        End Property

        ''' <summary>
        ''' The four SpecialVar arrays are parallel, so index i in each describes the same variable.
        ''' For example, index 2 pairs APWA_deg with its label, the degrees unit and 1 decimal.
        ''' Changing one array means changing all four at the same position, or the lookups fall out
        ''' of step.
        ''' </summary>
        Public ReadOnly SpecialVars() As String = {AverageDepthOfBoard, DepthOfLeeboardRudder, APWA_deg, "Cd·A"}
        Public ReadOnly SpecialVarsLabel() As String = {"Average Depth of Boards", "Calculated Leeboard Depth", "Apparent Wind Angle", "Cd·A"}
        Public ReadOnly SpecialVarUnits() As String = {UnitMetres, UnitMetres, UnitDegrees, UnitSqM}
        Public ReadOnly SpecialVarDecimals() As Integer = {2, 2, 1, 4}

        Private dacDisplayLabels As New Dictionary(Of String, String)
        Private arrDontShowAverage As New List(Of String)
        Private arrShowMinimum As New List(Of String)
        Private arrShowMaximum As New List(Of String)
        Private arrShowStdDev As New List(Of String)

        ''' <summary>
        ''' A public flag that no member here sets, so it holds whatever callers assign.
        ''' </summary>
        Public PresetModified As Boolean = False

        Private arrXVar As New List(Of String)

        ''' <summary>
        ''' Uses the same list-membership scheme as DontShowAvg, backed by arrXVar.
        ''' </summary>
        Public Property IsTarget(varName As String) As Boolean
            Get
                Return arrXVar.Contains(varName)
            End Get
            Set(value As Boolean)
                If value Then
                    If Not arrXVar.Contains(varName) Then
                        arrXVar.Add(varName)
                    End If
                Else
                    Dim bRet As Boolean = arrXVar.Remove(varName)
                End If
            End Set
        End Property


        '' Conditional display options

        Private arrConditionalDisplay_HideUpwind As New List(Of String)
        Private arrConditionalDisplay_HideDownwind As New List(Of String)
        Private arrConditionalDisplay_HideReaching As New List(Of String)
        Private arrConditionalDisplay_HidePortTack As New List(Of String)
        Private arrConditionalDisplay_HideStbdTack As New List(Of String)

        ''' <summary>
        ''' The five conditional hide properties use the list-membership scheme, with one private
        ''' list per condition. A variable can appear in any number of these lists at once.
        ''' </summary>
        Public Property ConditionalDisplay_HideUpwind(varName As String) As Boolean
            Get
                Return arrConditionalDisplay_HideUpwind.Contains(varName)
            End Get
            Set(value As Boolean)
                If value Then
                    If Not arrConditionalDisplay_HideUpwind.Contains(varName) Then
                        arrConditionalDisplay_HideUpwind.Add(varName)
                    End If
                Else
                    Dim bRet As Boolean = arrConditionalDisplay_HideUpwind.Remove(varName)
                End If
            End Set
        End Property
        Public Property ConditionalDisplay_HideDownwind(varName As String) As Boolean
            Get
                Return arrConditionalDisplay_HideDownwind.Contains(varName)
            End Get
            Set(value As Boolean)
                If value Then
                    If Not arrConditionalDisplay_HideDownwind.Contains(varName) Then
                        arrConditionalDisplay_HideDownwind.Add(varName)
                    End If
                Else
                    Dim bRet As Boolean = arrConditionalDisplay_HideDownwind.Remove(varName)
                End If
            End Set
        End Property
        Public Property ConditionalDisplay_HideReaching(varName As String) As Boolean
            Get
                Return arrConditionalDisplay_HideReaching.Contains(varName)
            End Get
            Set(value As Boolean)
                If value Then
                    If Not arrConditionalDisplay_HideReaching.Contains(varName) Then
                        arrConditionalDisplay_HideReaching.Add(varName)
                    End If
                Else
                    Dim bRet As Boolean = arrConditionalDisplay_HideReaching.Remove(varName)
                End If
            End Set
        End Property
        Public Property ConditionalDisplay_HidePortTack(varName As String) As Boolean
            Get
                Return arrConditionalDisplay_HidePortTack.Contains(varName)
            End Get
            Set(value As Boolean)
                If value Then
                    If Not arrConditionalDisplay_HidePortTack.Contains(varName) Then
                        arrConditionalDisplay_HidePortTack.Add(varName)
                    End If
                Else
                    Dim bRet As Boolean = arrConditionalDisplay_HidePortTack.Remove(varName)
                End If
            End Set
        End Property
        Public Property ConditionalDisplay_HideStbdTack(varName As String) As Boolean
            Get
                Return arrConditionalDisplay_HideStbdTack.Contains(varName)
            End Get
            Set(value As Boolean)
                If value Then
                    If Not arrConditionalDisplay_HideStbdTack.Contains(varName) Then
                        arrConditionalDisplay_HideStbdTack.Add(varName)
                    End If
                Else
                    Dim bRet As Boolean = arrConditionalDisplay_HideStbdTack.Remove(varName)
                End If
            End Set
        End Property
        ''' <summary>
        ''' True when any of the five hide lists is non-empty. + binds tighter than &gt;, so the
        ''' counts are summed first: counts 0, 2, 0, 0 and 1 sum to 3 and give True.
        ''' </summary>
        Public ReadOnly Property HasConditionalDisplay As Boolean
            Get
                Return arrConditionalDisplay_HideUpwind.Count + arrConditionalDisplay_HideDownwind.Count +
                       arrConditionalDisplay_HideReaching.Count + arrConditionalDisplay_HidePortTack.Count +
                       arrConditionalDisplay_HideStbdTack.Count > 0
            End Get
        End Property
    End Class

End Class
