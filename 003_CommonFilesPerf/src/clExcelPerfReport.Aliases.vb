' The report pieces call the same members under names of their own: the column number/letter
' conversion of modExcelUtilities and the tack colour of clExcelPerfReport.CellColours. These names hand on
' to them.
Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesUtil

Partial Public Class clExcelPerfReport

    Private Function colIndexToColumn(i As Integer) As String
        Return XLNumberToLetter(i)
    End Function

    Private Function ColumnIndexFromName(s As String) As Integer
        Return XLLetterToNumber(s)
    End Function

    Private Function ColumnLetter(i As Integer) As String
        Return XLNumberToLetter(i)
    End Function

    Private Function AdrX(i As Integer) As String
        Return XLNumberToLetter(i)
    End Function

    Private Function bGetExcelColumnName(i As Integer) As String
        Return XLNumberToLetter(i)
    End Function

    Private Function ColLetter(i As Integer) As String
        Return XLNumberToLetter(i)
    End Function

    Private Function ColumnIndexToColumnLetter(i As Integer) As String
        Return XLNumberToLetter(i)
    End Function

    Private Function GetColChar(i As Integer) As String
        Return XLNumberToLetter(i)
    End Function

    Private Function ColIndexToName(i As Integer) As String
        Return XLNumberToLetter(i)
    End Function

    Private Function ExcelColName(i As Integer) As String
        Return XLNumberToLetter(i)
    End Function

    Private Shared Function GetColumnName(i As Integer) As String
        Return XLNumberToLetter(i)
    End Function

    Private Function AdrX(tack As TackEnum) As Color
        Return GetTackColor(tack)
    End Function

    ' clExcelPerfReport.PrqTackJibeReport names the report's error handler so.
    Private ReadOnly Property ErrHandler As clErrorHandling
        Get
            Return eh
        End Get
    End Property

    ' CreateRaceLegReport writes its race-analysis block with the phase-report writer of
    ' clCreatePhasesReport_Thread.
    Private Function CreateRaceAnalysisSheet(ws As OfficeOpenXml.ExcelWorksheet, phases() As clPhase, iRow As Integer, title As String,
                                             opt As clPhaseReportOptions, bUpdateProgressBar As Boolean, ByRef err As String) As Boolean
        Try
            Dim writer As New clCreatePhasesReport_Thread(opt, ws.Name, False, eh)
            writer.WritePhaseReportVariables_v2(ws, phases, iRow, title, opt, bUpdateProgressBar, opt.bShowGroupStatistics)
            Return True
        Catch ex As Exception
            err = ex.Message
            Return False
        End Try
    End Function

    Partial Public Class clCreatePhasesReport_Thread
        ' clExcelPerfReport.PhaseReportVariables names the thread's error handler so.
        Private ReadOnly Property gErrorHandler As clErrorHandling
            Get
                Return eh
            End Get
        End Property
    End Class

End Class
