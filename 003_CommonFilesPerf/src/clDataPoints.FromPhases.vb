' Turns an array of clPhase objects into this collection's datapoints, one point per phase at the
' same index. FillFromPhases copies each phase's variable values and, when asked, its per-variable
' min, max and standard deviation into lists keyed by variable name. It then signs TWA for tack,
' assigns TWS and TWA bins, and derives a BSP bin from a polar when one is supplied. Timestamps
' are mapped only after every point is filled. The GetPhase accessors read those statistics back
' by phase index. DataPoint holds one point's metadata plus a positional array of variable values.
Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesUtil
Imports CommonFilesUtil.JalneRel
Imports MathNet.Numerics
Imports MathNet.Numerics.LinearRegression

Partial Public Class clDataPoints

#Region "Members"

    ''' <summary>
    ''' List of performance variables that may exist for each datapoint
    ''' </summary>


    Private _phase_all_min As Dictionary(Of String, List(Of Double))
    ''' <summary>
    ''' Together with _phase_all_min, these map each non-text variable name to one entry per phase,
    ''' appended in phase order. FillFromPhases creates them only when includeMinMaxStd is True, so
    ''' list index i lines up with point i.
    ''' </summary>
    Private _phase_all_max As Dictionary(Of String, List(Of Double))
    Private _phase_all_std As Dictionary(Of String, List(Of Double))

    ''' <summary>
    ''' Class to store performance data for a time (typically 1 second)
    ''' </summary>
    Private Class DataPoint
        ''' <summary>
        ''' -1 marks a point not yet numbered. FillFromPhases sets it to the phase's array index.
        ''' </summary>
        Public PointNumber As Integer = -1
        Public Utc As DateTime = Date.MinValue
        'UTC start time of the datapoint
        Public TimeStamp As Integer = -1 'Start time of the datapoint - seconds since BaseDate (1970-Jan-1)
        Public BoatName As String = ""
        Public PhaseNbr As Integer = -1
        Public RaceNbr As Integer = -1
        Public LegNum As Integer = -1
        Public UniqueLegNbr As Integer = -1
        Public IsDogLeg As Boolean = False
        Public PhaseTag As String = ""
        Public PhaseType As DatapointTypeEnum = DatapointTypeEnum.None
        Public SailingMode As SailingModeEnum = SailingModeEnum.NotDefined
        ''' <summary>
        ''' Position starts as NaN/NaN, so an unfilled point has no usable location rather than a
        ''' 0,0 one.
        ''' </summary>
        Public LatLon As JalneRel.LatLong.PointLatLon = New JalneRel.LatLong.PointLatLon(Double.NaN, Double.NaN)
        Public GPSSpeed As Double = Double.NaN
        ''' <summary>
        ''' Stays Nothing when the constructor gets nDataPoints of 0 or less. The Item property then
        ''' yields NaN for every index.
        ''' </summary>
        Private _data As Double()
        Public TWS_bin As Double = Double.NaN
        Public TWA_bin As Double = Double.NaN
        Public BSP_bin As Double = Double.NaN
        Public PhaseStartTimeAndDuration As structPhaseStartTimeAndDurationSec
        Public PhaseId As Integer = -1

        ''' <summary>
        ''' Initialize the datapoint with the numer of variables assocated with each datapoint.
        ''' </summary>
        ''' <param name="nDataPoints"></param>
        ''' <remarks></remarks>
        Public Sub New(ByVal nDataPoints As Integer, ByVal DataPointsToCopy As Double())
            ' The copy takes DataPointsToCopy.Length values, so the source must be non-null and no
            ' longer than nDataPoints. A shorter source leaves the remaining slots at 0 from the
            ' ReDim.
            If (nDataPoints > 0) Then
                ReDim Me._data(nDataPoints - 1)
                Array.Copy(DataPointsToCopy, Me._data, DataPointsToCopy.Length)
            End If
        End Sub

        ''' <summary>
        ''' Gets the value for a particular variable
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Default Public Property Item(ByVal i As Integer) As Double
            Get
                ' Missing storage or an index outside 0..UBound returns NaN instead of throwing,
                ' so callers can treat an absent variable as no data.
                If (IsNothing(Me._data) OrElse (i < 0 OrElse i > UBound(Me._data))) Then
                    Return Double.NaN
                Else
                    Return Me._data(i)
                End If
            End Get
            Set(value As Double)
                ' Writes outside the array, or with no array, are silently dropped, matching the
                ' lenient getter.
                If (Not IsNothing(Me._data) AndAlso i >= 0 AndAlso i <= UBound(Me._data)) Then
                    Me._data(i) = value
                End If
            End Set
        End Property
        Public Property Lat As Double
            Get
                Return Me.LatLon.Lat
            End Get
            Set(value As Double)
                Me.LatLon.Lat = value
            End Set
        End Property
        Public Property Lon As Double
            Get
                Return Me.LatLon.Lon
            End Get
            Set(value As Double)
                Me.LatLon.Lon = value
            End Set
        End Property

    End Class

#End Region

#Region "Read Data Functions"

    ''' <summary>
    ''' Returns True when every phase was converted. Any exception is caught and returned as False
    ''' with its message in err, and points filled before the failure stay as written. Passing
    ''' Nothing for TWSBin, TWABin or Polar falls back to the bins already stored on each phase.
    ''' </summary>
    Public Function FillFromPhases(ByVal ph() As clPhase, ByVal TWSBin() As Double, ByVal TWABin() As Double, ByVal Polar As JalneRel.clPolar, ByVal bBinByTwsOnly As Boolean, ByVal includeMinMaxStd As Boolean, ByRef err As String) As Boolean

        Try
            ' A null array is rejected up front. An empty array passes and produces zero points.
            If IsNothing(ph) Then
                err = "No phases supplied."
                Return False
            End If

            Dim twsBinBounds() As Double = Nothing
            ' Bin boundaries are computed once here and reused for every phase in the loop.
            If Not IsNothing(TWSBin) Then twsBinBounds = GetTWSBinBounds(TWSBin)
            Dim twaBinBounds() As Double = Nothing
            If Not IsNothing(TWABin) Then twaBinBounds = GetTWABinBounds(TWABin)

            ' Create a set of dictionarys for the phase min/max/std
            ' Note this is setup by name-var, so that we can sort easily
            ' afterwards into the right sort order.

            InitializeDatapoints(ph.Length)

            ' Only numeric variables get statistic lists, so text variables never appear as keys
            ' and their lookups return NaN.
            If (includeMinMaxStd = True) Then
                _phase_all_min = New Dictionary(Of String, List(Of Double))
                _phase_all_max = New Dictionary(Of String, List(Of Double))
                _phase_all_std = New Dictionary(Of String, List(Of Double))
                For Each s In Me.dcPerfVars.Keys
                    If (Me.dcPerfVars(s).IsTextValue = False) Then
                        Me._phase_all_min.Add(s, New List(Of Double))
                        Me._phase_all_max.Add(s, New List(Of Double))
                        Me._phase_all_std.Add(s, New List(Of Double))
                    End If
                Next s
            End If

            ' cntPhase is both the index into ph and the index of the datapoint being filled.
            For cntPhase As Integer = 0 To UBound(ph)
                InitializeDatapoint(cntPhase, ph(cntPhase).StartTime)
                Me.arrPoints(cntPhase).PointNumber = cntPhase
                Me.arrPoints(cntPhase).BoatName = ph(cntPhase).BoatName

                For Each s As String In Me.dcPerfVars.Keys
                    ' Every variable is copied, text ones included. Only numeric ones feed the
                    ' statistic lists.
                    Me.Value(cntPhase, s) = ph(cntPhase).Value(s)
                    If (includeMinMaxStd = True) Then
                        If (Me.dcPerfVars(s).IsTextValue = False) Then
                            Me._phase_all_min(s).Add(ph(cntPhase).Min(s))
                            Me._phase_all_max(s).Add(ph(cntPhase).Max(s))
                            Me._phase_all_std(s).Add(ph(cntPhase).StdDev(s))
                        End If
                    End If
                Next s

                ' TWA is rounded to one decimal first, then forced negative for port phases
                ' whatever sign it arrived with. For example, a stored 42.37 on port becomes 42.4
                ' and then -42.4. Starboard keeps its stored sign.
                Me.Value(cntPhase, KnownVariableNames.TWA) = Math.Round(Me.Value(cntPhase, KnownVariableNames.TWA), 1)
                If ph(cntPhase).PhaseTack = TackEnum.Port Then
                    ' If this is a port phase, the negate the TWA phase value.
                    Me.Value(cntPhase, KnownVariableNames.TWA) = -Math.Abs(Me.TWA(cntPhase))
                End If

                If Not IsNothing(TWSBin) Then
                    ' The bin is taken from this point's TWS just copied from the phase, and
                    ' rounded to one decimal.
                    Me.arrPoints(cntPhase).TWS_bin = Math.Round(modUtilities.GetBin(Me.TWS(cntPhase), TWSBin, twsBinBounds), 1)
                Else
                    Me.TWS_Bin(cntPhase) = Math.Round(ph(cntPhase).TWS_Bin, 1)
                End If
                If Not IsNothing(TWABin) Then
                    ' GetBin receives the signed TWA set above, so a port phase passes a negative
                    ' angle.
                    Me.arrPoints(cntPhase).TWA_bin = Math.Round(modUtilities.GetBin(Me.TWA(cntPhase), TWABin, twaBinBounds), 1)
                Else
                    Me.TWA_Bin(cntPhase) = Math.Round(ph(cntPhase).TWA_Bin, 1)
                End If

                If Not IsNothing(Polar) Then
                    ' With bBinByTwsOnly, the phase's absolute TWA is passed in place of the TWA
                    ' bin, so only wind speed is binned for the polar lookup. The wind, BSP and
                    ' TWA inputs come from the phase's raw values, not the rounded, sign-adjusted
                    ' TWA on the point. The result is rounded to two decimals.
                    If (bBinByTwsOnly = True) Then
                        Me.BSP_Bin(cntPhase) = Math.Round(modUtilities.ComputeBSP_Bin(ph(cntPhase).Value(CANDIDATE_WIND_VARIABLE), ph(cntPhase).Value(KnownVariableNames.BSP), Math.Abs(ph(cntPhase).Value(KnownVariableNames.TWA)), Me.arrPoints(cntPhase).TWS_bin, Math.Abs(ph(cntPhase).Value(KnownVariableNames.TWA)), Polar), 2)
                    Else
                        Me.BSP_Bin(cntPhase) = Math.Round(modUtilities.ComputeBSP_Bin(ph(cntPhase).Value(CANDIDATE_WIND_VARIABLE), ph(cntPhase).Value(KnownVariableNames.BSP), Math.Abs(ph(cntPhase).Value(KnownVariableNames.TWA)), Me.arrPoints(cntPhase).TWS_bin, Me.arrPoints(cntPhase).TWA_bin, Polar), 2)
                    End If
                Else
                    ' Without a polar, the phase's own BSP bin is used unchanged, with no
                    ' rounding.
                    Me.BSP_Bin(cntPhase) = ph(cntPhase).BSP_Bin
                End If
                Me.SailingMode(cntPhase) = ph(cntPhase).SailingMode
                Me.SailsUp(cntPhase) = ph(cntPhase).SailsUp.Copy
                Me.PhaseNum(cntPhase) = ph(cntPhase).idPhase
                Me.RaceNum(cntPhase) = ph(cntPhase).RaceNum
                Me.LegNum(cntPhase) = ph(cntPhase).LegNum
                Me.IsDogLeg(cntPhase) = ph(cntPhase).IsDogLeg
                ' Tag, PhaseNum and PhaseId all carry the phase's idPhase.
                Me.Tag(cntPhase) = ph(cntPhase).idPhase

                ' The phase's start time and duration in seconds are kept with the point so it can
                ' be traced back to the interval it summarises.
                Dim pssd As New structPhaseStartTimeAndDurationSec
                pssd.dtStartTime = ph(cntPhase).StartTime
                pssd.DurationSec = ph(cntPhase).Duration
                Me.arrPoints(cntPhase).PhaseStartTimeAndDuration = pssd
                Me.arrPoints(cntPhase).PhaseId = ph(cntPhase).idPhase
            Next

            ' Setup the datapoint timestamps because they do 
            ' intentionally may not be filled in yet and we need
            ' them for other functions.
            MapDataPointsToTimestamps()

            Return True
        Catch ex As Exception
            err = ex.Message
            Return False
        End Try
    End Function

