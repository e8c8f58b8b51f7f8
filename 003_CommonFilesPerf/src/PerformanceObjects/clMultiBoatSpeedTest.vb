' Holds one boat's results for a speed test over a time window of logged data points. These are
' the start and end GPS positions, the reference true wind, the speed, heading, TWA and VMG
' derived from the straight line between those positions, and averages of other variables in
' dcAvg. InitializeWithWind first averages TWS and TWD over the window and then calls Initialize.
' Initialize can also be called directly with a reference wind supplied by the caller. Both report
' problems by returning False with a message in err.
Option Explicit On
Imports CommonFilesUtil.JalneRel.Angles
Imports CommonFilesUtil.JalneRel.LatLong
Imports CommonFilesPerf.PerformanceObjects

Namespace PerformanceObjects
Public Class clMultiBoatSpeedTest
    Public BoatName As String
    Public IsMaster As Boolean
    ''' <summary>
    ''' Set by Initialize from the sign of the difference between heading and wind direction.
    ''' </summary>
    Public Tack As TackEnum = TackEnum.Stbd

    Public Colour As System.Drawing.Color

    Public dt0 As DateTime
    Public dt1 As DateTime
    Public iPt0 As Integer
    Public iPt1 As Integer
    Public gps0 As PointLatLon
    Public gps1 As PointLatLon
    Public dHour As Double
    Public refTWS As Double
    Public refTWD As Double
    Public geoDist_Nm As Double
    ''' <summary>
    ''' Distance summed from STW over the window; it stays 0 when STW is not among the averaged
    ''' variables.
    ''' </summary>
    Public calcDistance As Double = 0
    Public geoHdg As Double
    Public geoSpd As Double
    Public geoTWA As Double
    Public geoVMG As Double

    ''' <summary>
    ''' Averages keyed by variable name, read and written through Value.
    ''' </summary>
    Public dcAvg As New Dictionary(Of String, Double)

    Public SailsUp As String

    Public Sub New(ByVal BoatName_ As String, ByVal IsMaster_ As Boolean, ByVal Colour_ As System.Drawing.Color)
        BoatName = BoatName_
        IsMaster = IsMaster_
        Colour = Colour_
    End Sub

    Public Function InitializeWithWind(ByVal dt0_ As Date, ByVal dt1_ As Date, ByVal pts As clDataPoints, ByVal dcPerfVarsOB As Dictionary(Of String, clPerfVariable), ByRef err As String) As Boolean
        dt0 = dt0_
        dt1 = dt1_
        iPt0 = pts.GetPtIndexFromDateTime(dt0)
        iPt1 = pts.GetPtIndexFromDateTime(dt1)

        ' Both ends must map to a point index; -1 from either means the window is outside the
        ' data.
        If iPt0 = -1 Or iPt1 = -1 Then
            err = "Time range not found in file."
            Return False
        End If

        Dim avgTWS As New CommonFilesUtil.JalneRel.clAverage(CommonFilesUtil.JalneRel.VariableTypeEnum.NumberNormal)
        Dim avgTWD As New CommonFilesUtil.JalneRel.clAverage(CommonFilesUtil.JalneRel.VariableTypeEnum.Angle360)

        ' The range includes both ends, and NaN samples are skipped so they do not enter the wind
        ' averages.
        For i = iPt0 To iPt1
            If Not pts.IsNan(i, PerfVariable_TWS) Then
                avgTWS.AddValue(pts.Value(i, PerfVariable_TWS))
            End If
            If Not pts.IsNan(i, PerfVariable_TWD) Then
                avgTWD.AddValue(pts.Value(i, PerfVariable_TWD))
            End If
        Next

        If avgTWS.NumPoints = 0 Then
            err = "Boat speed test: " & BoatName & "  No True Wind speed found on average data."
            Return False
        End If
        If avgTWD.NumPoints = 0 Then
            err = "Boat speed test: " & BoatName & "  No True Wind direction found on average data."
            Return False
        End If

        refTWS = avgTWS.GetAverage
        refTWD = avgTWD.GetAverage

        ' Stored in dcAvg so the reference wind can be read through Value. The averaging loop in
        ' Initialize overwrites these entries if dcPerfVarsOB holds the same names.
        Value(PerfVariable_TWS) = refTWS
        Value(PerfVariable_TWD) = refTWD

        Return Initialize(dt0_, dt1_, pts, dcPerfVarsOB, refTWS, refTWD, err)
    End Function

    Public Function Initialize(ByVal dt0_ As Date, ByVal dt1_ As Date, ByVal pts As clDataPoints, ByVal dcPerfVarsOB As Dictionary(Of String, clPerfVariable), ByVal refTWS_ As Double, ByVal refTWD_ As Double, ByRef err As String) As Boolean
        Try
            err = ""
            If Not IsNothing(pts) Then
                If pts.HasDataPoints = False Then
                    err = "There are no data points in the file."
                    Return False
                End If
            Else
                err = "Load perf (GB3) cruz file not found."
                Return False
            End If

            dt0 = dt0_
            dt1 = dt1_
            iPt0 = pts.GetPtIndexFromDateTime(dt0)
            iPt1 = pts.GetPtIndexFromDateTime(dt1)

            If iPt0 = -1 Or iPt1 = -1 Then
                err = "Time range not found in file."
                Return False
            End If

            ' Window length in hours, e.g. 600 s gives 0.1667 h. Equal times give 0, and geoSpd
            ' then becomes Infinity or NaN instead of throwing.
            dHour = DateDiff(DateInterval.Second, dt0, dt1) / 3600
            gps0 = New PointLatLon(pts.GPS_N(iPt0), pts.GPS_E(iPt0))
            gps1 = New PointLatLon(pts.GPS_N(iPt1), pts.GPS_E(iPt1))

            refTWD = refTWD_
            refTWS = refTWS_

            ' vals(0) is the range, stored as nautical miles, and vals(1) is the bearing in
            ' radians.
            Dim vals() As Double = RangeBearingRadBetweenPoints(gps0, gps1)
            geoDist_Nm = vals(0)
            geoHdg = Angle360(RadToDeg(vals(1)))
            ' Speed along the straight line, e.g. 0.5 Nm in 0.1667 h gives 3 kn.
            geoSpd = geoDist_Nm / dHour

            ' A non-negative difference between geoHdg and refTWD counts as starboard and a
            ' negative one as port; its magnitude becomes geoTWA.
            Dim i = Angle360Diff(geoHdg, refTWD)
            Tack = IIf(i >= 0, TackEnum.Stbd, TackEnum.Port)
            geoTWA = Math.Abs(i)
            ' Component of geoSpd along the wind, e.g. 8 kn at 45 degrees gives about 5.66; Abs
            ' makes it positive either way.
            geoVMG = Math.Abs(geoSpd * Math.Cos(DegToRad(geoTWA)))


            'average other variables we might want to look at
            Dim _av As CommonFilesUtil.JalneRel.clAverage
            ' Only variables present in the data and marked numeric are averaged, with the average
            ' type matched to the two angle types. Each result is rounded to that variable's
            ' Decimals.
            For Each v In dcPerfVarsOB.Keys
                If pts.HasPerfVar(v) Then
                    If dcPerfVarsOB(v).IsNumeric = True Then
                        Select Case dcPerfVarsOB(v).VariableType
                            Case PerfVarTypeEnum.Angle180
                                _av = New CommonFilesUtil.JalneRel.clAverage(CommonFilesUtil.JalneRel.VariableTypeEnum.Angle180)
                            Case PerfVarTypeEnum.Angle360
                                _av = New CommonFilesUtil.JalneRel.clAverage(CommonFilesUtil.JalneRel.VariableTypeEnum.Angle360)
                            Case Else
                                _av = New CommonFilesUtil.JalneRel.clAverage(CommonFilesUtil.JalneRel.VariableTypeEnum.NumberNormal)
                        End Select
                        For j = iPt0 To iPt1
                            _av.AddValue(pts.Value(j, v))
                        Next
                        Me.Value(v) = Math.Round(_av.GetAverage, dcPerfVarsOB(v).Decimals)
                    End If
                End If
            Next

            ' Must run after the averaging loop, because HasVariable checks dcAvg, and only that
            ' loop adds STW to it.
            calcDistance = 0
            If HasVariable(PerfVariable_STW) Then
                For i = iPt0 + 1 To iPt1
                    ' Each step multiplies the STW at the later point by the seconds since the
                    ' previous point. Dividing the total by 3600 converts seconds to hours, e.g. 6
                    ' kn over 10 s adds 60, giving 0.0167 Nm.
                    calcDistance += pts.Value(i, PerfVariable_STW) * DateDiff(DateInterval.Second, pts.DateTime(i - 1), pts.DateTime(i))
                Next
                calcDistance /= 3600
            End If

            Return True

        Catch ex As Exception
            err = ex.Message
            Return False
        End Try
    End Function

    Public ReadOnly Property HasVariable(ByVal varname As String) As Boolean
        Get
            Return dcAvg.ContainsKey(varname)
        End Get
    End Property

    Public Property Value(ByVal varname As String) As Double
        Get
            ' A missing variable reads as NaN rather than throwing.
            If Not dcAvg.ContainsKey(varname) Then Return Double.NaN
            Return dcAvg(varname)
        End Get
        Set(value As Double)
            ' Setting overwrites an existing entry or adds a new one.
            If dcAvg.ContainsKey(varname) Then
                dcAvg(varname) = value
            Else
                dcAvg.Add(varname, value)
            End If
        End Set
    End Property

End Class
End Namespace
