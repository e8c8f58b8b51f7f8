' Builds Excel workbooks with the OfficeOpenXml (EPPlus) package for phase checking.
' CreatePhaseTableReport writes a header row of labels, then a grid of values with per-cell fill
' and font colours, and saves it to the file it is given. CreateErrorCheckingReport first
' validates the phases and clones them. It fills a "Phases" sheet through
' SailsUpReport_ErrorChecking, which lists the sails found in each TWS/TWA bin. It then adds one
' sheet per manual-entry variable and saves everything to a temporary file. Each method sets the
' thread culture to en-GB and reports status and progress through cEH.
Imports microsoft.VisualBasic
Imports System
Imports System.Drawing
Imports System.IO
Imports System.Globalization
Imports System.Threading
Imports MathNet.Numerics.Statistics

Imports OfficeOpenXml
Imports OfficeOpenXml.Style
Imports CommonFilesUtil
imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesPerf.modExcelPerfReportTools

Partial Public Class clExcelPerfReport
    ''' <summary>
    ''' Returns the eh field unchanged, so the report methods can post messages and move the
    ''' progress bar through one property.
    ''' </summary>
    Private ReadOnly Property cEH As CommonFilesUtil.clErrorHandling
        Get
            Return eh
        End Get
    End Property
    ''' <summary>
    ''' Kept at class level and passed to CreateExcelBinTable on every call, so its value is shared
    ''' across calls on the same instance.
    ''' </summary>
    Private mnErrTabsCreated As Integer

