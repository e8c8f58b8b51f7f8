' Recomputes performance figures for an array of phases on a worker thread, using a polar object,
' wind speed and angle bin tables and two angle tolerances supplied to the constructor.
' StartThread runs RecomputePolarData on a new thread, and StopThread sets the stop flag and
' aborts that thread. RecomputePolarData writes its results straight into the shared phase
' objects: averages, sailing mode and binned values. Callers read bWithErrors and ErrMsg for the
' outcome, and Phases for the same array that was updated in place.
Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesUtil.modUtilities
Imports CommonFilesUtil.JalneRel.Misc
Imports CommonFilesUtil.JalneRel.Angles
Imports A.j

Namespace LogFileThreadObjects
Public Class cRecomputePerfDataPh_Thread
#Region "Class Data"
    ''' <summary>
    ''' Exposed so callers can join or poll the worker. StartThread replaces it only when no live
    ''' thread is held.
    ''' </summary>
    Public th As Threading.Thread
    Private perfData As clData
    Private errHandler As CommonFilesUtil.clErrorHandling
    ''' <summary>
    ''' Set together with ErrMsg when the run is stopped or has no input. The caller inspects both
    ''' once the thread ends.
    ''' </summary>
    Public bWithErrors As Boolean = False
    Public ErrMsg As String = ""
    ''' <summary>
    ''' Checked at the top of each loop pass, so a stop takes effect between phases and never
    ''' partway through one.
    ''' </summary>
    Private bStopRequested As Boolean = False
    ''' <summary>
    ''' Holds the caller's array itself, not a copy, so every write in RecomputePolarData changes
    ''' the caller's phase objects.
    ''' </summary>
    Private inputPh() As clPhase
#End Region
#Region "Constructor And Creator"
    ''' <summary>
    ''' Only stores the arguments and resets the status fields. No computation happens until
    ''' RecomputePolarData runs, either directly or through StartThread.
    ''' </summary>
    Public Sub New(ByRef inputPh_() As clPhase, ByVal cBSPPol_ As CommonFilesUtil.JalneRel.clPolar, ByVal TWS_Bin_() As Double, ByVal TWA_Bin_() As Double, ByVal UpwindTWATolerance_ As Double, ByVal DownwindTWATolerance_ As Double, ByVal eh_ As CommonFilesUtil.clErrorHandling)
        errHandler = eh_
        inputPh = inputPh_
        cBSPPol = cBSPPol_
        TWS_Bins = TWS_Bin_
        TWA_Bins = TWA_Bin_
        UpwindTWATolerance = UpwindTWATolerance_
        DownwindTWATolerance = DownwindTWATolerance_
        ErrMsg = ""
        bWithErrors = False
        bStopRequested = False
    End Sub
