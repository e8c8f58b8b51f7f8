' Describes one boat's day on the water: its date and time span, crew weights, the kinds of
' session held, and summary wind and boat-speed statistics. DayType is a bit set that is read and
' edited through DayTypeStr, HasDayType, AddDayType and RemoveDayType. The statistics come either
' from raw data points within the day's time window or from mainsail sail statistics. Clone copies
' the plain fields and, on request, the statistics and the daily comments.
Namespace PerformanceObjects

    Public Class clBoatDay

        Public BoatName As String
        Public idBoatDay As Long
        Public dtDate As Date
        Public ConfigNum As Integer
        Public BoatDayDescription As String
        Public DayStart As Date
        Public DayStop As Date
        ''' <summary>
        ''' Bit set of DayTypeEnum values; several day types can be combined in one value.
        ''' </summary>
        Public DayType As DayTypeEnum
        Public Location As String
        Public CrewWeight As Double
        Public ExtraWeight As Double
        Public TWS_avg As Double
        Public TWS_min As Double
        Public TWS_max As Double
        Public TWD_avg As Double
        Public TWD_min As Double
        Public TWD_max As Double
        Public BSP_avg As Double
        Public BSP_min As Double
        Public BSP_max As Double

        ''' <summary>
        ''' contains BoatDay comments independent of the gathering Race
        ''' </summary>
        ''' <remarks></remarks>
        Public DailyComments As clDailyComments

        'Constructor
        Public Sub New()
            BoatName = ""
            idBoatDay = 0
            dtDate = Date.MinValue
            ConfigNum = 0
            BoatDayDescription = ""
            DayStart = Date.MinValue
            DayStop = Date.MinValue
            Location = "Australia"
            CrewWeight = 0
            ExtraWeight = 0
            ' A fresh empty comments object, so a Clone called without bCopyDailyComments still
            ' has non-Nothing comments.
            DailyComments = New clDailyComments
        End Sub

        Public Function Clone(ByVal bCopyDailyComments As Boolean, ByVal bCopyStats As Boolean) As clBoatDay
            Dim bd = New clBoatDay
            bd.BoatName = BoatName
            bd.idBoatDay = idBoatDay
            bd.dtDate = dtDate
            bd.ConfigNum = ConfigNum
            bd.BoatDayDescription = BoatDayDescription
            bd.DayStart = DayStart
            bd.DayStop = DayStop
            bd.DayType = DayType
            bd.Location = Location
            bd.CrewWeight = CrewWeight
            bd.ExtraWeight = ExtraWeight

            ' When bCopyStats is False, the clone's statistics stay at 0.
            If bCopyStats Then
                bd.TWS_avg = TWS_avg
                bd.TWS_min = TWS_min
                bd.TWS_max = TWS_max
                bd.BSP_avg = BSP_avg
                bd.BSP_min = BSP_min
                bd.BSP_max = BSP_max
                bd.TWD_avg = TWD_avg
                bd.TWD_min = TWD_min
                bd.TWD_max = TWD_max
            End If

            If bCopyDailyComments Then
                ' The clone receives a separate comments object from DailyComments.Clone rather
                ' than sharing this one.
                bd.DailyComments = DailyComments.Clone
            End If

            Return bd
        End Function


        Public ReadOnly Property DayTypeStr() As String
            Get
                Dim lstdtp As New List(Of String)
                For Each dtp As DayTypeEnum In [Enum].GetValues(GetType(DayTypeEnum))
                    ' A member is listed when it shares any bit with DayType, in the
                    ' ascending-value order of GetValues; a zero-valued member never matches. For
                    ' example, flags 1 and 4 set gives their two names joined by ", ".
                    If (DayType And dtp) > 0 Then
                        Select Case True
                            Case Else
                                lstdtp.Add(dtp.ToString)
                        End Select
                    End If
                Next

                If lstdtp.Count = 0 Then Return ""
                Return String.Join(", ", lstdtp)
            End Get
        End Property

        Public Function HasDayType(ByVal dtp As DayTypeEnum) As Boolean
            Select Case True
                Case (dtp And DayType) > 0
                    Return True
                Case Else
                    Return False
            End Select
        End Function

        Public Sub AddDayType(ByVal dtp As DayTypeEnum)
            ' Adding with += gives the same result as a bitwise Or when dtp is a single flag,
            ' because the add runs only when no bit is already shared.
            If HasDayType(dtp) = False Then DayType += dtp
        End Sub

        Public Sub RemoveDayType(ByVal dtp As DayTypeEnum)
            ' Subtracting clears the flag when dtp is a single flag that is set.
            If HasDayType(dtp) = True Then DayType -= dtp
        End Sub


        ''' <summary>
        ''' Scans PTS between dtDayStart and dtDayStop, both inclusive, and overwrites all nine
        ''' statistics fields, rounded to one decimal. Boat speed uses every point in range, while
        ''' wind speed and direction use only System1 points.
        ''' </summary>
        Public Sub ComputeWeatherStatistics(ByVal PTS As clDataPoints, ByVal dtDayStart As Date, ByVal dtDayStop As Date)
            Dim avgS As CommonFilesUtil.JalneRel.clAverage
            Dim avgT As CommonFilesUtil.JalneRel.clAverage
            avgS = New CommonFilesUtil.JalneRel.clAverage(CommonFilesUtil.JalneRel.VariableTypeEnum.VtrSampling)
            avgT = New CommonFilesUtil.JalneRel.clAverage(CommonFilesUtil.JalneRel.VariableTypeEnum.VtrSampling)
            Dim avg As CommonFilesUtil.JalneRel.clAverage
            ' TWD uses the Degrees variable type, while BSP and TWS use VtrSampling.
            avg = New CommonFilesUtil.JalneRel.clAverage(CommonFilesUtil.JalneRel.VariableTypeEnum.Degrees)

            For i As Integer = 0 To PTS.NumDataPoints - 1
                If PTS.DateTime(i) >= dtDayStart Then
                    If PTS.DateTime(i) > dtDayStop Then
                        ' The scan stops at the first point after dtDayStop, so PTS must be in
                        ' ascending time order; a later point that is back in range would be
                        ' skipped.
                        Exit For
                    End If
                    Try
                        ' A point without a usable BSP value is skipped through the empty catch,
                        ' and the scan carries on.
                        avgS.AddValue(PTS.Value(i, "BSP"))
                    Catch ex As Exception
                    End Try

                    If PTS.DatapointType(i) = PerfSystemEnum.System1 Then
                        With PTS
                            Try
                                avgT.AddValue(PTS.Value(i, "TWS"))
                            Catch ex As Exception
                            End Try
                            Try
                                avg.AddValue(PTS.Value(i, "TWD"))
                            Catch ex As Exception

                            End Try
                        End With
                    End If
                End If
            Next

            TWS_avg = Math.Round(avgT.GetAverage, 1)
            TWS_min = Math.Round(avgT.GetMin, 1)
            TWS_max = Math.Round(avgT.GetMax, 1)

            BSP_avg = Math.Round(avgS.GetAverage, 1)
            BSP_min = Math.Round(avgS.GetMin, 1)
            BSP_max = Math.Round(avgS.GetMax, 1)

            TWD_avg = Math.Round(avg.GetAverage, 1)
            TWD_min = Math.Round(avg.GetMin, 1)
            TWD_max = Math.Round(avg.GetMax, 1)

            avgT = Nothing
            avgS = Nothing
            avg = Nothing
        End Sub

        ''' <summary>
        ''' Only the TWS and TWD fields are replaced from the cumulated mainsail statistics; the BSP
        ''' fields keep their previous values. On an exception the method returns False with the
        ''' message in err.
        ''' </summary>
        Public Function ComputeWeatherStatisticsFromSailStats(ByVal SS() As clSailStats, ByRef err As String) As Boolean
            Try
                Dim ssMS As New clSailStats
                ssMS = ssMS.ComputeCumulatedMainsailStats(SS)

                TWS_avg = ssMS.avgTWS
                TWD_avg = ssMS.avgTWD
                TWS_min = ssMS.minTWS
                TWD_min = ssMS.minTWD
                TWS_max = ssMS.maxTWS
                TWD_max = ssMS.maxTWD

                Return True
            Catch ex As Exception
                err = ex.Message
                Return False
            End Try
        End Function

        Public ReadOnly Property HasDailyComments() As Boolean
            Get
                ' DailyComments is a public field and can be set to Nothing, which this check
                ' reports as having no comments.
                If IsNothing(DailyComments) = True Then Return False
                Return DailyComments.HasComments
            End Get
        End Property

    End Class
End Namespace