#Region "Methods to create bearing, sail, coefficient and performance reports."
    ''' <summary>
    ''' Header labels map index n to column n + 1. The value, colour and foreColour arrays are
    ''' indexed (row, column) and must cover numRows rows and every label column, and data starts on
    ''' worksheet row 2. Returns True on success, or False with err set if anything throws.
    ''' </summary>
    Public Function CreatePhaseTableReport(ByVal labels() As String, ByVal value(,) As Object, ByVal numRows As Integer, ByVal colour(,) As Color, ByVal foreColour(,) As Color, ByVal title As String, ByVal filename As String, ByRef err As String) As Boolean


        Dim ExPkg As ExcelPackage = Nothing
        Dim ExWb As ExcelWorkbook
        Dim ExWs As ExcelWorksheet

        Dim ExColFrom As Integer
        Dim ExColTo As Integer
        Dim ExRowTo As Integer
        Dim ExRange As String

        Dim bvHeader As String
        Dim m As Integer
        Dim n As Integer

        ' The progress bar is driven as calcCount / numCalcs: calcCount is raised six times before
        ' saving, so the bar reaches 6/7 before the file is written.
        Dim numCalcs As Integer = 7
        Dim calcCount As Integer = 0

        ' These hold the 1-based column numbers of the "Description" and "Details" columns, and -1
        ' means there is no such column. If a label repeats, the last match wins.
        Dim Descriptions As Integer = -1
        Dim Details As Integer = -1

        Try

            ' A null label array means there is nothing to report, so the method succeeds without
            ' creating a file.
            If IsNothing(labels) Then Return True

            ' The culture change stays on the current thread after this method returns and affects
            ' any later formatting on that thread.
            Thread.CurrentThread.CurrentCulture = New CultureInfo("en-GB")

            cEH.Message("Creating Phase Table report", clErrorHandling.MessageTypeEnum.Status)
            cEH.SetProgressBarValue(0)

            ' Initialise the Excel package & worksheet.

            ExPkg = New ExcelPackage()
            ExWb = ExPkg.Workbook
            With ExWb.Properties
                .Title = title
            End With
            ' The title serves both as the workbook title property and as the only worksheet's
            ' name.
            ExWs = ExWb.Worksheets.Add(title)

            calcCount += 1
            cEH.SetProgressBarValue(calcCount, numCalcs)


            ' Writes the header row. Columns whose label is Description or Details get wrap text
            ' over the whole column, and their numbers are remembered for the later alignment and
            ' width steps.
            For n = 0 To UBound(labels)
                ExWs.Cells(ColumnLetter(n + 1) & "1").Value = labels(n)
                If labels(n) = "Description" Then
                    ExWs.Cells(ColumnLetter(n + 1) & ":" & ColumnLetter(n + 1)).Style.WrapText = True
                    Descriptions = n + 1
                ElseIf labels(n) = "Details" Then
                    ExWs.Cells(ColumnLetter(n + 1) & ":" & ColumnLetter(n + 1)).Style.WrapText = True
                    Details = n + 1
                End If
            Next

            ' For three labels, this joins ColumnLetter(1) & "1:" with ColumnLetter(3) & "1",
            ' giving the header row across every label column.
            bvHeader = ColumnLetter(1) & "1:" & ColumnLetter(UBound(labels) + 1) & "1"

            ' Each header style is set in its own Try, so a failure in one style skips only that
            ' style and the report continues.
            Try
                ExWs.Cells(bvHeader).Style.Fill.PatternType = ExcelFillStyle.Solid
                ExWs.Cells(bvHeader).Style.Fill.BackgroundColor.SetColor(Color.LightGray)
            Catch ex As Exception
            End Try
            Try
                ExWs.Cells(bvHeader).Style.Font.Bold = True
            Catch ex As Exception
            End Try
            Try
                ExWs.Cells(bvHeader).Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
            Catch ex As Exception
            End Try

            calcCount += 1
            cEH.SetProgressBarValue(calcCount, numCalcs)

            ' Runs after the header has been centred, so Description and Details headers end up
            ' left-aligned.
            For n = 0 To UBound(labels)
                If labels(n) = "Description" Or labels(n) = "Details" Then
                    ExWs.Cells(ColumnLetter(n + 1) & "1").Style.HorizontalAlignment = ExcelHorizontalAlignment.Left
                End If

            Next

            calcCount += 1
            cEH.SetProgressBarValue(calcCount, numCalcs)

            ' Data cell (m, n) goes to row m + 2. A Nothing entry is replaced by "" in the
            ' caller's own array, because arrays are reference types.
            For m = 0 To numRows - 1
                For n = 0 To UBound(labels)
                    If IsNothing(value(m, n)) Then value(m, n) = ""
                    ExWs.Cells(ColumnLetter(1 + n) & (m + 2)).Value = value(m, n)

                    ' For the Details column, the width grows to the length of the longest ",
                    ' "-separated piece. For example, "ab, cdefg" gives pieces of lengths 2 and 5,
                    ' so the width is at least 5. Width only ever grows across rows.
                    If n + 1 = Details Then

                        Dim ExStr() As String
                        Dim Detailslen As String
                        Dim z As Integer

                        ExStr = Split(value(m, n), ", ")
                        Detailslen = ExStr(0).Length
                        If UBound(ExStr) >= 1 Then
                            For z = 1 To UBound(ExStr)
                                If ExStr(z).Length > Detailslen Then
                                    Detailslen = ExStr(z).Length
                                End If
                            Next
                        End If

                        If ExWs.Column(Details).Width < Detailslen Then
                            ExWs.Column(Details).Width = Detailslen
                        End If

                    End If

                Next

            Next

            ExColFrom = 1

            ExRowTo = numRows + 1
            ExColTo = UBound(labels) + 1

            ' The range runs from column 1 to the last label column and ends on the last data row,
            ' numRows + 1. For 4 labels and 10 rows that is columns 1 to 4 down to row 11.
            ExRange = ColumnLetter(ExColFrom) & ":" & ColumnLetter(ExColTo) & ExRowTo

            ExWs.Cells(ExRange).Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
            ExWs.Cells(ExRange).Style.VerticalAlignment = ExcelVerticalAlignment.Center

            ' Applied after the centring above, so Description and Details cells are left-aligned
            ' instead.
            If Descriptions >= 1 Then
                ExWs.Cells(ColumnLetter(Descriptions) & ":" & ColumnLetter(Descriptions) & (numRows + 1)).Style.HorizontalAlignment = ExcelHorizontalAlignment.Left
            End If

            If Details >= 1 Then
                ExWs.Cells(ColumnLetter(Details) & ":" & ColumnLetter(Details) & (numRows + 1)).Style.HorizontalAlignment = ExcelHorizontalAlignment.Left
            End If

            Try
                ExWs.Cells(ExRange).Style.Border.Bottom.Style = ExcelBorderStyle.Thin
            Catch
            End Try


            calcCount += 1
            cEH.SetProgressBarValue(calcCount, numCalcs)


            For m = 0 To numRows - 1
                For n = 0 To UBound(labels)
                    ' The font colour is applied only when it is not a default text colour.
                    If foreColour(m, n) <> SystemColors.WindowText And foreColour(m, n) <> Color.Black Then
                        ExWs.Cells(ColumnLetter(n + 1) & (m + 2)).Style.Font.Color.SetColor(foreColour(m, n))
                    End If
                    ' Fill is set only for colours other than the window default and white, so
                    ' plain cells keep Excel's default look, matching the font rule above.
                    If colour(m, n) <> SystemColors.Window And colour(m, n) <> Color.White Then
                        ExWs.Cells(ColumnLetter(n + 1) & (m + 2)).Style.Fill.PatternType = ExcelFillStyle.Solid
                        ExWs.Cells(ColumnLetter(n + 1) & (m + 2)).Style.Fill.BackgroundColor.SetColor(colour(m, n))
                    End If
                Next
            Next


            'Create Columns
            calcCount += 1
            cEH.SetProgressBarValue(calcCount, numCalcs)

            For n = 0 To UBound(labels)
                ' Draws a thick box around each column's data. The lower edge comes from the
                ' first-dimension bound of value, so an array dimensioned (9, n) gives a box over
                ' rows 2 to 11.
                ExWs.Cells(ColumnLetter(n + 1) & 2 & ":" & ColumnLetter(n + 1) & (UBound(value, 1) + 2)).Style.Border.BorderAround(ExcelBorderStyle.Thick)
            Next

            ' Autofits every column except Details, with a minimum width of 3, so the width
            ' computed earlier for Details is kept.
            For n = 1 To labels.Length
                If n <> Details Then
                    ExWs.Column(n).AutoFit(3) ' Autofit
                End If

            Next


            calcCount += 1
            cEH.SetProgressBarValue(calcCount, numCalcs)
            ' Freezes the panes at row 2, column 1, keeping the header row in view while
            ' scrolling.
            ExWs.View.FreezePanes(2, 1)

            ' Save the file.
            ExPkg.SaveAs(New FileInfo(filename))
            ExPkg.Dispose()

            Return True


        Catch ex As Exception

            ' ExPkg starts as Nothing, so the package is disposed only when the failure happened
            ' after it was created.
            If Not (IsNothing(ExPkg)) Then ExPkg.Dispose()
            err = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' On success, returns the path of a temporary workbook. On failure it returns "" with err set,
    ''' including when the phases are null or empty.
    ''' </summary>
    Public Function CreateErrorCheckingReport(ByVal Phs As clPhases, ByVal TWSBins() As Double, ByVal TWABins() As Double, ByVal hshManPerfVars As Hashtable, ByVal BoatDay As clBoatDay, bTwaAtTop As Boolean, bTwaAsc As Boolean, bTwsAsc As Boolean, ByRef err As String) As String

        Dim ExPkg As ExcelPackage
        Dim ExWb As ExcelWorkbook
        Dim ExWs As ExcelWorksheet

        Dim strFileName As String = ""

        Dim mm As Integer

        err = ""

        Try

            ' The temporary file name is fetched before validation, but it is returned only after
            ' a successful save.
            strFileName = CommonFilesUtil.modUtilities.GetTmpFile("ErrorCheck")

            Thread.CurrentThread.CurrentCulture = New CultureInfo("en-GB")

            cEH.Message("Creating Error Checking report", clErrorHandling.MessageTypeEnum.Status)
            cEH.SetProgressBarValue(0)

            If IsNothing(Phs) Then
                err = "Phases not defined - report not created."
                Return ""
            End If

            If IsNothing(Phs.Ph) Then
                err = "Phases not defined - report not created."
                Return ""
            End If

            If Phs.Ph.Length = 0 Then
                err = "Phases not defined - report not created."
                Return ""
            End If

            ' The manual-entry sheets work on clones of each phase, while the Phases sheet reads
            ' Phs directly.
            Dim PhArray(UBound(Phs.Ph)) As clPhase
            For mm = 0 To UBound(Phs.Ph)
                PhArray(mm) = Phs.Ph(mm).Clone
            Next

            ExPkg = New ExcelPackage()
            ExWb = ExPkg.Workbook
            With ExWb.Properties
                .Title = "PritaTo Performance Report ErrorChecking Percentage"
            End With

            cEH.Message("Creating Sails up ErrorChecking Percentage sheet", clErrorHandling.MessageTypeEnum.StatusProgress)
            cEH.IncrementProgressBarValue(10)

            ' The first sheet is filled with the per-bin sail summary, and cell A1 is then set to
            ' the sheet's own name, as is done for every later sheet.
            ExWs = ExWb.Worksheets.Add("Phases") 'Temp
            Dim SailsUpProp_ErrorChecking As Boolean = SailsUpReport_ErrorChecking(ExWb, ExWs, Phs, TWSBins, TWABins, bTwaAtTop, bTwaAsc, bTwsAsc)

            ExWs.Cells("A" & 1).Value = ExWs.Name

            ' ManNextColor advances only for non-text variables, so numeric variables get colour
            ' indices 0, 1, 2 in visiting order. Text variables reuse whatever ManColor last held.
            Dim ManNextColor As Integer = -1
            Dim ManColor As Color
            ' Hashtable enumeration order is not insertion order, so the order of the variable
            ' sheets is not set by how hshManPerfVars was filled.
            For Each hshMPV As clPerfVariable In hshManPerfVars.Values
                cEH.Message("Creating '" & hshMPV.Name & "' " & " sheet...", clErrorHandling.MessageTypeEnum.StatusProgress)
                cEH.IncrementProgressBarValue(10)

                ExWs = ExWb.Worksheets.Add(hshMPV.Name)
                If Not hshMPV.IsTextValue Then
                    ManNextColor += 1
                    ManColor = CommonFilesUtil.modUtilities.NumberToColour(ManNextColor)
                End If
                ManualEntryVarBinReport(ExWb, ExWs, TWSBins, TWABins, PhArray, hshMPV, ManColor, 3, bTwaAtTop, bTwaAsc, bTwsAsc)

                ExWs.Cells("A" & 1).Value = ExWs.Name

                ExWs.Cells.AutoFitColumns()

            Next

            ExPkg.SaveAs(New FileInfo(strFileName))
            ExPkg.Dispose()

            Return strFileName

        Catch ex As Exception
            If Not (IsNothing(ExPkg)) Then ExPkg.Dispose()
            err = ex.Message
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' For every TWS/TWA bin pair, collects the phases in that bin. StrData receives each distinct
    ''' sail label joined by ", ", and StrText receives every phase's label with its start date in
    ''' ddMMyy form. Foreclor turns red for a bin with any phase carrying no sails. Writes a heading
    ''' and the bin table, returning True, or False after posting a message.
    ''' </summary>
    Public Function SailsUpReport_ErrorChecking(ByVal wb As ExcelWorkbook, ByVal ws As ExcelWorksheet, ByVal Phs As clPhases, ByVal TWSBins() As Double, ByVal TWABins() As Double, bTwaAtTop As Boolean, bTwaAsc As Boolean, bTwsAsc As Boolean) As Boolean

        Dim PhasesAtOneTWABin() As clPhase
        Dim cnt As Integer

        Dim twsBin As Integer
        Dim twaBin As Integer

        Dim StrData(,) As String
        Dim StrText(,) As String
        Dim Sail() As String
        Dim NextSail As String
        Dim Wind As Integer

        Dim Foreclor(,) As Color

        Dim n As Integer

        Try

            ' All three grids are indexed (TWS bin, TWA bin) and sized by the upper bounds of the
            ' bin arrays.
            ReDim StrData(UBound(TWSBins), UBound(TWABins))
            ReDim StrText(UBound(TWSBins), UBound(TWABins))
            ReDim Foreclor(UBound(TWSBins), UBound(TWABins))

            Thread.CurrentThread.CurrentCulture = New CultureInfo("en-GB")

            For twsBin = 0 To UBound(TWSBins)
                For twaBin = 0 To UBound(TWABins)

                    PhasesAtOneTWABin = Phs.GetPhasesInBin(TWSBins(twsBin), TWABins(twaBin))
                    StrData(twsBin, twaBin) = ""
                    StrText(twsBin, twaBin) = ""
                    ' Starts each cell with an empty colour, which only a phase without sails
                    ' changes.
                    Foreclor(twsBin, twaBin) = New Color
                    Sail = Nothing

                    If Not IsNothing(PhasesAtOneTWABin) Then

                        For cnt = 0 To UBound(PhasesAtOneTWABin)
                            ' An empty sail label is shown as "None" and marks the whole bin red.
                            NextSail = PhasesAtOneTWABin(cnt).SailsUp.Label(False, True, True)
                            If NextSail = "" Then
                                Foreclor(twsBin, twaBin) = Color.Red
                                NextSail = "None"
                            End If

                            ' Sail grows by one slot per phase, so it stays Nothing for a bin with
                            ' no phases, and that bin's StrData stays "".
                            If IsNothing(Sail) Then
                                ReDim Sail(0)
                            Else
                                ReDim Preserve Sail(Sail.Length)
                            End If
                            Sail(UBound(Sail)) = NextSail

                            ' Each phase adds "label (date)", separated by ", " after the first.
                            ' For example, a phase with sails J1 followed by one with none gives
                            ' "J1 (date), None (date)".
                            StrText(twsBin, twaBin) = IIf(StrText(twsBin, twaBin) = "", "", StrText(twsBin, twaBin) & ", ") & NextSail & " (" & PhasesAtOneTWABin(cnt).StartTime.ToString("ddMMyy") & ")"

                        Next
                    End If

                    If Not IsNothing(Sail) Then
                        ' Duplicates are removed before joining, so three phases with labels J1,
                        ' J1 and A2 list each label only once in StrData.
                        Sail = CommonFilesUtil.modUtilities.StringArray_RemoveDuplicates(Sail)
                        For Wind = 0 To UBound(Sail)
                            StrData(twsBin, twaBin) = IIf(StrData(twsBin, twaBin) = "", "", StrData(twsBin, twaBin) & ", ") & Sail(Wind)
                        Next
                    End If

                Next
            Next

            ws.Cells("A3").Value = "Number of Records in Different Sail Sets for development purposes"
            ws.Cells("A3").Style.Font.Bold = True
            ws.Cells("A3").Style.Font.Size = 12

            ' Passes StrData, StrText and Foreclor with the bins, anchored at column A row 4 under
            ' the heading in A3, with a medium black border. The orientation flags are passed
            ' through unchanged.
            n = CreateExcelBinTable(wb, ws, TWSBins, TWABins, StrData, StrText, False, Nothing, Foreclor, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, "A", 4, False, True, ExcelBorderStyle.Medium, Color.Black, bTwaAtTop, bTwaAsc, bTwsAsc, False, Nothing, mnErrTabsCreated)
            ws.Cells.AutoFitColumns()

            Return True

        Catch ex As Exception
            ' Errors are posted as a status message and swallowed, so the caller gets False and
            ' continues with its other sheets.
            cEH.Message("Error while creating Missing Sail sheet: " & ex.Message, clErrorHandling.MessageTypeEnum.Status)
            Return False
        End Try

    End Function


#End Region


End Class