#End Region
#Region "Interface Method"
    ''' <summary>
    ''' Starts RecomputePolarData at a worker thread.
    ''' IMPORTANT: This function returns immediately. If successful, the calculations start at a worker thread. 
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub StartThread()
        ' A second start while the worker is alive only posts a message. A thread that has already
        ' finished is simply replaced.
        If Not th Is Nothing Then
            If th.IsAlive Then
                errHandler.Message(gc(135934), CommonFilesUtil.clErrorHandling.MessageTypeEnum.Attention)
                Exit Sub
            End If
        End If
        th = New Threading.Thread(AddressOf RecomputePolarData)
        th.Start()
    End Sub

    ''' <summary>
    ''' Stops the thread that has been running RecomputePolarData
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub StopThread()
        ' Any exception is swallowed, so calling this before StartThread, when th is Nothing, does
        ' nothing.
        Try
            If th.IsAlive Then
                ' The error state is set before Abort so the caller sees it even if the worker is
                ' torn down mid-phase.
                bWithErrors = True
                bStopRequested = True
                ErrMsg = gc(202817)
                th.Abort()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Set only by the constructor and read by the worker, so they should not be changed while a
    ''' run is active.
    ''' </summary>
    Private cBSPPol As CommonFilesUtil.JalneRel.clPolar
    Private TWS_Bins() As Double
    Private TWA_Bins() As Double
    Private UpwindTWATolerance As Double
    Private DownwindTWATolerance As Double

    ''' <summary>
    ''' RecomputePolarData recomputes all polar data according to cBSPPol_ and the tolerances provided by UpwindTWATolerance_ and DownwindTWATolerance_
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub RecomputePolarData()
        Dim delta_TWS2V As Double
        Dim delta_TWA2V As Double
        ' Bin bounds are computed once per run and passed to GetBin for every phase.
        Dim TWS_BinMinBin() As Double = GetTWSBinBounds(TWS_Bins)
        Dim TWA_BinMinBin() As Double = GetTWABinBounds(TWA_Bins)

        ' With no phases the run reports an error and ends before any progress is shown.
        If IsNothing(inputPh) Then
            bWithErrors = True
            ErrMsg = gc(202856)
            Exit Sub
        End If
        ' Phases are processed in order. A stop leaves earlier phases recomputed and later ones
        ' untouched.
        For iPh As Integer = 0 To UBound(inputPh) Step 1
            If Not IsNothing(errHandler) Then
                ' Progress is one-based: the first phase reports 1 of Length, and the last reports
                ' Length of Length.
                errHandler.SetProgressBarValue(iPh + 1, inputPh.Length)
            End If
            'Is Stop requested?
            If bStopRequested Then
                bWithErrors = True
                ErrMsg = gc(168701)
                Exit Sub
            End If

            ' These are read before any field of the phase is rewritten. TWA is reused later when
            ' the differences are computed.
            Dim TWA As Double = inputPh(iPh).Average(gc(9748))
            Dim TWS As Double = inputPh(iPh).Average(gc(5186))
            '------------------------------------------------------------------
            'BspT
            '------------------------------------------------------------------
            inputPh(iPh).Average(gc(71461)) = MathRound(cBSPPol.Eval(inputPh(iPh).Average(gc(5186)), Math.Abs(inputPh(iPh).Average(gc(9748)))), 2)
            '------------------------------------------------------------------
            'StW%
            '------------------------------------------------------------------
            inputPh(iPh).Average(gc(71572)) = MathRound((100 * CDbl(inputPh(iPh).Average(gc(15667))) / (CDbl(inputPh(iPh).Average(gc(71461))))), 2)
            'Upwnind or Downwind?
            If Math.Abs(inputPh(iPh).Average(gc(9748))) < 90 Then
                '------------------------------------------------------------------
                'Upwind performance data
                '------------------------------------------------------------------
                'BspTarget
                '------------------------------------------------------------------
                inputPh(iPh).Average(gc(71902)) = MathRound(cBSPPol.UpBSPTarget.Eval(inputPh(iPh).Average(gc(5186))), 2)
                '------------------------------------------------------------------
                'TwaTarget
                '------------------------------------------------------------------
                inputPh(iPh).Average(gc(72165)) = MathRound(cBSPPol.UpTWATarget.Eval(inputPh(iPh).Average(gc(5186))), 1)
                'Actual sailing mode
                If Math.Abs(inputPh(iPh).Average(gc(9748))) <= inputPh(iPh).Average(gc(72165)) + UpwindTWATolerance Then
                    ' Example: |TWA| 45 with target 42 and tolerance 5 gives 45 <= 47, so Upwind.
                    ' |TWA| 50 would give Reaching.
                    inputPh(iPh).SailingMode = SailingModeEnum.Upwind
                Else
                    inputPh(iPh).SailingMode = SailingModeEnum.Reaching
                End If
            Else
                '------------------------------------------------------------------
                'Downwind performance data
                '------------------------------------------------------------------
                'BspTarget
                '------------------------------------------------------------------
                inputPh(iPh).Average(gc(71902)) = MathRound(cBSPPol.DnBSPTarget.Eval(inputPh(iPh).Average(gc(5186))), 2)
                '------------------------------------------------------------------
                'TwaTarget
                '------------------------------------------------------------------
                inputPh(iPh).Average(gc(72165)) = MathRound(cBSPPol.DnTWATarget.Eval(inputPh(iPh).Average(gc(5186))), 1)
                'Actual sailing mode
                If Math.Abs(inputPh(iPh).Average(gc(9748))) >= inputPh(iPh).Average(gc(72165)) - DownwindTWATolerance Then
                    ' Example: |TWA| 150 with target 160 and tolerance 10 gives 150 >= 150, so
                    ' Downwind. |TWA| 140 would give BroadReaching.
                    inputPh(iPh).SailingMode = SailingModeEnum.Downwind
                Else
                    inputPh(iPh).SailingMode = SailingModeEnum.BroadReaching
                End If
            End If
            '------------------------------------------------------------------
            'VmgT
            '------------------------------------------------------------------
            inputPh(iPh).Average(gc(71691)) = MathRound((inputPh(iPh).Average(gc(71902)) * Math.Cos(DegToRad(inputPh(iPh).Average(gc(72165))))), 2)
            '------------------------------------------------------------------
            'BspPerf_%
            '------------------------------------------------------------------
            inputPh(iPh).Average(gc(15674)) = MathRound(100 * CDbl(inputPh(iPh).Average(gc(15667))) / (CDbl(inputPh(iPh).Average(gc(71902)))), 2)
            '------------------------------------------------------------------
            'VmgPerf_%
            '------------------------------------------------------------------
            inputPh(iPh).Average(gc(15698)) = MathRound(100 * (CDbl(inputPh(iPh).Average(gc(15691)))) / (CDbl(inputPh(iPh).Average(gc(71691)))), 2)

            ' The VMG target above is the target speed times the cosine of the target angle: 6.0 ×
            ' cos 42° ≈ 4.46. Percentages are the measured value over the target: 5.5 / 6.0 × 100
            ' = 91.67. If any step below throws, the remaining difference fields for this phase
            ' are skipped and the loop moves on to the next phase.
            Try
                '------------------------------------------------------------------
                'TwaErr_
                '------------------------------------------------------------------
                Dim abs_TWATrgt As Double = Math.Abs(inputPh(iPh).Value(gc(72165)))
                ' The absolute wind angle captured before this phase's fields were rewritten.
                Dim abs_TWA As Double = Math.Abs(TWA)
                Dim BSPTrgt As Double = inputPh(iPh).Value(gc(71902))
                Dim BSPTrgt_Duplicate As Double = inputPh(iPh).Value(gc(71461))
                Dim StW As Double = inputPh(iPh).Average(gc(15667))
                ' Magnitudes are compared, so a negative target or measured VMG still gives a
                ' meaningful difference.
                Dim abs_VMGTrgt As Double = Math.Abs(inputPh(iPh).Value(gc(71691)))
                Dim VMG As Double = Math.Abs(inputPh(iPh).Average(gc(15691)))

                ' Each difference is measured minus target. Angle differences are rounded to 1
                ' decimal, speed and percentage differences to 2.
                inputPh(iPh).Average(gc(169675)) = MathRound(abs_TWA - abs_TWATrgt, 1)
                inputPh(iPh).Average(gc(169690)) = MathRound(StW - BSPTrgt, 2)
                ' The percentage is turned into a deviation from 100. For example, 91.67 becomes
                ' -8.33.
                inputPh(iPh).Average(gc(169705)) = MathRound(inputPh(iPh).Average(gc(15674)) - 100, 2)
                inputPh(iPh).Average(gc(169722)) = MathRound(VMG - abs_VMGTrgt, 2)
                inputPh(iPh).Average(gc(169737)) = MathRound(inputPh(iPh).Average(gc(15698)) - 100, 2)
                ' The same speed difference as at 170, but taken against the field written by the
                ' first polar evaluation of this phase.
                inputPh(iPh).Average(gc(202887)) = MathRound(StW - BSPTrgt_Duplicate, 2)
                inputPh(iPh).Average(gc(202902)) = MathRound(inputPh(iPh).Average(gc(71572)) - 100, 2)
            Catch ex As Exception
            End Try

            '------------------------------------------------------------------
            'TWS_Bin
            '------------------------------------------------------------------
            inputPh(iPh).TWS_Bin = GetBin(inputPh(iPh).Average(gc(5186)), TWS_Bins, TWS_BinMinBin)
            '------------------------------------------------------------------
            'TWA_Bin
            '------------------------------------------------------------------
            inputPh(iPh).TWA_Bin = GetBin(Math.Abs(inputPh(iPh).Average(gc(9748))), TWA_Bins, TWA_BinMinBin)
            '------------------------------------------------------------------
            'BSP_Bin
            '------------------------------------------------------------------
            'Computed at perfect conditions of TWA_Bin and TWS_Bin
            '------------------------------------------------------------------
            'Therefore, update stuff by adding it the product of delta_TWA * twa_derivative
            '------------------------------------------------------------------
            delta_TWS2V = cBSPPol.GetTWSDeriv(inputPh(iPh).TWS_Bin, inputPh(iPh).TWA_Bin)
            ' Both derivatives are taken at the bin point, not at the measured wind.
            delta_TWA2V = cBSPPol.GetTWADeriv(inputPh(iPh).TWS_Bin, inputPh(iPh).TWA_Bin)

            ' The measured speed is shifted to the bin conditions with a first-order correction.
            ' Example: speed 6.2, TWS bin 10 vs 9.5, speed slope 0.3, angle bin 45 vs |TWA| 43,
            ' angle slope 0.05 gives 6.2 + 0.15 + 0.1 = 6.45.
            inputPh(iPh).BSP_Bin = MathRound(inputPh(iPh).Average(gc(15667)) + (inputPh(iPh).TWS_Bin - inputPh(iPh).Average(gc(5186))) * delta_TWS2V + (inputPh(iPh).TWA_Bin - Math.Abs(inputPh(iPh).Average(gc(9748)))) * delta_TWA2V, 2)
            '------------------------------------------------------------------
            'SOG_Bin
            '------------------------------------------------------------------
            inputPh(iPh).SOG_Bin = MathRound(inputPh(iPh).Average(gc(15707)) + (inputPh(iPh).TWS_Bin - inputPh(iPh).Average(gc(5186))) * delta_TWS2V + (inputPh(iPh).TWA_Bin - Math.Abs(inputPh(iPh).Average(gc(9748)))) * delta_TWA2V, 2)

        Next iPh

    End Sub
#End Region
#Region "Interface Property"
    ''' <summary>
    ''' Returns the same array the worker mutates. Reading it while the thread is alive can show a
    ''' mix of updated and old phases.
    ''' </summary>
    Public ReadOnly Property Phases() As clPhase()
        Get
            Return inputPh
        End Get
    End Property
#End Region
End Class
End Namespace
