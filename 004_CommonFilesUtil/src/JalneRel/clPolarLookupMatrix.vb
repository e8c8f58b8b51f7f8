' Precomputes a clPolar into fixed grids of boat speed over true wind speed and true wind angle,
' plus per-wind-speed upwind and downwind target speeds and angles, so later lookups are array
' reads rather than polar evaluations. Initialize must succeed first; until any grid exists every
' Eval function returns 0. Each lookup snaps its inputs to the nearest grid row and line through
' GetTWSRowIdx and GetTWALineIdx, so results are stepped rather than interpolated.
Imports System.Math
Namespace JalneRel
    Public Class clPolarLookupMatrix
        ''' <summary>
        ''' twsMax is the largest multiple of twsStep not above the requested maximum, set by
        ''' Initialize.
        ''' </summary>
        Private twaStep As Double = 1, twsStep As Double = 1, twsMax As Double
        Private nTWS_Rows As Integer = 0, nTWA_Lines As Integer = 0
        ''' <summary>
        ''' Indexed (wind speed row, angle line): row i stands for i * twsStep and line j for j *
        ''' twaStep, with both upper bounds inclusive.
        ''' </summary>
        Private Polars As Double(,) = Nothing
        Private UpBeat_() As Double
        Private UpTWA_() As Double
        Private DnBeat_() As Double
        Private DnTWA_() As Double
        Public bPolarInitialized As Boolean = False
        Public Sub New()

        End Sub

        Public Function Initialize(ByVal pol As clPolar, ByVal twsStep_ As Double, ByVal twsMax_ As Double, ByVal twaStep_ As Double, ByRef err As String) As Boolean
            Try
                err = ""
                bPolarInitialized = False
                If IsNothing(pol) Then Throw New Exception(t.ex(11424))
                If Not pol.bPolarInitialized Then Throw New Exception(t.ex(11453))
                If twsStep_ <= 0 Then Throw New Exception(t.ex(11498))
                If twsMax_ <= twsStep_ Then Throw New Exception(t.ex(11498))
                If twaStep_ <= 0 Then Throw New Exception(t.ex(11531))
                ' The angle step must divide 180 exactly so the last line lands on 180 degrees; a
                ' step of 7 fails because 180 / 7 is not whole.
                If 180 / twaStep_ <> CInt(180 / twaStep_) Then Throw New Exception(t.ex(11564))
                ' Example: max 27 with step 2 gives 13.5, which Math.Round's default to-even
                ' rounding makes 14, so 28; that exceeds 27, so the next line lowers it to 26,
                ' giving 13 rows.
                twsMax = (Round(twsMax_ / twsStep_, 0) * twsStep_)
                If twsMax > twsMax_ Then twsMax -= twsStep_
                twsStep = twsStep_
                nTWS_Rows = CInt(twsMax / twsStep)
                twaStep = twaStep_
                nTWA_Lines = CInt(180 / twaStep)
                ReDim Polars(nTWS_Rows, nTWA_Lines)
                ReDim UpBeat_(nTWS_Rows), UpTWA_(nTWS_Rows), DnBeat_(nTWS_Rows), DnTWA_(nTWS_Rows)
                ' Row 0 stands for zero wind: its speeds are 0, but its target angles are taken at
                ' the first wind step.
                UpBeat_(0) = 0
                DnBeat_(0) = 0
                UpTWA_(0) = pol.UpTWATarget.Eval(twsStep)
                DnTWA_(0) = pol.DnTWATarget.Eval(twsStep)
                For i As Integer = 0 To nTWA_Lines
                    Polars(0, i) = 0
                Next

                For twsIdx As Integer = 1 To nTWS_Rows
                    Dim TWS As Double = twsIdx * twsStep
                    UpBeat_(twsIdx) = pol.UpBSPTarget.Eval(TWS)
                    DnBeat_(twsIdx) = pol.DnBSPTarget.Eval(TWS)
                    UpTWA_(twsIdx) = pol.UpTWATarget.Eval(TWS)
                    DnTWA_(twsIdx) = pol.DnTWATarget.Eval(TWS)
                    For twaIdx As Integer = 0 To nTWA_Lines
                        Dim TWA As Double = twaIdx * twaStep
                        Polars(twsIdx, twaIdx) = pol.Eval(TWS, TWA)
                    Next
                Next
                ' The flag is set only after every row is filled; any failure returns False with
                ' the message in err.
                bPolarInitialized = True
                Return True
            Catch ex As Exception
                err = ex.Message
                Return False
            End Try
        End Function

        Private Function GetTWSRowIdx(ByVal tws_ As Double) As Integer
            If twsStep <= 0 Then Return 0
            ' Clamping makes speeds outside the grid use the nearest edge row, e.g. step 2 and
            ' speed 3.1 gives 1.55, rounded to row 2.
            If tws_ < 0 Then tws_ = 0
            If tws_ > twsMax Then tws_ = twsMax
            Return CInt(Round(tws_ / twsStep, 0))
        End Function

        Private Function GetTWALineIdx(ByVal twa_ As Double) As Integer
            If twaStep <= 0 Then Return 0
            twa_ = Abs(twa_)
            If twa_ > 180 Then twa_ = 180
            Return CInt(Round(twa_ / twaStep, 0))
        End Function

        Public Function EvalPolar(ByVal tws_ As Double, ByVal twa_ As Double) As Double
            ' This checks the grid itself, not bPolarInitialized, and any indexing failure falls
            ' through to 0.
            If IsNothing(Polars) Then Return 0.0
            Dim twsIdx As Integer = GetTWSRowIdx(tws_)
            Dim twaIdx As Integer = GetTWALineIdx(twa_)
            Try
                Return Polars(twsIdx, twaIdx)
            Catch ex As Exception
            End Try
            Return 0.0
        End Function

        ''' <summary>
        ''' Each target lookup snaps the speed the same way and returns the value stored for that
        ''' row, or 0 on failure.
        ''' </summary>
        Public Function EvalUpBSPTarget(ByVal tws_ As Double) As Double
            If IsNothing(Polars) Then Return 0.0
            Dim twsIdx As Integer = GetTWSRowIdx(tws_)
            Try
                Return UpBeat_(twsIdx)
            Catch ex As Exception
            End Try
            Return 0.0
        End Function

        Public Function EvalUpTWATarget(ByVal tws_ As Double) As Double
            If IsNothing(Polars) Then Return 0.0
            Dim twsIdx As Integer = GetTWSRowIdx(tws_)
            Try
                Return UpTWA_(twsIdx)
            Catch ex As Exception
            End Try
            Return 0.0
        End Function

        Public Function EvalDnBSPTarget(ByVal tws_ As Double) As Double
            If IsNothing(Polars) Then Return 0.0
            Dim twsIdx As Integer = GetTWSRowIdx(tws_)
            Try
                Return DnBeat_(twsIdx)
            Catch ex As Exception
            End Try
            Return 0.0
        End Function

        Public Function EvalDnTWATarget(ByVal tws_ As Double) As Double
            If IsNothing(Polars) Then Return 0.0
            Dim twsIdx As Integer = GetTWSRowIdx(tws_)
            Try
                Return DnTWA_(twsIdx)
            Catch ex As Exception
            End Try
            Return 0.0
        End Function

    End Class
End Namespace
