' Runs an Excel bin report on a background thread, holding every report option as a field that
' callers set before starting. The constructor stores the performance variables, TWS and TWA bin
' edges, polar, criteria and output file name, builds a per-bin criteria grid, and clears the
' result state. StartExcelBinReportThread or StartExcelTargetUpDnReportThread then launches
' CreateExcelBinReport or CreateExcelUpDnTargetReport on a new thread, allowing one live worker at
' a time. StopThread aborts that worker, and the two read-only properties report the outcome
' afterwards.
Partial Public Class clExcelBinReport_Thread
    ''' <summary>
    ''' Worker thread; both start methods check whether it is still alive before replacing it.
    ''' </summary>
    Public th As System.Threading.Thread
    Dim bInitialized As Boolean
    Dim eh As CommonFilesUtil.clErrorHandling
    ''' <summary>
    ''' Reset to False by the constructor.
    ''' </summary>
    Public bInterrupt As Boolean

    ''' <summary>
    ''' Read back through ReportCreatedSucessfully and GetReportError; both are cleared in the
    ''' constructor.
    ''' </summary>
    Dim bReportSuccess As Boolean = False
    Dim strReportError As String = ""
    Dim dcPerfVars As Dictionary(Of String, PerformanceObjects.clPerfVariable)
    Dim BinReportVar() As String
    Public TWSBins() As Double
    Public TWABins() As Double

    Public ReportComments As String
    Public UnderLineCellsWithCrossover As Boolean = False
    Public OnlyCellsWithCrossover As Boolean = False
    Public DisplayUnits As Boolean = False
    Public inputPh() As PerformanceObjects.clPhase
    Public strSQLQueryString As String
    Public PolarName As String
    Public QuerySailSelection As String
    Public bIgnoreMainsails As Boolean = True
    Public bIgnoreStaysails As Boolean = False
    Public bIgnoreReefs As Boolean = False
    Public bPerfVariableReport As Boolean = False
    Public HasBinGrouping As Boolean
    Public strGroupBy As String = "BSP"
    Public PerfCriteria As PerfConstants.PerfCriteriaEnum = PerfConstants.PerfCriteriaEnum.VMG
    ''' <summary>
    ''' Indexed as (TWS bin, TWA bin), sized to match TWSBins and TWABins.
    ''' </summary>
    Public perfCriteriaPerBin(,) As PerfConstants.PerfCriteriaEnum

    ''' <summary>
    ''' Set only by StartExcelTargetUpDnReportThread, just before its thread starts.
    ''' </summary>
    Dim bUpwind As Boolean 'upwind or downwind

    Public intMinNumPhasesPerGroup As Integer = 0
    Public intRemoveTopNumPhases As Integer = 0
    Public intAverageTopNumPhases As Integer = 0

    Public minTimeBetweenPhasesSec As Double = 0
    Public bBinCountReport As Boolean = False
    Public bSailsUpReport As Boolean = False
    Public bCrossoverReport As Boolean = False
    Public DisplayXOSail As Boolean
    Public XOElements As New List(Of CommonFilesUtil.clCrossoverElement)
    Public bMainsailReport As Boolean = False
    Public bStaysailReport As Boolean = False
    Public bReefReport As Boolean = False
    Public bShowDBQueryOptions As Boolean = True
    Dim OutputFilename As String = ""
    Public bTwaAtTop As Boolean = True
    Public bTwaAsc As Boolean = True
    Public bTwsAsc As Boolean = False
    Public bShrinkTable As Boolean = True

    Public DisplayGroupResult As DisplayGroupResultType = DisplayGroupResultType.MouseOver
    Public bWinningGroupCornerColour As Boolean = True

    Dim dcFieldColour As Dictionary(Of String, System.Drawing.Color)
    Public bAverageFromListVar As Boolean = False

    Dim intCounter As Integer = 0

    Dim PerfPolar As CommonFilesUtil.JalneRel.clPolar = Nothing

    Dim CommonPerfFunctions As clCommonPerfFunctions


    Sub New(ByVal dcPerfVars_ As Dictionary(Of String, PerformanceObjects.clPerfVariable), ByVal BinReportVar_() As String, ByVal dcFieldColour_ As Dictionary(Of String, System.Drawing.Color), ByVal TWSBins_ As Double(), ByVal TWABins_ As Double(), ByVal PerfPolar_ As CommonFilesUtil.JalneRel.clPolar, ByVal perfCriteria_ As PerfConstants.PerfCriteriaEnum, ByVal perfCriteriaPerBin_ As PerfConstants.PerfCriteriaEnum(,), ByVal OutputFilename_ As String, ByVal eh_ As CommonFilesUtil.clErrorHandling)
        bInitialized = True

        dcPerfVars = dcPerfVars_
        BinReportVar = BinReportVar_
        eh = eh_
        OutputFilename = OutputFilename_
        dcFieldColour = dcFieldColour_

        TWSBins = TWSBins_
        TWABins = TWABins_

        PerfPolar = PerfPolar_
        PerfCriteria = perfCriteria_

        perfCriteriaPerBin = perfCriteriaPerBin_
        ' The supplied grid is rebuilt if it is Nothing, if its first dimension does not match the
        ' TWS bin count, or if its total size is not TWS × TWA. For example, with 3 TWS and 4 TWA
        ' bins a 3×5 grid passes the first test (UBound 2 = 2) but fails the size test (15 ≠ 12),
        ' so it is replaced.
        If IsNothing(perfCriteriaPerBin) OrElse ((UBound(perfCriteriaPerBin, 1) <> UBound(TWSBins_, 1)) OrElse (perfCriteriaPerBin.Length <> TWSBins_.Length * TWABins_.Length)) Then
            ReDim perfCriteriaPerBin(UBound(TWSBins, 1), UBound(TWABins, 1))
            For t As Integer = 0 To UBound(TWSBins, 1)
                For a As Integer = 0 To UBound(TWABins, 1)
                    ' Mixed is not stored per bin, so each bin falls back to BSP in that case;
                    ' otherwise every bin takes the global criterion.
                    perfCriteriaPerBin(t, a) = IIf(PerfCriteria = PerfConstants.PerfCriteriaEnum.Mixed, PerfConstants.PerfCriteriaEnum.BSP, PerfCriteria)
                Next
            Next
        End If

        bReportSuccess = False
        strReportError = ""
        bInterrupt = False
    End Sub


    Public Event SetProgressbarValue As SetProgressbarValueEventHandler
    Sub StartExcelBinReportThread()
        ' If a worker is still alive, the user gets a message and no new thread starts, so two
        ' reports never run on this object at once.
        If Not th Is Nothing Then
            If th.IsAlive Then
                eh.Message(A.j.gc(185759), CommonFilesUtil.clErrorHandling.MessageTypeEnum.RunningThreads)
                Exit Sub
            End If
        End If

        th = New System.Threading.Thread(AddressOf CreateExcelBinReport)
        th.Start()
    End Sub
    Sub StartExcelTargetUpDnReportThread(ByVal bUpwind_ As Boolean)
        If Not th Is Nothing Then
            If th.IsAlive Then
                eh.Message(A.j.gc(185759), CommonFilesUtil.clErrorHandling.MessageTypeEnum.RunningThreads)
                Exit Sub
            End If
        End If

        ' Assigned before Start so the new thread reads the requested direction.
        bUpwind = bUpwind_

        th = New System.Threading.Thread(AddressOf CreateExcelUpDnTargetReport)
        th.Start()
    End Sub
    Sub StopThread()
        Try
            ' The abort happens unconditionally once the thread is alive. Any exception is
            ' swallowed, including the one raised when no thread was ever started.
            If th.IsAlive Then
                Select Case True
                    Case Else
                        th.Abort()
                End Select

            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Reports the flag the worker leaves behind; it reads False until a report succeeds.
    ''' </summary>
    Public ReadOnly Property ReportCreatedSucessfully() As Boolean
        Get
            Return bReportSuccess
        End Get
    End Property
    Public ReadOnly Property GetReportError() As String
        Get
            Return strReportError
        End Get
    End Property

    Dim intCounter2 As Integer = 0
End Class