#End Region

    ''' <summary>
    ''' i is a phase index. NaN comes back when statistics were not collected, the variable is
    ''' unknown or text, or i is outside the phases appended.
    ''' </summary>
    Public Function GetPhase_min(ByVal i As Integer, ByVal var As String) As Double
        If (IsNothing(Me._phase_all_min)) Then Return Double.NaN
        If Not Me._phase_all_min.ContainsKey(var) Then Return Double.NaN
        If IsNothing(Me._phase_all_min.ContainsKey(var)) Then Return Double.NaN

        If (i < 0 OrElse i > Me._phase_all_min(var).Count - 1) Then
            Return Double.NaN
        Else
            Return Me._phase_all_min(var)(i)
        End If

    End Function

    ''' <summary>
    ''' Uses the same rules and NaN fallbacks as GetPhase_min, reading the per-phase maxima.
    ''' </summary>
    Public Function GetPhase_max(ByVal i As Integer, ByVal var As String) As Double
        If (IsNothing(Me._phase_all_max)) Then Return Double.NaN
        If Not Me._phase_all_max.ContainsKey(var) Then Return Double.NaN
        If IsNothing(Me._phase_all_max.ContainsKey(var)) Then Return Double.NaN

        If (i < 0 OrElse i > Me._phase_all_max(var).Count - 1) Then
            Return Double.NaN
        Else
            Return Me._phase_all_max(var)(i)
        End If

    End Function

    ''' <summary>
    ''' Uses the same rules as GetPhase_min, reading each phase's standard deviation for the
    ''' variable.
    ''' </summary>
    Public Function GetPhase_std(ByVal i As Integer, ByVal var As String) As Double
        If (IsNothing(Me._phase_all_std)) Then Return Double.NaN
        If Not Me._phase_all_std.ContainsKey(var) Then Return Double.NaN
        If IsNothing(Me._phase_all_std.ContainsKey(var)) Then Return Double.NaN

        If (i < 0 OrElse i > Me._phase_all_std(var).Count - 1) Then
            Return Double.NaN
        Else
            Return Me._phase_all_std(var)(i)
        End If
    End Function

End Class
