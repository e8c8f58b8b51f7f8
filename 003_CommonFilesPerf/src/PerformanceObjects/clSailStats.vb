Namespace PerformanceObjects
''' <summary>
''' Statistics of one sail over one segment of a boat day (clData.ComputeSailingStats), or
''' cumulated over several segments. Hours and distances add up; wind averages are weighted by
''' flight hours, minima and maxima taken over the segments that have them (NaN: none).
''' </summary>
Public Class clSailStats
    ''' <summary>
    ''' Keys of the sail-group names (SailGroup).
    ''' </summary>
    Public Const MainSail As String = "MainSail"
    Public Const HeadSail As String = "HeadSail"
    Public Const Spinnaker As String = "Spinnaker"

    Public idSail As Long = 0
    Public idBoatDay As Long = 0
    Public BoatName As String = ""
    Public SailName As String = ""
    Public SailType As String = ""
    Public SailGroup As String = ""
    Public IsStaysail As Boolean = False
    Public Reef As Integer = 0
    Public FromDateTime As Date
    Public ToDateTime As Date
    Public LastTimeUp As Date
    Public HoistCount As Integer = 0
    Public Tacks As Integer = 0
    Public Jibes As Integer = 0
    Public TotalFlightHours As Double = 0
    Public FlightHoursPort As Double = 0
    Public FlightHoursStbd As Double = 0
    Public FlightHoursAsStaysail As Double = 0
    Public FlightHoursFlapping As Double = 0
    Public FlightHoursAboveTwsRange As Double = 0
    Public FlightHoursBelowTwsRange As Double = 0
    Public RefCrossoverSail As String = ""
    Public DistanceNM As Double = 0
    Public DistanceNMPort As Double = 0
    Public DistanceNMStbd As Double = 0
    Public avgTWS As Double = Double.NaN
    Public minTWS As Double = Double.NaN
    Public maxTWS As Double = Double.NaN
    Public avgTWA As Double = Double.NaN
    Public minTWA As Double = Double.NaN
    Public maxTWA As Double = Double.NaN
    Public avgTWD As Double = Double.NaN
    Public minTWD As Double = Double.NaN
    Public maxTWD As Double = Double.NaN

    Public Function Clone() As clSailStats
        Return DirectCast(Me.MemberwiseClone, clSailStats)
    End Function

    ''' <summary>
    ''' The mainsail segments of SS cumulated into one; Nothing when SS has none.
    ''' </summary>
    Public Function ComputeCumulatedMainsailStats(ByVal SS() As clSailStats) As clSailStats
        If IsNothing(SS) Then Return Nothing
        Return Cumulate(SS.Where(Function(x) x.SailGroup = gc(MainSail)))
    End Function

    ''' <summary>
    ''' The segments of SS of the sail sailName cumulated into one; Nothing when SS has none.
    ''' </summary>
    Public Function ComputeCumulatedStatsPerSail(ByVal sailName As String, ByVal SS() As clSailStats) As clSailStats
        If IsNothing(SS) Then Return Nothing
        Return Cumulate(SS.Where(Function(x) x.SailName.ToLower = sailName.ToLower))
    End Function

    Private Shared Function Cumulate(ByVal segs As IEnumerable(Of clSailStats)) As clSailStats
        Dim l = segs.OrderBy(Function(x) x.FromDateTime).ToList
        If l.Count = 0 Then Return Nothing
        Dim r As clSailStats = l(0).Clone
        For Each p In {"HoistCount", "Tacks", "Jibes", "TotalFlightHours", "FlightHoursPort", "FlightHoursStbd", "FlightHoursAsStaysail", "FlightHoursFlapping", "FlightHoursAboveTwsRange", "FlightHoursBelowTwsRange", "DistanceNM", "DistanceNMPort", "DistanceNMStbd"}
            Dim f = GetType(clSailStats).GetField(p)
            f.SetValue(r, Convert.ChangeType(l.Sum(Function(x) CDbl(f.GetValue(x))), f.FieldType))
        Next
        r.FromDateTime = l.First.FromDateTime
        r.ToDateTime = l.Max(Function(x) x.ToDateTime)
        r.LastTimeUp = r.ToDateTime
        For Each v In {"TWS", "TWA", "TWD"}
            Dim fa = GetType(clSailStats).GetField("avg" & v), fn = GetType(clSailStats).GetField("min" & v), fx = GetType(clSailStats).GetField("max" & v)
            Dim withAvg = l.Where(Function(x) Not Double.IsNaN(CDbl(fa.GetValue(x))) And x.TotalFlightHours > 0).ToList
            Dim h = withAvg.Sum(Function(x) x.TotalFlightHours)
            fa.SetValue(r, If(h > 0, withAvg.Sum(Function(x) CDbl(fa.GetValue(x)) * x.TotalFlightHours) / h, Double.NaN))
            Dim mins = l.Select(Function(x) CDbl(fn.GetValue(x))).Where(Function(d) Not Double.IsNaN(d)).ToList
            Dim maxs = l.Select(Function(x) CDbl(fx.GetValue(x))).Where(Function(d) Not Double.IsNaN(d)).ToList
            fn.SetValue(r, If(mins.Count > 0, mins.Min, Double.NaN))
            fx.SetValue(r, If(maxs.Count > 0, maxs.Max, Double.NaN))
        Next
        Return r
    End Function
End Class
End Namespace
